' Implements the "other settings" and bonus parts of the form: license menu commands, display
' options, and switch and low-power options. Each option group is shown or enabled according to
' Gettoniera's product and software string. Set_Other_Settings turns the AreaP option bytes into
' checkbox and radio-button states, using the QuestaGettonieraSupporta... checks to decide what
' may be offered. The bonus table is a set of parallel control arrays indexed by level:
' value-change handlers find a control's level from its Name, Bonus_ControllaLivello corrects that
' level, and RicontrollaTabella then enables, clears or locks each level by how many consecutive
' levels pass IsLivelloValido.
Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    Private Sub GeneraFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraFileToolStripMenuItem.Click
        Dim lic As New Licenza("prova")
        Dim sflda As New SaveFileDialog
        sflda.Filter = "License (*.dat)|*.dat"
        sflda.FileName = "license"
        ' Cancelling the dialog leaves before anything is written, so no license file is produced.
        If sflda.ShowDialog <> DialogResult.OK Then Exit Sub
        lic.FileName = sflda.FileName
        lic.Genera()
    End Sub

    Private Sub ImportaLicenzaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportaLicenzaToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "License (*.dat)|*.dat"
        If ofd.ShowDialog <> DialogResult.OK Then Exit Sub
        Dim lic As New Licenza("prova")
        lic.FileName = ofd.FileName
        Try
            ' Leggi and Controlla are expected to throw on a bad file; any exception lands in the
            ' Catch below, so nothing is moved and the firmware update button stays as it was.
            lic.Leggi()
            lic.Controlla()
            'copio il file in userdata
            If IO.File.Exists(PATH_LICENZA) Then IO.File.Delete(PATH_LICENZA)
            IO.File.Move(ofd.FileName, PATH_LICENZA)
            ButtonAggiornaFw.Visible = True
            MessageBox.Show("Valid License", "License", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Invalid License", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub AbilitaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbilitaToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "License (*.dat)|*.dat"
        If ofd.ShowDialog <> DialogResult.OK Then Exit Sub
        Dim lic As New Licenza("prova")
        lic.FileName = ofd.FileName
        Dim basepath As String = System.IO.Path.GetDirectoryName(ofd.FileName)
        ' The license dialog gets a Licenza already bound to the chosen file and runs modally.
        Dim lform As New LicenzaForm(lic)
        lform.ShowDialog()
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpForo.Enter

    End Sub

    Private Sub cbxDisplayData_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDisplay.SelectedIndexChanged

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Only records the requested action and raises the start flag; the reset itself is not
        ' performed in this handler.
        azione_richiesta = AZIONI.RESET_STATISTICHE
        flag_req_start = True
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, not when code sets SelectedIndex, so
    ''' loading values programmatically does not rebuild the data list.
    ''' </summary>
    Private Sub cbxDisplay_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDisplay.SelectionChangeCommitted
        ' Every display type starts the data list with "NOT USED" at index 0, and the index
        ' selected at the end is always that entry.
        cbxDisplayData.Items.Clear()
        cbxDisplayData.Items.Add("NOT USED")
        grpAD01.Visible = False
        ' Compares the combo index directly with the display enum values, which relies on the
        ' combo items being in the same order as the enum.
        Select Case (cbxDisplay.SelectedIndex)
            Case Gettoniera.AreaP.Display.DOPPIO_TITOLO ''====================================================================================================================
                cbxDisplayData.Visible = False

            Case Gettoniera.AreaP.Display.CONTEGGIO ''====================================================================================================================
                cbxDisplayData.Visible = True
                cbxDisplayData.Items.Add("VALUE")
                cbxDisplayData.Items.Add("TIME")
                cbxDisplayData.Items.Add("VALUE/TIME")

            Case Gettoniera.AreaP.Display.DIS, _
                 Gettoniera.AreaP.Display.DISPLAY_STILE_COIN_MANAGER ''====================================================================================================================
                cbxDisplayData.Visible = True
                cbxDisplayData.Items.Add("CREDIT")
                cbxDisplayData.Items.Add("TIME")

        End Select

        cbxDisplayData.SelectedIndex = 0
    End Sub

    Private Sub cbxDisplayData_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDisplayData.SelectionChangeCommitted
        ' With CONTEGGIO the items are NOT USED(0), VALUE(1), TIME(2), VALUE/TIME(3), so the AD01
        ' group appears only for VALUE or VALUE/TIME.
        grpAD01.Visible = ((cbxDisplay.SelectedIndex = Gettoniera.AreaP.Display.CONTEGGIO) And (cbxDisplayData.SelectedIndex = 1 Or cbxDisplayData.SelectedIndex = 3))
        ' A stored multiplier of 0 maps to the first entry, otherwise the stored value is shifted
        ' down by one: a stored 3 selects index 2.
        cbxMoltiplicatore.SelectedIndex = If(Gettoniera.AreaP.DisplayMoltipl = 0, 0, Gettoniera.AreaP.DisplayMoltipl - 1)
        ' The stored decimal count is used as the index with no offset.
        cbxDecimali.SelectedIndex = Gettoniera.AreaP.DisplayDecimali
    End Sub

    Private Sub AggiornamentoSeparatoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_upgradeSorter.Click
        ' Like the reset button, this only queues the sorter upgrade action and raises the start
        ' flag.
        azione_richiesta = AZIONI.UPGRADE_SEPARAT
        flag_req_start = True
    End Sub

    Private Sub CheckBoxAzzeraCreditoResiduo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAzzeraCreditoResiduo.CheckedChanged
        PanelRemainingCredit.Visible = CheckBoxAzzeraCreditoResiduo.Checked
    End Sub

    Private Sub Init_Other_Settings()
        On Error Resume Next
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS SWITCH
        GroupBoxSwitch.Visible = True
    End Sub

    ''' <summary>
    ''' Sets captions for the switch, CFG2 and low-power controls through Traduci, taking each
    ''' phrase as-is.
    ''' </summary>
    Private Sub Traduci_Other_Settings()
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS SWITCH
        RadioButtonCfgSw_0.Text = Traduci(FRASI.OPT_CFG_DIPSW_0, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfgSw_1.Text = Traduci(FRASI.OPT_CFG_DIPSW_1, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfgSw_2.Text = Traduci(FRASI.OPT_CFG_DIPSW_2, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfgSw_4.Text = Traduci(FRASI.OPT_CFG_DIPSW_4, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfgSw_8.Text = Traduci(FRASI.OPT_CFG_DIPSW_8, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfgSw_10.Text = Traduci(FRASI.OPT_CFG_DIPSW_10, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS SWITCH CFG2
        GroupBoxCfg2Sw.Text = Traduci(FRASI.GROUPBOX_CFG2_DIPSW, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfg2Sw_0.Text = Traduci(FRASI.OPT_CFG2_DIPSW_0, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonCfg2Sw_80.Text = Traduci(FRASI.OPT_CFG2_DIPSW_80, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS CALCINO LOW POWER
        GroupBoxLowPower.Text = Traduci(FRASI.LP_LOW_POWER_MODE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        LabelLowPowerTout1.Text = Traduci(FRASI.LP_TOUT_GOTO_RISPARMIO_ENERGETICO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        LabelLowPowerTout2.Text = Traduci(FRASI.LP_TOUT_FORZA_SLEEP, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        LabelLowPowerTout3.Text = Traduci(FRASI.LP_TOUT_DURATA_PARTITA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

    End Sub

    ''' <summary>
    ''' Only ARM units can qualify: A4 software needs a per-product minimum version, A5 software
    ''' always qualifies, and every other case returns False.
    ''' </summary>
    Private Function QuestaGettonieraSupportaModalitaSwitch8() As Boolean
        If Gettoniera.ARM Then

            If Gettoniera.Software Like "*A4.*" Then
                ' Version checks are plain string comparisons against the whole software string,
                ' combined with the product match.
                If (Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.8 A4.2.0") Or
                    (Gettoniera.Prodotto = Prodotto.AL66FG And Gettoniera.Software >= "u1.8 A4.1.8") Or
                    (Gettoniera.Prodotto = Prodotto.AL55 And Gettoniera.Software >= "u1.8 A4.1.0") Then
                    Return True
                End If

            ElseIf Gettoniera.Software Like "*A5.*" Then
                'A5 AT88 puo fare tutto
                Return True
            End If
        Else

        End If
        Return False
    End Function

    ''' <summary>
    ''' Same structure as the Switch8 check, with slightly higher A4 minimums for AL66FG and AL55.
    ''' </summary>
    Private Function QuestaGettonieraSupportaModalitaSwitchInvertiti() As Boolean
        If Gettoniera.ARM Then

            If Gettoniera.Software Like "*A4.*" Then
                If (Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.8 A4.2.0") Or
                    (Gettoniera.Prodotto = Prodotto.AL66FG And Gettoniera.Software >= "u1.8 A4.1.9") Or
                    (Gettoniera.Prodotto = Prodotto.AL55 And Gettoniera.Software >= "u1.8 A4.1.1") Then
                    Return True
                End If

            ElseIf Gettoniera.Software Like "*A5.*" Then
                'A5 AT88 puo fare tutto
                Return True
            End If
        Else

        End If
        Return False
    End Function

    ''' <summary>
    ''' Same structure again, with its own A4 minimum version per product.
    ''' </summary>
    Private Function QuestaGettonieraSupportaModalitaMTM() As Boolean
        If Gettoniera.ARM Then

            If Gettoniera.Software Like "*A4.*" Then
                If (Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.8 A4.2.5") Or
                    (Gettoniera.Prodotto = Prodotto.AL66FG And Gettoniera.Software >= "u1.8 A4.2.3") Or
                    (Gettoniera.Prodotto = Prodotto.AL55 And Gettoniera.Software >= "u1.8 A4.1.6") Then
                    Return True
                End If
            ElseIf Gettoniera.Software Like "*A5.*" Then
                'A5 AT88 puo fare tutto
                Return True
            End If
        Else

        End If
        Return False
    End Function

    ''' <summary>
    ''' Only ARM units with A5 software qualify; A4 is never accepted here.
    ''' </summary>
    Private Function QuestaGettonieraSupportaModalitaCalcino() As Boolean
        If Gettoniera.ARM Then
            If Gettoniera.Software Like "*A5.*" Then
                'A5 AT88 puo fare tutto
                Return True
            End If
        Else

        End If
        Return False
    End Function


    ''' <summary>
    ''' Disables rather than hides the three switch groups, so their current state stays visible but
    ''' cannot be edited.
    ''' </summary>
    Private Sub DisabilitaModificheOpzioniswitch()
        GroupBoxSwitch.Enabled = False
        GroupBoxSwitchAdv.Enabled = False
        GroupBoxAutoProgrSwitch.Enabled = False
    End Sub

    ''' <summary>
    ''' Visibility is set in two passes: defaults from the support checks first, then the ARM
    ''' software family below overrides them.
    ''' </summary>
    Private Sub Set_Other_Settings()

        'qui imposto visibile / non visibile in base alla fw
        GroupBoxCfg2Sw.Visible = False
        GroupBoxSwitch.Visible = False
        GroupBoxSwitchAdv.Visible = QuestaGettonieraSupportaModalitaSwitchInvertiti()
        GroupBoxAutoProgrSwitch.Visible = False
        GroupBoxCreditBySw1.Visible = QuestaGettonieraSupportaModalitaSwitch8()
        GroupBoxLowPower.Visible = QuestaGettonieraSupportaModalitaCalcino()

        ' For A4 and A5 all four switch groups are forced visible, overriding the SwitchAdv value
        ' computed above; A3 shows only two groups, and only on AL66 from the given version.
        If Gettoniera.ARM Then
            If Gettoniera.Software Like "*A4.*" Then
                GroupBoxSwitch.Visible = True
                GroupBoxCfg2Sw.Visible = True
                GroupBoxSwitchAdv.Visible = True
                GroupBoxAutoProgrSwitch.Visible = True

            ElseIf Gettoniera.Software Like "*A5.*" Then
                GroupBoxSwitch.Visible = True
                GroupBoxCfg2Sw.Visible = True
                GroupBoxSwitchAdv.Visible = True
                GroupBoxAutoProgrSwitch.Visible = True

            ElseIf Gettoniera.Software Like "*A3.*" Then
                If (Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.7 A3.0.7") Then
                    GroupBoxSwitch.Visible = True
                    GroupBoxCfg2Sw.Visible = True
                End If
            End If
        Else
        End If


        GroupBoxLowPower.Enabled = QuestaGettonieraSupportaModalitaCalcino()
        ' The first two low-power timeouts are editable only on AL66LP; the third panel is
        ' governed only by the group's Enabled state.
        PanelLowPowerTout1.Enabled = Gettoniera.Prodotto = Prodotto.AL66LP
        PanelLowPowerTout2.Enabled = Gettoniera.Prodotto = Prodotto.AL66LP


        RadioButtonCfgSw_0.Enabled = True
        RadioButtonCfgSw_1.Enabled = True
        RadioButtonCfgSw_2.Enabled = True
        RadioButtonCfgSw_4.Enabled = True
        ' The last two switch modes are offered only when the firmware supports them; the rest are
        ' always enabled.
        RadioButtonCfgSw_8.Enabled = QuestaGettonieraSupportaModalitaSwitch8()
        RadioButtonCfgSw_10.Enabled = QuestaGettonieraSupportaModalitaCalcino()

        ' Bit 0x01 of the second option byte holds the inverted-switches flag; a nonzero And
        ' result converts to True.
        If Gettoniera.AreaP.Opzioni2Dipswitch And &H1 Then
            CheckBoxSwitchInvertiti.Checked = True
        Else
            CheckBoxSwitchInvertiti.Checked = False
        End If

        ' All auto-programming options are cleared first so that exactly one is set by the checks
        ' below.
        RadioButtonAutoProg0.Checked = False
        RadioButtonAutoProg1.Checked = False
        RadioButtonAutoProg2.Checked = False
        RadioButtonAutoProg3.Checked = False
        RadioButtonAutoProg4.Checked = False

        ' When auto-programming is not disabled, the lowest set bit among 0x02, 0x04 and 0x08
        ' wins: a value of 0x06 selects option 2, and none of these bits selects option 1.
        If Gettoniera.AreaP.DisableAutoprogrammazione = 0 Then
            If Gettoniera.AreaP.Opzioni2Dipswitch And &H2 Then
                RadioButtonAutoProg2.Checked = True
            ElseIf Gettoniera.AreaP.Opzioni2Dipswitch And &H4 Then
                RadioButtonAutoProg3.Checked = True
            ElseIf Gettoniera.AreaP.Opzioni2Dipswitch And &H8 Then
                RadioButtonAutoProg4.Checked = True
            Else
                RadioButtonAutoProg1.Checked = True
            End If
        Else
            RadioButtonAutoProg0.Checked = True
        End If

        ' Matches exact values only, so a combination such as 3 falls to Case Else and shows as
        ' mode 0.
        Select Case (Gettoniera.AreaP.OpzioniDipswitch)
            Case 0
                RadioButtonCfgSw_0.Checked = True
            Case 1
                RadioButtonCfgSw_1.Checked = True
            Case 2
                RadioButtonCfgSw_2.Checked = True
            Case 4
                RadioButtonCfgSw_4.Checked = True
            Case 8
                RadioButtonCfgSw_8.Checked = True
            Case &H10
                RadioButtonCfgSw_10.Checked = True
            Case Else
                'GROUP BOX OTHER SETTINGS SWITCH
                RadioButtonCfgSw_0.Checked = True
        End Select
        log.Msg(String.Format("Gettoniera.AreaP.OpzioniDipswitch={0}", Gettoniera.AreaP.OpzioniDipswitch), True)
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS SWITCH CFG2
        If Gettoniera.AreaP.Opzioni2Dipswitch And &H80 Then
            RadioButtonCfg2Sw_80.Checked = True
            RadioButtonCfg2Sw_0.Checked = False
        Else
            RadioButtonCfg2Sw_80.Checked = False
            RadioButtonCfg2Sw_0.Checked = True
        End If
        log.Msg(String.Format("Gettoniera.AreaP.Opzioni2Dipswitch={0}", Gettoniera.AreaP.Opzioni2Dipswitch), True)
        ''====================================================================================================================
        'GROUP BOX OTHER SETTINGS CALCINO LOW POWER
        If Gettoniera.AreaP.LP_goto_risparmio_energetico_timeout_sec >= 3 And Gettoniera.AreaP.LP_goto_risparmio_energetico_timeout_sec <= 120 Then
        Else
            Gettoniera.AreaP.LP_goto_risparmio_energetico_timeout_sec = 8
        End If
        If Gettoniera.AreaP.LP_forza_spegnimento_lp_min > 0 And Gettoniera.AreaP.LP_forza_spegnimento_lp_min < 255 Then
        Else
            Gettoniera.AreaP.LP_forza_spegnimento_lp_min = 30
        End If
        If Gettoniera.AreaP.LP_calcino_durata_partita_sec > 0 And Gettoniera.AreaP.LP_calcino_durata_partita_sec <= 3600 Then
        Else
            Gettoniera.AreaP.LP_calcino_durata_partita_sec = 150
        End If

        ' Assigning a Value outside a NumericUpDown's Minimum/Maximum throws; the empty Catch
        ' swallows it, and any control after the failing one is left unchanged.
        Try
            NumericUpDownLowPowerTout1.Value = CType(Gettoniera.AreaP.LP_goto_risparmio_energetico_timeout_sec, Integer)
            NumericUpDownLowPowerTout2.Value = CType(Gettoniera.AreaP.LP_forza_spegnimento_lp_min, Integer)
            NumericUpDownLowPowerTout3.Value = CType(Gettoniera.AreaP.LP_calcino_durata_partita_sec, Integer)

        Catch ex As Exception

        End Try
        ControllaImpostazioneSwitches()
    End Sub


    ''' <summary>
    ''' Applies only in the switch mode 8 configuration; otherwise the step field is left alone.
    ''' </summary>
    Public Sub ControllaStepCredit()
        If Not (RadioButtonCfgSw_8.Checked) Then Exit Sub


        ' An out-of-range step is replaced by the smallest value among enabled coins; minimo = 0
        ' means none has been found yet. Example: enabled coins 50 and 20 give a step of 20.
        If (numAccumulatoreStep.Value >= 1) And (numAccumulatoreStep.Value <= 50000) Then
            'OK CONTINUA
        Else
            'calcolo un valore minimo
            Dim minimo As UShort = 0
            For temp As Integer = 0 To UBound(Gettoniera.AreaP.Monete)
                ' Each coin is a CoinControl in column 0 of the coin table, one row per
                ' AreaP.Monete entry.
                Dim moneta As CoinControl = tlpMonete.GetControlFromPosition(0, temp)
                Dim valore As Integer = moneta.numValore.Value
                If moneta.chkAbilita.Checked And ((valore < minimo) Or (minimo = 0)) Then
                    minimo = valore
                End If
            Next

            ' If no coin is enabled, minimo stays 0 and the step falls back to 1.
            If (minimo >= 1) And (minimo <= 50000) Then
                numAccumulatoreStep.Value = minimo
            Else
                numAccumulatoreStep.Value = 1
            End If

        End If
        numAccumulatoreStep.Minimum = 1
        log.Msg(String.Format("ControllaStepCredit: numAccumulatoreStep.Value ={0}", numAccumulatoreStep.Value), True)
    End Sub

    ''' <summary>
    ''' A4 needs a per-product minimum version, while A5 and A9 always qualify; non-ARM units never
    ''' do. Any exception is logged and yields False.
    ''' </summary>
    Private Function IsBonusImplementatoDaQuestaGettoniera() As Boolean
        Dim flagOK As Boolean = False

        Try

            If Gettoniera.ARM Then
                ' These patterns have no dot after the family, unlike the switch checks, so any
                ' "A4" in the string matches.
                If Gettoniera.Software Like "*A4*" Then
                    If (Gettoniera.Prodotto = Prodotto.AL55 And Gettoniera.Software >= "u1.8 A4.0.9") Or
                        (Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.8 A4.1.9") Or
                        (Gettoniera.Prodotto = Prodotto.AL66FG And Gettoniera.Software >= "u1.8 A4.1.7") Then
                        flagOK = True
                    End If
                ElseIf Gettoniera.Software Like "*A5*" Then
                    flagOK = True
                ElseIf Gettoniera.Software Like "*A9*" Then
                    flagOK = True
                End If
            End If
            log.Msg(String.Format("IsBonusImplementatoDaQuestaGettoniera: flag={0}", flagOK), True)
        Catch ex As Exception
            log.Ex("IsBonusImplementatoDaQuestaGettoniera", ex)
            Return False
        End Try
        Return flagOK
    End Function

    ''' <summary>
    ''' Bonus is usable only if at least one InOutPulse entry is configured as a forced statistics
    ''' clear or a bonus credit pulse; the first such entry returns True.
    ''' </summary>
    Private Function IsBonusCompatibileConConfigurazioneUscite() As Boolean
        Try
            'qui verifico che il sistema sia in grado di resettare le statistiche

            Dim ListaOutPulse As PulseIO() = Gettoniera.AreaP.InOutPulse
            For temp As Integer = 0 To ListaOutPulse.Count - 1
                Select Case ListaOutPulse(temp).ActivateType
                    Case PulseIO_AT.STATCL_FORCE_CLEAR, PulseIO_AT.SHOW_CREDIT_BONUS_PULSE
                        Return True
                End Select
            Next
            ' Reached only when no entry matched; a Nothing list throws in the loop and goes
            ' through the Catch instead, also ending in False.
            log.Err("IsBonusCompatibileConConfigurazioneUscite: false")
        Catch ex As Exception
            log.Ex("IsBonusCompatibileConConfigurazioneUscite", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Amount and credit fields share flagEnable, while the level checkbox is enabled separately;
    ''' errors such as a negative index are ignored by On Error Resume Next.
    ''' </summary>
    Private Sub Bonus_AbilitaLivello(ilivello As Integer, flagEnable As Boolean, flagEnableCheckBox As Boolean)
        On Error Resume Next
        If ilivello > NUMERO_LIVELLI_BONUS Then Exit Sub 'errore

        objBonusImporto(ilivello).Enabled = flagEnable
        objBonusCrediti(ilivello).Enabled = flagEnable
        objBonusEnable(ilivello).Enabled = flagEnableCheckBox

    End Sub

    ''' <summary>
    ''' Zeroes both values and unchecks the level, leaving it inert.
    ''' </summary>
    Private Sub Bonus_ClearLivello(ilivello As Integer)
        On Error Resume Next
        If ilivello > NUMERO_LIVELLI_BONUS Then Exit Sub 'errore

        objBonusImporto(ilivello).Value = Decimal.Zero
        objBonusCrediti(ilivello).Value = Decimal.Zero
        objBonusEnable(ilivello).Checked = False

    End Sub

    ''' <summary>
    ''' A level is valid when its amount is a multiple of the level 0 amount, both values are
    ''' positive, and for levels above 0 both values exceed the previous level's and the credits
    ''' beat what the lower levels already give.
    ''' </summary>
    Private Function IsLivelloValido(ilivello As Integer) As Boolean
        On Error Resume Next
        Dim flagValido As Boolean = True

        If ilivello > NUMERO_LIVELLI_BONUS Then Return False

        If (objBonusImporto(ilivello).Value Mod objBonusImporto(0).Value) > 0 Then
            'errore
            flagValido = False
        Else

        End If
        If flagValido Then
            If (objBonusImporto(ilivello).Value > 0) And (objBonusCrediti(ilivello).Value > 0) Then
            Else
                flagValido = False
            End If
        End If
        If flagValido Then
            If (ilivello > 0) Then
                If (objBonusImporto(ilivello).Value > objBonusImporto(ilivello - 1).Value) And
                        (objBonusCrediti(ilivello).Value > objBonusCrediti(ilivello - 1).Value) Then
                    'ok
                Else
                    flagValido = False
                End If
            End If
        End If


        If flagValido Then
            If ilivello > 0 Then
                ' Example: level 0 is 10 for 1 credit; for level 1 with amount 20, the lower
                ' levels give 2 credits, so level 1 needs at least 3 to be valid.
                Dim trovatoNumCrediti As Integer = CalcolaNumCreditiBonus(ilivello - 1, objBonusImporto(ilivello).Value) + 1
                If (objBonusCrediti(ilivello).Value < trovatoNumCrediti) Then
                    flagValido = False
                End If
            End If
        End If

        Return flagValido
    End Function


    ''' <summary>
    ''' Walks up from level 1 or higher and stops at the first invalid level, returning the last
    ''' valid one in the unbroken run, or 0 if the first level checked fails.
    ''' </summary>
    Private Function Bonus_ControllaTabellaLivelli(ilivelloFrom As Integer) As Integer
        Dim UltimoValido As Integer = 0
        Try

            'controlla
            If ilivelloFrom < 1 Then ilivelloFrom = 1

            For temp = ilivelloFrom To NUMERO_LIVELLI_BONUS
                If IsLivelloValido(temp) Then
                    UltimoValido = temp
                Else
                    Exit For
                End If

            Next

        Catch ex As Exception
            log.Ex("Bonus_ControllaTabellaLivelli", ex)
        End Try
        Return UltimoValido
    End Function

    ''' <summary>
    ''' With N levels and levels 1 and 2 valid, levels 1 and 2 are fully enabled, level 3 is
    ''' editable but its checkbox is unchecked and disabled, and levels 4 to N are zeroed and
    ''' disabled.
    ''' </summary>
    Private Sub RicontrollaTabella(Optional flagSetAbilitazioneSeValido As Boolean = False)
        On Error Resume Next


        log.Msg("RicontrollaTabella!", True)
        Dim LivelloMaxValido As Integer
        LivelloMaxValido = Bonus_ControllaTabellaLivelli(0)
        For temp = 1 To NUMERO_LIVELLI_BONUS
            If temp <= LivelloMaxValido Then
                Bonus_AbilitaLivello(temp, True, True)
                ' With the optional flag, every valid level also gets its checkbox ticked.
                If flagSetAbilitazioneSeValido And Not objBonusEnable(temp).Checked Then
                    objBonusEnable(temp).Checked = True
                End If
            Else
                ' The first level after the valid run stays open for input: level 1 always, higher
                ' levels only while the last valid level's checkbox is ticked.
                If temp = (LivelloMaxValido + 1) Then
                    objBonusEnable(temp).Checked = False

                    If temp = 1 Then
                        Bonus_AbilitaLivello(temp, True, False)
                    Else
                        Bonus_AbilitaLivello(temp, objBonusEnable(LivelloMaxValido).Checked, False)
                    End If

                Else
                    Bonus_ClearLivello(temp)
                    Bonus_AbilitaLivello(temp, False, False)


                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Greedy count from ilivelloMax down to level 0, taking the largest amount as many times as it
    ''' fits. Example: amounts 10 and 25 with credits 1 and 3, amount 45: 25 once (3 credits), then
    ''' 10 twice (2 credits), giving 5. Every amount in range must be above zero for the inner loop
    ''' to end.
    ''' </summary>
    Private Function CalcolaNumCreditiBonus(ilivelloMax As Integer, importo As Int64) As Integer
        Dim Crediti As Integer = 0
        For temp = ilivelloMax To 0 Step -1
            Do While importo >= objBonusImporto(temp).Value
                importo -= objBonusImporto(temp).Value
                Crediti += objBonusCrediti(temp).Value
            Loop
        Next
        Return Crediti
    End Function
    ''' <summary>
    ''' Repairs an invalid level in place and marks each changed field yellow; a valid level gets
    ''' white backgrounds. The table state is recomputed afterwards either way.
    ''' </summary>
    Private Sub Bonus_ControllaLivello(ilivello As Integer)
        On Error Resume Next

        If IsLivelloValido(ilivello) = False Then

            If (objBonusImporto(ilivello).Value Mod objBonusImporto(0).Value) > 0 Then
                'errore
                objBonusImporto(ilivello).Value = objBonusImporto(ilivello).Value - (objBonusImporto(ilivello).Value Mod objBonusImporto(0).Value)
                objBonusImporto(ilivello).BackColor = Drawing.Color.Yellow
            End If


            ' The amount is fixed before the credit minimum is computed, because that minimum
            ' depends on the amount.
            If (ilivello > 0) Then
                If (objBonusImporto(ilivello).Value <= objBonusImporto(ilivello - 1).Value) Then
                    '    errore
                    objBonusImporto(ilivello).Value = objBonusImporto(ilivello - 1).Value + objBonusImporto(0).Value
                    objBonusImporto(ilivello).BackColor = Drawing.Color.Yellow
                End If


                Dim trovatoNumCrediti As Integer = CalcolaNumCreditiBonus(ilivello - 1, objBonusImporto(ilivello).Value) + 1
                If (objBonusCrediti(ilivello).Value < trovatoNumCrediti) Then
                    objBonusCrediti(ilivello).Value = trovatoNumCrediti
                    objBonusCrediti(ilivello).BackColor = Drawing.Color.Yellow
                End If

                ' Checked last, so the credits end up both above the previous level's and at least
                ' the greedy minimum.
                If (objBonusCrediti(ilivello).Value <= objBonusCrediti(ilivello - 1).Value) Then
                    '    errore
                    objBonusCrediti(ilivello).Value = objBonusCrediti(ilivello - 1).Value + 1
                    objBonusCrediti(ilivello).BackColor = Drawing.Color.Yellow
                End If

            End If

        Else
            objBonusImporto(ilivello).BackColor = Drawing.Color.White
            objBonusCrediti(ilivello).BackColor = Drawing.Color.White
        End If
        RicontrollaTabella()

    End Sub

    ''' <summary>
    ''' Ignored unless flagAbilitaValueChangedRigaBonus is True. The level is found by matching the
    ''' sender's Name; only levels 1 to N are searched, so a level 0 control is never checked here.
    ''' </summary>
    Private Sub ImportoLivelloBonusChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        If (flagAbilitaValueChangedRigaBonus <> True) Then Exit Sub
        Dim casted As NumericUpDown = CType(sender, NumericUpDown)
        For temp = 1 To NUMERO_LIVELLI_BONUS
            Dim idToLookFor As String = String.Format("NUMERIC_VALUE_SOGLIA_LIV_{0}", temp)
            If idToLookFor = casted.Name Then
                Bonus_ControllaLivello(temp)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same lookup as the amount handler, but matching the credit controls' Name pattern.
    ''' </summary>
    Private Sub CreditiLivelloBonusChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        If (flagAbilitaValueChangedRigaBonus <> True) Then Exit Sub
        Dim casted As NumericUpDown = CType(sender, NumericUpDown)
        For temp = 1 To NUMERO_LIVELLI_BONUS
            Dim idToLookFor As String = String.Format("NUMERIC_VALUE_CREDITI_LIV_{0}", temp)
            If idToLookFor = casted.Name Then
                Bonus_ControllaLivello(temp)
                Exit For
            End If
        Next
    End Sub
End Class
