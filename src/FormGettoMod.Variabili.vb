' Moves the coin mechanism's data between the device model and this form, and prepares the form's
' working state. Init_Tabella_Hsel builds the H_SEL calibration grid at run time, and
' Inizializza_Variabili_Info_Procedura resets the shared info_procedura record. Form_ScriviInfo
' fills the identity and statistics fields, and Form_ScriviVariabili copies Gettoniera.AreaP into
' the editing controls. Form_LeggiVariabili is its mirror and writes control values back into
' AreaP using the same code tables, so a change to a mapping in one method must be made in the
' other. The copy methods expect the table layouts to already hold their child controls at fixed
' cell positions.
Imports System.Xml.Serialization
Imports SolvoTor.CGettoniera

Partial Public Class FormGettoMod
    Inherits Form


    ''' <summary>
    ''' La subroutine inizializza la tabella H_SEL per la calibrazione
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init_Tabella_Hsel()
        ' Any failing statement is skipped and the build goes on, so a missing container or a
        ' rejected property leaves a partial grid instead of raising.
        On Error Resume Next

        ' All four containers are emptied first, so calling this again rebuilds the grid instead
        ' of stacking a second set of controls.
        GroupBoxHSel.Controls.Clear()
        GroupBoxHSelCh1.Controls.Clear()
        GroupBoxHSelCh2.Controls.Clear()
        GroupBoxHSelCh3.Controls.Clear()

        Dim n_moneta As Integer
        Dim n_gruppo As Integer
        Dim yy As Integer
        Dim CMD_ As Control
        Dim cmtl As NumericUpDown

        ' There are 13 coin rows, indices 0 to 12, spaced 25 pixels apart: row 0 sits at Top 25
        ' and row 12 at Top 325.
        For n_moneta = 0 To 12
            yy = (n_moneta + 1) * 25

            ' One tolerance control per row goes in GroupBoxHSel, named NUMERIC_VALUE_TOLL_ plus
            ' the row index, with a range of 0 to 255.
            CMD_ = New NumericUpDown
            GroupBoxHSel.Controls.Add(CMD_)
            cmtl = CMD_
            With cmtl
                .Name = "NUMERIC_VALUE_TOLL_" & n_moneta
                .Font = New Font(Me.LabelEsempio.Font.Name, Me.LabelEsempio.Font.Size, Me.LabelEsempio.Font.Style, Me.LabelEsempio.Font.Unit)

                .ForeColor = Color.Black
                .ForeColor = Color.Black
                .TextAlign = HorizontalAlignment.Center
                .Width = 80
                .Height = 20
                .Top = yy

                ' The horizontal position is taken from the constant NUMERO_LIVELLI_BONUS as it
                ' stands.
                .Left = NUMERO_LIVELLI_BONUS

                .Enabled = True
                .Maximum = 255
                .Minimum = 0
            End With

            ' Each row gets one negative/positive pair in each of the three channel boxes, with
            ' the negative control at Left 5 and the positive at Left 80, on the same Top as the
            ' row.
            For n_gruppo = 0 To 2
                Dim parent_gb As GroupBox = Nothing
                Dim cmtl_v_pos As NumericUpDown = New NumericUpDown
                Dim cmtl_v_neg As NumericUpDown = New NumericUpDown
                Select Case n_gruppo
                    Case 0
                        parent_gb = GroupBoxHSelCh1
                    Case 1
                        parent_gb = GroupBoxHSelCh2
                    Case 2
                        parent_gb = GroupBoxHSelCh3
                End Select

                ' Names combine the row and group, for example NUMERIC_VALUE_HSEL_NEG3_1 for coin
                ' 3 in group 1, so each control can be found by name.
                parent_gb.Controls.Add(cmtl_v_pos)
                parent_gb.Controls.Add(cmtl_v_neg)

                With cmtl_v_neg
                    .Name = "NUMERIC_VALUE_HSEL_NEG" & n_moneta & "_" & n_gruppo
                    .Font = New Font(Me.LabelEsempio.Font.Name, Me.LabelEsempio.Font.Size, Me.LabelEsempio.Font.Style, Me.LabelEsempio.Font.Unit)
                    ' Value is set before Maximum is raised to 255, so at this moment it must fit
                    ' the control's default range. The copied tolerance value is still the new
                    ' control's default.
                    .Value = cmtl.Value
                    .ForeColor = Color.Black
                    .BackColor = Color.White
                    .TextAlign = HorizontalAlignment.Center
                    .Width = 60
                    .Height = 20
                    .Top = yy
                    .Left = 5
                    .Enabled = True
                    .Maximum = 255
                    .Minimum = 0
                End With

                With cmtl_v_pos
                    .Name = "NUMERIC_VALUE_HSEL_POS" & n_moneta & "_" & n_gruppo
                    .Font = New Font(Me.LabelEsempio.Font.Name, Me.LabelEsempio.Font.Size, Me.LabelEsempio.Font.Style, Me.LabelEsempio.Font.Unit)
                    .Value = cmtl.Value
                    .ForeColor = Color.Black
                    .TextAlign = HorizontalAlignment.Center
                    .Width = 60
                    .Height = 20
                    .Top = yy
                    .Left = 80
                    .Enabled = True
                    .Maximum = 255
                    .Minimum = 0
                End With
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns True once info_procedura is rebuilt, or False after logging any exception. Every
    ''' array is re-dimensioned, so no earlier data survive a call.
    ''' </summary>
    Private Function Inizializza_Variabili_Info_Procedura() As Boolean
        Try
            ' The new instance replaces any previous record, and the result starts as in progress.
            info_procedura = New tInfoProcedura
            info_procedura.risultato = CODICI_RESULT_COLLAUDO.IN_CORSO

            info_procedura.clear_var_leggi_scrivi()

            info_procedura.flagDevoCreareFileBackup = False
            info_procedura.flagEsistonoFileBackup = False

            'inizializzo le varie info.
            ReDim info_procedura.dati_cfg_io(7)
            Dim chio As Integer
            ' The eight IO configuration entries, indices 0 to 7, are each reset through
            ' applica_default.
            For chio = 0 To 7
                info_procedura.dati_cfg_io(chio).applica_default()
            Next

            info_procedura.accumulatore = 0

            ' Sixteen channels and sixteen sorter paths use indices 0 to 15, and every sorter path
            ' starts at 1.
            ReDim info_procedura.canali(15)
            ReDim info_procedura.sorter_path(15)
            Dim i As Integer
            For i = 0 To 15
                info_procedura.sorter_path(i) = 1
            Next

            For i = 0 To 15

                ' Each channel's min and max arrays get NUMERO_PARAMETRI slots, indices 0 to
                ' NUMERO_PARAMETRI-1.
                ReDim info_procedura.canali(i).maxrange(NUMERO_PARAMETRI - 1)
                ReDim info_procedura.canali(i).minrange(NUMERO_PARAMETRI - 1)

                info_procedura.canali(i).stato_canale.clear_stato()

                info_procedura.canali(i).valore = 0
                info_procedura.canali(i).valuta = ""

            Next

            ' Calibration is marked not valid until new offset data replace it.
            info_procedura.stato_calib = CGettoniera.STATO_CALIB_OFFSET.NON_VALIDO

            ReDim info_procedura.offset_calib(NUMERO_PARAMETRI - 1)
            ReDim info_procedura.delta_hsel(NUMERO_PARAMETRI - 1)
            ' These two tables have three rows, indices 0 to 2 in the first dimension, the same
            ' count as the three channel groups in the H_SEL grid.
            ReDim info_procedura.delta_hsel_neg(2, NUMERO_PARAMETRI - 1)
            ReDim info_procedura.delta_hsel_pos(2, NUMERO_PARAMETRI - 1)

            Return True
        Catch ex As Exception
            ' After logging, control falls through to Return False.
            log.Ex("Copia_Area_Param_Nelle_Variabili", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Gettoniera may be Nothing here. In that case the identity fields are blanked and the picture
    ''' is hidden instead of raising.
    ''' </summary>
    Private Sub Form_ScriviInfo()
        On Error Resume Next
        log.Msg("Form - Scrivi Info...", True)

        Dim str As String = ""

        ' The ?. operator yields Nothing for the whole chain when there is no device, so each text
        ' box ends up empty.
        txtEquip.Text = Gettoniera?.Categoria
        txtManufacturer.Text = Gettoniera?.Produttore
        txtProduct.Text = Gettoniera?.CodProdotto
        txtSerial.Text = Gettoniera?.Seriale
        txtSoftware.Text = Gettoniera?.Software
        txtModalita.Text = Gettoniera?.Modalita.ToString
        ' The address is read from objGetto.objCCTalk only when a device object exists.
        txtAddress.Text = If(Gettoniera Is Nothing, "", objGetto.objCCTalk.destination_address)

        ' The programmer statistics group is hidden first and shown again only in the ARM branch,
        ' depending on the super-user flag.
        GroupBoxStatProgrammatore.Visible = False

        If Gettoniera Is Nothing Then
            txtMaster.Text = ""
            PictureBox1.Visible = False
        Else
            ' For example, MasterID 12 and MasterRev 3 display as "12.3", with " (modified by
            ' user)" added when Modificata is set.
            txtMaster.Text = Gettoniera.MasterID & "." & Gettoniera.MasterRev
            If Gettoniera.Modificata Then
                txtMaster.Text &= " (modified by user)"
            End If
            PictureBox1.Visible = True
            ' A product with no case here keeps whatever image the picture box already had.
            Select Case Gettoniera.Prodotto
                Case Prodotto.AL66FG
                    PictureBox1.Image = My.Resources.AL66FG
                Case Prodotto.AL66
                    PictureBox1.Image = My.Resources.AL66
                Case Prodotto.AL55
                    PictureBox1.Image = My.Resources.AL55
                Case Prodotto.SV
                    PictureBox1.Image = My.Resources.SV
                Case Prodotto.AL66LP
                    PictureBox1.Image = My.Resources.low_power_fronte
            End Select

            ' Totals, partial counts and reset details are filled only for ARM devices.
            If Gettoniera.ARM Then
                txtTotImporto.Text = Gettoniera.TotaleImporto
                txtTotInserimenti.Text = Gettoniera.TotaleMonete
                txtTotParziale.Text = Gettoniera.TotaleParziale
                Dim aa As Integer
                ' Table rows 1 to 12 map to array indices 0 to 11. Column 1 shows totals and
                ' column 2 shows partials, and those cells must hold TextBoxes for the implicit
                ' cast.
                For aa = 1 To 12
                    Dim txtCtr As TextBox = tblStats.GetControlFromPosition(1, aa)
                    Dim txtCtr2 As TextBox = tblStats.GetControlFromPosition(2, aa)
                    txtCtr.Text = Gettoniera.Totali(aa - 1)
                    txtCtr2.Text = Gettoniera.Parziali(aa - 1)
                Next
                GroupBoxStatProgrammatore.Visible = prmConfig.flag_enable_super_user

                LabelStats_TimeStamp.Text = ConvertiFattimeToDate(Gettoniera.AreaP.Reset_stat_timestamp)
                ' Each buffer is read as 16 bytes from offset 0 and turned into text.
                LabelStats_Chi.Text = StringaAsciiDaBufferByte(Gettoniera.AreaP.Reset_stat_chi, 0, 16)
                LabelStats_NomeLocale.Text = StringaAsciiDaBufferByte(Gettoniera.AreaP.Nome_Locale, 0, 16)

            Else
            End If

            If Not Gettoniera.Display Is Nothing Then
            End If

        End If

        log.Msg("Form - Scrivi Info - Ok", True)

    End Sub


    ''' <summary>
    ''' Copies AreaP into the editing controls and returns True. There is no error handler, so any
    ''' exception reaches the caller, and Gettoniera must not be Nothing.
    ''' </summary>
    Private Function Form_ScriviVariabili() As Boolean
        log.Msg("Form - Scrivi Variabili...", True)

        Dim CTRL_1 As CoinControl
        Dim i As Integer
        Dim ctrCfg As IOConfig

        Dim ctrPulse As PulseIOControl

        txtModalita.Text = Gettoniera.Modalita.ToString

        ' Coin i is written into the CoinControl at column 0, row i of tlpMonete, so the table
        ' needs at least one row per coin.
        For i = 0 To Gettoniera.AreaP.Monete.Count - 1

            CTRL_1 = tlpMonete.GetControlFromPosition(0, i)
            CTRL_1.Scrivi(Gettoniera.AreaP.Monete(i))

        Next
        log.Msg("Form - Scrivi Variabili - Monete       = Ok", True)

        ' The device IO configuration is written into the first combo item, and only afterwards,
        ' at SelectedIndex = 0, is that item selected.
        ctrCfg = cbxVersioniIO.Items(0)
        ctrCfg.ScriviDaDevice(Gettoniera.AreaP.InOutPulse)
        For i = 0 To Gettoniera.AreaP.InOutPulse.Count - 1
            ctrPulse = tblPulseIO.GetControlFromPosition(0, i)
            ctrPulse.ScriviVariabili(Gettoniera.AreaP.InOutPulse(i))

        Next
        cbxVersioniIO.SelectedIndex = 0

        numAccumulatore.Value = Gettoniera.AreaP.Accumulatore
        chkAttivaUscite.Checked = Gettoniera.AreaP.AttivaOutsWarn
        chkDisabilitaAccumulo.Checked = Gettoniera.AreaP.DisabilitaAccumulo
        log.Msg("Form - Scrivi Variabili - Uscite Pulse = Ok", True)



        OutCCTalkControl1.Scrivi(Gettoniera.AreaP.OutMasks)
        chkAttivaErrori.Checked = Gettoniera.AreaP.AttivaEventiErr
        ' The device stores 1 or 0. The check box can be edited only when the bonus feature
        ' applies to this device.
        chkAttivaHeaderAddressChange.Checked = Gettoniera.AreaP.EnCctAddressChange = 1
        chkAttivaHeaderAddressChange.Enabled = IsBonusImplementatoDaQuestaGettoniera()
        ' The Display code is used directly as the combo index. The data list is rebuilt every
        ' time, and index 0 is always "NOT USED".
        cbxDisplay.SelectedIndex = Gettoniera.AreaP.Display
        cbxDisplayData.Items.Clear()
        cbxDisplayData.Items.Add("NOT USED")
        grpAD01.Visible = False

        ' For display type 1, DisplayData codes map to list indices as follows: 2 to VALUE (1), 4
        ' to TIME (2), 6 to VALUE/TIME (3), &H81 to LAST COIN VALUE (4) and &H82 to VALUE DOWN
        ' (5). Every case except TIME also shows the multiplier and decimals.
        Select Case Gettoniera.AreaP.Display
            Case 0
                cbxDisplayData.Visible = False
            Case 1
                cbxDisplayData.Visible = True
                cbxDisplayData.Items.Add("VALUE")
                cbxDisplayData.Items.Add("TIME")
                cbxDisplayData.Items.Add("VALUE/TIME")
                cbxDisplayData.Items.Add("LAST COIN VALUE")
                cbxDisplayData.Items.Add("VALUE DOWN")

                Select Case Gettoniera.AreaP.DisplayData
                    Case 2
                        cbxDisplayData.SelectedIndex = 1
                        grpAD01.Visible = True
                        ' The multiplier is stored one-based: DisplayMoltipl 3 selects index 2,
                        ' and 0 also selects index 0. Form_LeggiVariabili adds 1 back.
                        cbxMoltiplicatore.SelectedIndex = If(Gettoniera.AreaP.DisplayMoltipl = 0, 0, Gettoniera.AreaP.DisplayMoltipl - 1)
                        cbxDecimali.SelectedIndex = Gettoniera.AreaP.DisplayDecimali
                    Case 4
                        cbxDisplayData.SelectedIndex = 2
                    Case 6
                        cbxDisplayData.SelectedIndex = 3
                        grpAD01.Visible = True
                        cbxMoltiplicatore.SelectedIndex = If(Gettoniera.AreaP.DisplayMoltipl = 0, 0, Gettoniera.AreaP.DisplayMoltipl - 1)
                        cbxDecimali.SelectedIndex = Gettoniera.AreaP.DisplayDecimali
                    Case &H81
                        cbxDisplayData.SelectedIndex = 4
                        grpAD01.Visible = True
                        cbxMoltiplicatore.SelectedIndex = If(Gettoniera.AreaP.DisplayMoltipl = 0, 0, Gettoniera.AreaP.DisplayMoltipl - 1)
                        cbxDecimali.SelectedIndex = Gettoniera.AreaP.DisplayDecimali
                    Case &H82
                        cbxDisplayData.SelectedIndex = 5
                        grpAD01.Visible = True
                        cbxMoltiplicatore.SelectedIndex = If(Gettoniera.AreaP.DisplayMoltipl = 0, 0, Gettoniera.AreaP.DisplayMoltipl - 1)
                        cbxDecimali.SelectedIndex = Gettoniera.AreaP.DisplayDecimali
                    Case Else
                        cbxDisplayData.SelectedIndex = 0
                        cbxDecimali.SelectedIndex = 0
                End Select

            ' Display types 2 and 3 use a shorter list in which code 1 selects CREDIT at index 1
            ' and code 4 selects TIME at index 2. Any other code selects NOT USED.
            Case 2
                cbxDisplayData.Visible = True
                cbxDisplayData.Items.Add("CREDIT")
                cbxDisplayData.Items.Add("TIME")
                Select Case Gettoniera.AreaP.DisplayData
                    Case 1
                        cbxDisplayData.SelectedIndex = 1
                    Case 4
                        cbxDisplayData.SelectedIndex = 2
                    Case Else
                        cbxDisplayData.SelectedIndex = 0
                End Select
            Case 3

                cbxDisplayData.Visible = True
                cbxDisplayData.Items.Add("CREDIT")
                cbxDisplayData.Items.Add("TIME")
                Select Case Gettoniera.AreaP.DisplayData
                    Case 1
                        cbxDisplayData.SelectedIndex = 1
                    Case 4
                        cbxDisplayData.SelectedIndex = 2
                    Case Else
                        cbxDisplayData.SelectedIndex = 0
                End Select
        End Select
        chkForo.Checked = Gettoniera.AreaP.AbilitaForo
        grpForo.Visible = Gettoniera.ARM
        log.Msg("Form - Scrivi Variabili - Uscite CCTalk= Ok", True)

        Dim i_contatore_monete As Integer
        ' The parameter panels are rebuilt each time, with one ParametersControl per enabled coin
        ' among indices 0 to 15. This requires at least 16 coin entries.
        tlpParametri.Controls.Clear()
        For i_contatore_monete = 0 To 15
            If Gettoniera.AreaP.Monete(i_contatore_monete).Abilitata Then
                'chiamiamo la subroutine che carichera' i valori
                Dim ctrl As New ParametersControl
                ctrl.ImpostaMoneta(Gettoniera.AreaP.Monete(i_contatore_monete))
                tlpParametri.Controls.Add(ctrl)

            End If
        Next

        ' The offsets flag appears both as 1 or 0 and as a VALIDA or NON VALIDA label.
        txtCalibrazione.Text = If(Gettoniera.AreaP.AbilitaOffsets, 1, 0)
        lblCalibrazione.Text = If(Gettoniera.AreaP.AbilitaOffsets, "VALIDA", "NON VALIDA")

        Dim cena As TextBox
        ' Thirteen offsets, indices 0 to 12, go into column 1 of tlpOffsets, one per row.
        For i_contatore_monete = 0 To 12
            cena = tlpOffsets.GetControlFromPosition(1, i_contatore_monete)
            cena.Text = Gettoniera.AreaP.OffSets(i_contatore_monete)
        Next

        txtAlgoritmo.Text = Gettoniera.AreaP.Algoritmo
        ' Algorithm 0 shows "DEFAULT", and any other value n shows "ALT_n", for example "ALT_2".
        lblAlgoritmo.Text = If(Gettoniera.AreaP.Algoritmo = 0, "DEFAULT", "ALT_" & Gettoniera.AreaP.Algoritmo)

        ' And does not short-circuit here, so every operand is evaluated. The display group needs
        ' ARM and a product other than SV.
        grpDisplay.Visible = Gettoniera.ARM And Gettoniera.Prodotto <> Prodotto.SV
        numInterbyte.Visible = Gettoniera.ARM
        grpDelay.Visible = Gettoniera.ARM

        ' The Software versions are compared as text, character by character. For example, "u1.8
        ' A4.1.4" passes the AL66 test because '4' sorts after '3'.
        If Gettoniera.ARM _
            And Gettoniera.Software Like "*A4*" _
            And ((Gettoniera.Prodotto = Prodotto.AL66 And Gettoniera.Software >= "u1.8 A4.1.3") Or (Gettoniera.Prodotto = Prodotto.AL66FG And Gettoniera.Software >= "u1.8 A4.1.1")) Then
            GroupBoxRemainingCredit.Visible = True
            ' A value of 0 means the remaining-credit reset is off. In that case the control shows
            ' 30 as a starting value and its panel is hidden.
            If Gettoniera.AreaP.AzzeraCreditoResiduoSec > 0 Then
                NumericUpDownAzzeraCreditoResiduo.Value = Gettoniera.AreaP.AzzeraCreditoResiduoSec
                CheckBoxAzzeraCreditoResiduo.Checked = True
                PanelRemainingCredit.Visible = True
            Else
                CheckBoxAzzeraCreditoResiduo.Checked = False
                NumericUpDownAzzeraCreditoResiduo.Value = 30
                PanelRemainingCredit.Visible = False
            End If
        Else
            GroupBoxRemainingCredit.Visible = False
        End If

        Set_Other_Settings()

        ' This flag stays False while the bonus rows are filled from the device and is set back to
        ' True once the table has been checked.
        flagAbilitaValueChangedRigaBonus = False
        ' A timeout outside 1 to 60 seconds is replaced in AreaP itself by NUMERO_LIVELLI_BONUS,
        ' not just in the control.
        If Gettoniera.AreaP.BonusToutAccumuloSec <= 0 Or Gettoniera.AreaP.BonusToutAccumuloSec > 60 Then
            Gettoniera.AreaP.BonusToutAccumuloSec = NUMERO_LIVELLI_BONUS
        End If
        NumericUpDownBonusTimeoutSec.Value = Gettoniera.AreaP.BonusToutAccumuloSec

        If IsBonusImplementatoDaQuestaGettoniera() Then
            CheckBoxEnBonus.Checked = Gettoniera.AreaP.EnTabellaBonus = 1
            CheckBoxEnBonus.Enabled = True
            PanelBonus.Enabled = CheckBoxEnBonus.Checked
            PanelBonus.Visible = True

        Else
            CheckBoxEnBonus.Checked = False
            CheckBoxEnBonus.Enabled = False
            PanelBonus.Visible = False
        End If

        ' Bonus row 0 is fixed at the accumulator amount for one credit. Rows 1 to 10 hold
        ' thresholds 0 to 9 and step by the accumulator value.
        objBonusImporto(0).Value = Gettoniera.AreaP.Accumulatore
        objBonusCrediti(0).Value = 1

        Dim nirb As Integer
        For nirb = 0 To 9
            objBonusImporto(nirb + 1).Increment = Gettoniera.AreaP.Accumulatore
            objBonusImporto(nirb + 1).Value = Gettoniera.AreaP.BonusImportoSoglia(nirb)
            objBonusCrediti(nirb + 1).Value = Gettoniera.AreaP.BonusNumeroCrediti(nirb)
        Next
        RicontrollaTabella(True)

        flagAbilitaValueChangedRigaBonus = True


        ' The range is set before any Value is assigned, so step values up to 50000 are accepted.
        numAccumulatoreStep.Minimum = 0
        numAccumulatoreStep.Maximum = 50000

        ' The credit step applies only when OpzioniDipswitch is 8. A stored step outside 1 to
        ' 50000 leaves the control unchanged, and any other option shows 0.
        If Gettoniera.AreaP.OpzioniDipswitch = 8 Then
            If Gettoniera.AreaP.StepCredito >= 1 And Gettoniera.AreaP.StepCredito <= 50000 Then
                numAccumulatoreStep.Value = Gettoniera.AreaP.StepCredito
            End If
            ControllaStepCredit()
        Else
            numAccumulatoreStep.Value = 0
        End If


        GroupBoxStatProgrammatore.Visible = prmConfig.flag_enable_super_user
        If prmConfig.flag_enable_super_user Then
            LabelStats_TimeStamp.Text = ConvertiFattimeToDate(Gettoniera.AreaP.Reset_stat_timestamp)
            LabelStats_Chi.Text = StringaAsciiDaBufferByte(Gettoniera.AreaP.Reset_stat_chi, 0, 16)
            LabelStats_NomeLocale.Text = StringaAsciiDaBufferByte(Gettoniera.AreaP.Nome_Locale, 0, 16)
        End If

        '*** OPZIONI_2
        If Gettoniera.ARM Then
            ' These are written only for ARM devices. rdoDelay0 is checked when the reply delay is
            ' enabled, while Form_LeggiVariabili reads rdoDelay1 for the opposite state.
            numInterbyte.Value = Gettoniera.AreaP.InterbyteTimeout
            rdoDelay0.Checked = Not Gettoniera.AreaP.DisableReplyDelay
        End If

        log.Msg("Form - Scrivi Variabili - Parametri    = Ok", True)

        log.Msg("Form - Scrivi Variabili - Ok", True)

        Return True

    End Function

    ''' <summary>
    ''' Writes the control values back into AreaP and returns True. There is no error handler, and
    ''' the display and bonus mappings must stay the inverse of Form_ScriviVariabili.
    ''' </summary>
    Private Function Form_LeggiVariabili() As Boolean

        log.Msg("Form - Leggi Variabili...", True)

        If True Then
            Dim CTRL_1 As CoinControl
            Dim i As Integer

            ' UBound gives the last index, so every coin's CoinControl is asked to read its own
            ' fields.
            For i = 0 To UBound(Gettoniera.AreaP.Monete)
                CTRL_1 = tlpMonete.GetControlFromPosition(0, i)
                CTRL_1.Leggi()
            Next
        End If

        log.Msg("Form - Leggi Variabili - Monete       = Ok", True)

        If True Then
            Dim rifs_a As Integer
            Dim ctrPulse As PulseIOControl
            For rifs_a = 0 To UBound(Gettoniera.AreaP.InOutPulse)
                ctrPulse = tblPulseIO.GetControlFromPosition(0, rifs_a)
            Next
        End If

        log.Msg("Form - Leggi Variabili - Uscite Pulse  = Ok", True)

        ' The CCTalk output masks come back as a whole from OutCCTalkControl1.
        Gettoniera.AreaP.OutMasks = OutCCTalkControl1.LeggiUscite()

        Gettoniera.AreaP.AttivaEventiErr = chkAttivaErrori.Checked
        Gettoniera.AreaP.EnCctAddressChange = IIf(chkAttivaHeaderAddressChange.Checked, 1, 0)
        Gettoniera.AreaP.Accumulatore = CInt(numAccumulatore.Value)
        Gettoniera.AreaP.AttivaOutsWarn = chkAttivaUscite.Checked

        Gettoniera.AreaP.Display = cbxDisplay.SelectedIndex
        ' Items are matched by their text, so these strings must equal the ones added in
        ' Form_ScriviVariabili. "TIME" maps to 4 in both list variants, and "CREDIT" maps to 1.
        Select Case cbxDisplayData.SelectedItem
            Case "VALUE"
                Gettoniera.AreaP.DisplayData = 2
            Case "TIME"
                Gettoniera.AreaP.DisplayData = 4
            Case "VALUE/TIME"
                Gettoniera.AreaP.DisplayData = 6
            Case "CREDIT"
                Gettoniera.AreaP.DisplayData = 1
            Case "LAST COIN VALUE"
                Gettoniera.AreaP.DisplayData = &H81
            Case "VALUE DOWN"
                Gettoniera.AreaP.DisplayData = &H82
            Case Else
                Gettoniera.AreaP.DisplayData = 0
        End Select
        ' For display type 1, the multiplier is saved as index + 1 and the decimals as the index.
        ' Any other type saves 0 for both.
        Gettoniera.AreaP.DisplayMoltipl = If(Gettoniera.AreaP.Display = 1, cbxMoltiplicatore.SelectedIndex + 1, 0)
        Gettoniera.AreaP.DisplayDecimali = If(Gettoniera.AreaP.Display = 1, cbxDecimali.SelectedIndex, 0)


        Gettoniera.AreaP.AbilitaForo = chkForo.Checked

        '*** OPZIONI_2
        Gettoniera.AreaP.InterbyteTimeout = numInterbyte.Value
        ' DisableReplyDelay is True only when rdoDelay1 is selected.
        Gettoniera.AreaP.DisableReplyDelay = rdoDelay1.Checked

        '*** REMAINING CREDIT ***
        If CheckBoxAzzeraCreditoResiduo.Checked Then
            Gettoniera.AreaP.AzzeraCreditoResiduoSec = NumericUpDownAzzeraCreditoResiduo.Value
        Else
            Gettoniera.AreaP.AzzeraCreditoResiduoSec = 0
        End If


        '*** OPZIONI_1_1

        Gettoniera.AreaP.StepCredito = 0
        ' StepCredito was zeroed just before this. The first checked option sets code 1, 2, 4, 8
        ' or &H10, or 0 if none is checked, and only option 8 also saves the credit step.
        If RadioButtonCfgSw_1.Checked Then
            Gettoniera.AreaP.OpzioniDipswitch = 1
        ElseIf RadioButtonCfgSw_2.Checked Then
            Gettoniera.AreaP.OpzioniDipswitch = 2
        ElseIf RadioButtonCfgSw_4.Checked Then
            Gettoniera.AreaP.OpzioniDipswitch = 4
        ElseIf RadioButtonCfgSw_8.Checked Then
            Gettoniera.AreaP.OpzioniDipswitch = 8
            Gettoniera.AreaP.StepCredito = numAccumulatoreStep.Value
        ElseIf RadioButtonCfgSw_10.Checked Then
            Gettoniera.AreaP.OpzioniDipswitch = &H10
        Else
            Gettoniera.AreaP.OpzioniDipswitch = 0
        End If

        '*** OPZIONI_2_1
        Gettoniera.AreaP.Opzioni2Dipswitch = 0
        ' The options are combined bit by bit: &H80, &H8, &H4, &H2 and &H1. For example, Cfg2Sw_80
        ' together with AutoProg3 and inverted switches gives &H85.
        If RadioButtonCfg2Sw_80.Checked Then
            Gettoniera.AreaP.Opzioni2Dipswitch = &H80
        End If
        If RadioButtonAutoProg4.Checked Then
            Gettoniera.AreaP.Opzioni2Dipswitch = Gettoniera.AreaP.Opzioni2Dipswitch Or &H8
        End If
        If RadioButtonAutoProg3.Checked Then
            Gettoniera.AreaP.Opzioni2Dipswitch = Gettoniera.AreaP.Opzioni2Dipswitch Or &H4
        End If
        If RadioButtonAutoProg2.Checked Then
            Gettoniera.AreaP.Opzioni2Dipswitch = Gettoniera.AreaP.Opzioni2Dipswitch Or &H2
        End If
        If CheckBoxSwitchInvertiti.Checked Then
            Gettoniera.AreaP.Opzioni2Dipswitch = Gettoniera.AreaP.Opzioni2Dipswitch Or &H1
        End If
        ' The three low-power timeouts are copied straight from their controls.
        Gettoniera.AreaP.LP_goto_risparmio_energetico_timeout_sec = NumericUpDownLowPowerTout1.Value
        Gettoniera.AreaP.LP_forza_spegnimento_lp_min = NumericUpDownLowPowerTout2.Value
        Gettoniera.AreaP.LP_calcino_durata_partita_sec = NumericUpDownLowPowerTout3.Value


        '*** OPZIONI_3 ***

        Gettoniera.AreaP.DisableAutoprogrammazione = If(RadioButtonAutoProg0.Checked, 1, 0)

        '*** sezione bonus
        Gettoniera.AreaP.BonusToutAccumuloSec = NumericUpDownBonusTimeoutSec.Value
        ' EnTabellaBonus is stored as 1 or 0. DisableAutoprogrammazione, just above, is 1 only
        ' when RadioButtonAutoProg0 is selected.
        Gettoniera.AreaP.EnTabellaBonus = If(CheckBoxEnBonus.Checked, 1, 0)

        ' Once one level fails, every later level is zeroed. For example, if levels 0 and 1 are
        ' valid and level 2 is unchecked, levels 2 to 9 are all saved as 0. With the bonus table
        ' disabled, all ten are 0.
        Dim flagLivello_bloccato As Boolean = False
        Dim colonna As Integer
        For colonna = 0 To 9
            ' Level colonna uses the controls at index colonna + 1, because index 0 is the fixed
            ' base row.
            If objBonusEnable(colonna + 1).Checked And CheckBoxEnBonus.Checked And IsLivelloValido(colonna) And Not flagLivello_bloccato Then
                Gettoniera.AreaP.BonusImportoSoglia(colonna) = objBonusImporto(colonna + 1).Value
                Gettoniera.AreaP.BonusNumeroCrediti(colonna) = objBonusCrediti(colonna + 1).Value
            Else
                flagLivello_bloccato = True
                Gettoniera.AreaP.BonusImportoSoglia(colonna) = 0
                Gettoniera.AreaP.BonusNumeroCrediti(colonna) = 0
            End If
        Next


        log.Msg("Form - Leggi Variabili - Ok", True)

        Return True

    End Function

End Class
