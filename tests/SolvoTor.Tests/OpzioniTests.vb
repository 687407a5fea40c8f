Imports System.Reflection

''' <summary>
''' The mode (ccTalk / pulse) and the IO presets, display, bonus and switch options on the
''' stand-in's AL55 (profile 55, which starts in pulse mode), and the bonus table rules.
''' </summary>
Public Class OpzioniTests

    ''' <summary>
    ''' Picks an item as the user does: the selection, then the event only a user's choice raises.
    ''' </summary>
    Private Shared Sub Scegli(ByVal cbx As ComboBox, ByVal voce As Object)
        cbx.SelectedItem = voce
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cbx, {EventArgs.Empty})
    End Sub

    Private Shared Function Uscita(ByVal p As Programma, ByVal i As Integer) As PulseIOControl
        Return DirectCast(p.Form.tblPulseIO.GetControlFromPosition(0, i), PulseIOControl)
    End Function

    <Fact>
    Public Sub Modalita_DaImpulsiACcTalk_ScrittaAllaProssimaScrittura()
        Using p As New Programma("55")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal("Pulse", p.Form.txtModalita.Text)
            Assert.Same(p.Form.tabIOPulse, p.Form.TabControl1.TabPages(2))
            Assert.True(p.Form.btnModalita.Visible)

            p.Form.btnModalita.PerformClick()
            Assert.Equal("CCTalk", p.Form.txtModalita.Text)
            Assert.Same(p.Form.tabCCTalk, p.Form.TabControl1.TabPages(2))
            Assert.DoesNotContain(p.Form.tabIOPulse, p.Form.TabControl1.TabPages.Cast(Of TabPage))

            ' Write cancelled: nothing starts.
            p.ScriviParte(-1)
            Assert.False(CBool(p.Campo("flag_req_start")))

            Assert.EndsWith(": OK", p.ScriviParte(1))
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal(Modalita.CCTalk, p.Form.Gettoniera.Modalita)
            Assert.Same(p.Form.tabCCTalk, p.Form.TabControl1.TabPages(2))
            Assert.DoesNotContain(p.Form.TabPageBonus, p.Form.TabControl1.TabPages.Cast(Of TabPage))
        End Using
    End Sub

    <Fact>
    Public Sub PresetBonusEOpzioni_MostratiControllatiEScritti()
        Using p As New Programma("55")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Contains(p.Form.TabPageBonus, p.Form.TabControl1.TabPages.Cast(Of TabPage))
            Assert.Contains(p.Form.TabPageOther, p.Form.TabControl1.TabPages.Cast(Of TabPage))

            Scegli(p.Form.cbxVersioniIO, p.Form.cbxVersioniIO.Items.Cast(Of IOConfig).First(Function(c) c.ID = "Standard 20"))
            Assert.Equal(50D, p.Form.numAccumulatore.Value)
            Assert.Equal("0201", Uscita(p, 0).lblHex1.Text)
            Assert.False(Uscita(p, 0).chkPolarita.Checked)
            Assert.Equal("0700", Uscita(p, 1).lblHex1.Text)

            ' The bonus needs a credit or timer output: refused with its message first.
            p.Form.CheckBoxEnBonus.Checked = True
            Assert.False(p.Form.CheckBoxEnBonus.Checked)
            Assert.Contains(p.Messaggi, Function(m) m.StartsWith("BONUS"))
            Dim out3 = Uscita(p, 2)
            Scegli(out3.cbxTipo, out3.cbxTipo.Items.Cast(Of PulseIOControl.PulseIOType).First(Function(t) t.Nome = "Credit relay (forced clear)"))
            Assert.Equal("0301", out3.lblHex1.Text)
            p.Form.CheckBoxEnBonus.Checked = True
            Assert.True(p.Form.PanelBonus.Enabled)
            Dim importo As NumericUpDown() = p.Campo("objBonusImporto")
            Dim crediti As NumericUpDown() = p.Campo("objBonusCrediti")
            Dim abilita As CheckBox() = p.Campo("objBonusEnable")
            importo(1).Value = 100
            crediti(1).Value = 4
            abilita(1).Checked = True

            ' Credit by switch: an empty step takes the smallest coin value.
            p.Form.numAccumulatoreStep.Value = 0
            p.Form.RadioButtonCfgSw_8.Checked = True
            Assert.Equal(50D, p.Form.numAccumulatoreStep.Value)

            p.Form.RadioButtonAutoProg0.Checked = True
            Assert.EndsWith(": OK", p.ScriviParte(1))
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Dim a = p.Form.Gettoniera.AreaP
            Assert.Equal({2, 1, &HFFFF}, {a.InOutPulse(0).ActivateType, a.InOutPulse(0).OutputType, a.InOutPulse(0).ActivateValue})
            Assert.Equal(3, a.InOutPulse(2).ActivateType)
            Assert.Equal(&H80, a.InOutPulse(7).ActivateType)
            Assert.Equal(50, a.Accumulatore)
            Assert.Equal(TipoDisplay.DOPPIO_TITOLO, a.Display)
            Assert.Equal({8, 50}, {CInt(a.OpzioniDipswitch), CInt(a.StepCredito)})
            Assert.Equal({1UI, 100UI, 0UI}, {CUInt(a.EnTabellaBonus), a.BonusImportoSoglia(0), a.BonusImportoSoglia(1)})
            Assert.Equal(4, CInt(a.BonusNumeroCrediti(0)))
            Assert.True(p.Form.RadioButtonCfgSw_8.Checked)
            Assert.True(p.Form.CheckBoxEnBonus.Checked)
            Assert.Equal(100D, importo(1).Value)
            Assert.True(p.Form.RadioButtonAutoProg0.Checked)

            ' Self-programming Mode 2 replaces Disabled.
            p.Form.RadioButtonAutoProg2.Checked = True
            Assert.EndsWith(": OK", p.ScriviParte(1))
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.True(p.Form.RadioButtonAutoProg2.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Bonus_RigheNonValide_CorretteOAzzerate()
        Using p As New Programma("55")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            p.Form.numAccumulatore.Value = 50
            p.Form.Gettoniera.AreaP.InOutPulse(2).ActivateType = PulseIO_AT.STATCL_FORCE_CLEAR
            p.Form.CheckBoxEnBonus.Checked = True
            Dim importo As NumericUpDown() = p.Campo("objBonusImporto")
            Dim crediti As NumericUpDown() = p.Campo("objBonusCrediti")
            Dim abilita As CheckBox() = p.Campo("objBonusEnable")

            ' Not a multiple of level 0: rounded down; credits raised past what smaller levels give.
            importo(1).Value = 120
            Assert.Equal({100D, 3D}, {importo(1).Value, crediti(1).Value})
            Assert.Equal(Drawing.Color.Yellow, importo(1).BackColor)
            abilita(1).Checked = True
            ' Not above the level below: raised by one step; too few credits: raised.
            importo(2).Value = 100
            crediti(2).Value = 2
            Assert.Equal({150D, 5D}, {importo(2).Value, crediti(2).Value})
            ' Once a level is on, only the next one opens; those after it stay locked.
            Assert.False(importo(3).Enabled)
            abilita(2).Checked = True
            Assert.True(importo(3).Enabled)
            Assert.False(importo(4).Enabled)

            ' A level switched off stops the ones after it from being written.
            abilita(1).Checked = False
            GetType(FormGettoMod).GetMethod("Form_LeggiVariabili", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.Form, Nothing)
            Assert.All(p.Form.Gettoniera.AreaP.BonusImportoSoglia, Sub(v) Assert.Equal(0UI, v))
        End Using
    End Sub
End Class
