' Declares the per-channel and per-procedure data the form keeps, plus its action and state
' enumerations, and builds and drives the bonus table. Init_Oggetti_Bonus creates a row of amount,
' credit and enable controls for each bonus level, and only then sets flagBonusOk, which
' Aggiorna_Bonus waits for. Changes to numAccumulatore flow through Aggiorna_Bonus into row 0 and
' into the step size of the other rows. While rows are changed from code,
' flagAbilitaValueChangedRigaBonus is cleared so that the enable-checkbox handler ignores those
' events. The write buffers in tInfoProcedura are filled through prepara_dato_da_scrivere, after
' clear_var_leggi_scrivi has allocated them.
Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    Public Structure tInfoCanale
        Dim minrange() As Byte
        Dim maxrange() As Byte
        Dim stato_canale As CDbGettoniera.tStatoCanale
        Dim valore As Integer
        Dim valuta As String

        ''' <summary>
        ''' Resets the state and value, then reallocates both range arrays as NUMERO_PARAMETRI
        ''' zeroed bytes, so the old arrays are replaced rather than cleared in place.
        ''' </summary>
        Sub ClearCanale()
            stato_canale.clear_stato()
            valore = 0
            valuta = ""
            maxrange = Nothing
            minrange = Nothing
            ReDim maxrange(NUMERO_PARAMETRI - 1)
            ReDim minrange(NUMERO_PARAMETRI - 1)
        End Sub

        ''' <summary>
        ''' Accepts a range only when the channel is programmed and both arrays hold exactly
        ''' NUMERO_PARAMETRI bytes. It also needs no minimum above its maximum and at least one
        ''' minimum below its maximum; any exception yields False.
        ''' </summary>
        Function IsRangeParametriValidi() As Boolean
            Try
                If stato_canale.is_canale_non_programmato() Then
                    Return False 'non testo range su canali non programmati
                End If

                If IsEmpty(minrange) Or IsEmpty(maxrange) Then
                    Return False
                End If

                If minrange.Count <> NUMERO_PARAMETRI Or maxrange.Count <> NUMERO_PARAMETRI Then
                    Return False
                End If

                ' isEgual stays True only if every pair matches: min {4,7} with max {4,7} is
                ' rejected, while min {4,7} with max {4,9} passes. A single minimum above its
                ' maximum, such as 9 against 7, stops the scan and rejects.
                Dim isEgual As Boolean = True
                Dim isMaxLessThanMin As Boolean = False
                For indice = 0 To NUMERO_PARAMETRI - 1
                    If minrange(indice) <> maxrange(indice) Then
                        isEgual = False
                    End If
                    If minrange(indice) > maxrange(indice) Then
                        isMaxLessThanMin = True
                        Exit For
                    End If
                Next
                If isEgual Or isMaxLessThanMin Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                'ignoro errore
            End Try
            Return False
        End Function
    End Structure

    Private Structure tInfoProcedura
        Dim risultato As CODICI_RESULT_COLLAUDO
        Dim sTestoMsgBox As String 'testo da mostrare in messagebox errore
        Dim info_lette As CMyCCTalk.tInfoDispositivo
        Dim sScheda As String
        Dim sw2 As Byte

        Dim out_0_6 As Integer()
        Dim dati_cfg_io As CDbGettoniera.tIOConfigData()

        Dim sorter_path As Byte()

        Dim accumulatore As Integer
        Dim delta_hsel() As Integer
        Dim delta_hsel_neg(,) As Integer
        Dim delta_hsel_pos(,) As Integer

        Dim canali() As tInfoCanale
        Dim tipo_algoritmo As CGettoniera.TIPI_DI_ALGORITMO_FG

        Dim offset_calib() As Integer
        Dim stato_calib As CGettoniera.STATO_CALIB_OFFSET

        Dim indirizzo_iniziale As Integer
        Dim area_param() As Byte
        Dim flag_valid() As Boolean
        Dim indice_ultimo As Integer

        Dim flagSelezionaCanali() As Boolean

        Dim fileNameU19 As String
        Dim fileNameU20 As String
        Dim fileNameU20Hex As String

        Dim flagTrovatoInMonitor As Boolean
        Dim flagShowComStatus As Boolean

        Dim flagEsistonoFileBackup As Boolean
        Dim flagDevoCreareFileBackup As Boolean

        ''' <summary>
        ''' Stores one byte and marks it as set, and indice_ultimo keeps the highest index written,
        ''' so writing 5 then 3 leaves it at 5. The arrays must already exist from
        ''' clear_var_leggi_scrivi, and indice must be 0 to 1023.
        ''' </summary>
        Sub prepara_dato_da_scrivere(ByVal indice As Integer, ByVal valore As Byte)
            area_param(indice) = valore
            flag_valid(indice) = True
            'consideriamo l'ultimo dato modificato, sia da 0 a ultimo sia da ultimo a 0
            'visto che le scritture vanno eseguite in end2start
            indice_ultimo = Math.Max(indice, indice_ultimo)
        End Sub

        ''' <summary>
        ''' Allocates 1024 fresh bytes and flags, all zero and False, and sets indice_ultimo to -1
        ''' so the first prepara_dato_da_scrivere call always raises it.
        ''' </summary>
        Sub clear_var_leggi_scrivi()
            area_param = Nothing
            flag_valid = Nothing
            ReDim area_param(1023)
            ReDim flag_valid(1023)
            indice_ultimo = -1
        End Sub
    End Structure

    Private Enum AZIONI
        NON_FARE_NULLA
        LEGGI_DA_DISPOSITIVO
        SCRIVI_SU_DISPOSITIVO
        SALVA_FILE
        LEGGI_FILE
        PROGRAMMAZIONE_MONETE
        CANCELLA
        UPGRADE_FW
        UPGRADE_SEPARAT
        TEST_MONETE
        TEST_HARDWARE
        AGGIORNA_GETTONIERA
        RESET_STATISTICHE
        CERCA_GETTONIERA
        BACKUP_LEGGI_FILE
        RESTORE_FACTORY_DATA
        DISPLAY_SELECT
        ''' <summary>
        ''' These two members are aliases holding the same values as UPGRADE_FW and UPGRADE_SEPARAT,
        ''' so either name matches the same action in any comparison.
        ''' </summary>
        AGGIORNAMENTO_FW = UPGRADE_FW
        UPGRATE_SORTER = UPGRADE_SEPARAT
    End Enum


    Private Enum STATI_AUTOMA
        IDLE
        START
        INIT_CCTALK
        LEGGI_DA_DISPOSITIVO
        LEGGI_NON_MODIFICABILI
        SCRIVI_SU_DISPOSTIVO
        RESTORE_FACTORY_DATA

        SALVA_FILE
        APRI_FILE
        LEGGI_FILE_BACKUP

        PROGRAM_MONETE
        CANCELLA

        UPGRADE_FW
        UPGRADE_SEPARAT

        TEST_MONETE
        TEST_HW

        RESET_STATISTICHE

        DISPLAY_SELECTING

        FINE_OK
        FINE_ERRORE
        TORNA_IDLE
    End Enum

    'Gestione BONUS

    Private Sub AbilitazioneLivelloBonusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next

        ' Ignores the events raised while Aggiorna_Bonus sets rows from code.
        If Not flagAbilitaValueChangedRigaBonus Then Exit Sub

        Dim obj As CheckBox = CType(sender, CheckBox)
        Dim indice As Integer

        ' Finds the level by rebuilding each checkbox name set in Init_Oggetti_Bonus. Only levels
        ' 1 to NUMERO_LIVELLI_BONUS are searched, so the row 0 checkbox never triggers a check.
        For indice = 1 To NUMERO_LIVELLI_BONUS
            Dim nome_controllo As String = String.Format("CHECKBOX_BONUS_EN_LIV_{0}", indice)
            If nome_controllo = obj.Name Then
                Bonus_ControllaLivello(indice) 'indice riga modificato
                Exit For
            End If
        Next
    End Sub

    Private Sub Aggiorna_Bonus()
        On Error Resume Next

        ' Does nothing until Init_Oggetti_Bonus has built the row controls.
        If Not flagBonusOk Then Exit Sub

        ' Cleared for the whole update so the enable-checkbox handler ignores the changes below.
        ' It is restored at the end, which is still reached after a failing statement because of
        ' On Error Resume Next.
        flagAbilitaValueChangedRigaBonus = False

        ' Row 0 follows the accumulator with a fixed credit of 1 and an enable box that can't be
        ' clicked. The rest of the update runs only when the accumulator actually differs from row
        ' 0.
        If (objBonusImporto(0).Value <> numAccumulatore.Value) Then
            objBonusImporto(0).Value = numAccumulatore.Value
            objBonusCrediti(0).Value = 1
            objBonusEnable(0).Enabled = False

            RicontrollaTabella(True)

            'ridefinisco gli incrementi sul range abilitato
            For col As Integer = 0 To 9
                objBonusImporto(col + 1).Increment = numAccumulatore.Value
            Next
        End If

        flagAbilitaValueChangedRigaBonus = True
    End Sub

    Private Sub Init_Oggetti_Bonus()
        On Error Resume Next

        PanelTabBonus.Controls.Clear()

        ' Builds NUMERO_LIVELLI_BONUS + 1 rows, index 0 included; with 10 levels, row 3 sits at
        ' 25*3+10 = 85 pixels from the top.
        For indice = 0 To NUMERO_LIVELLI_BONUS
            Dim yPos As Integer = (25 * indice) + NUMERO_LIVELLI_BONUS

            'creo label : è la label con l'indice di colonna
            Dim objLabel As New Label
            PanelTabBonus.Controls.Add(objLabel)
            With objLabel
                .Name = "LABEL_BONUS_LIV_" & indice
                .Font = New System.Drawing.Font(LabelEsempio.Font.Name, LabelEsempio.Font.Size, LabelEsempio.Font.Style, LabelEsempio.Font.Unit)
                .Text = indice & ") "
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = 40
                .Height = 20
                .Top = yPos
                .Left = NUMERO_LIVELLI_BONUS
                .ForeColor = Color.Black
                ' Row 0 shows no label or enable box, only its amount and credit fields, which
                ' Aggiorna_Bonus fills from the accumulator.
                .Visible = indice > 0
            End With

            objBonusImporto(indice) = New NumericUpDown
            PanelTabBonus.Controls.Add(objBonusImporto(indice))
            With objBonusImporto(indice)
                .Name = String.Format("NUMERIC_VALUE_SOGLIA_LIV_{0}", indice)
                .Font = New System.Drawing.Font(LabelEsempio.Font.Name, LabelEsempio.Font.Size, LabelEsempio.Font.Style, LabelEsempio.Font.Unit)
                .ForeColor = Color.Black
                .ForeColor = Color.Black
                .TextAlign = HorizontalAlignment.Center
                .Width = 80
                .Height = 20
                .Top = yPos
                .Left = objLabel.Left + objLabel.Width + NUMERO_LIVELLI_BONUS
                ' Only row 1 starts editable; every other row's fields, row 0 included, begin
                ' disabled.
                .Enabled = (indice = 1)
                .Maximum = 10000000
                .Minimum = 0
                AddHandler .ValueChanged, AddressOf ImportoLivelloBonusChanged
            End With

            objBonusCrediti(indice) = New NumericUpDown
            PanelTabBonus.Controls.Add(objBonusCrediti(indice))
            With objBonusCrediti(indice)
                .Name = String.Format("NUMERIC_VALUE_CREDITI_LIV_{0}", indice)
                .Font = New System.Drawing.Font(LabelEsempio.Font.Name, LabelEsempio.Font.Size, LabelEsempio.Font.Style, LabelEsempio.Font.Unit)
                .ForeColor = Color.Black
                .ForeColor = Color.Black
                .TextAlign = HorizontalAlignment.Center
                .Width = 80
                .Height = 20
                .Top = yPos
                .Left = objBonusImporto(indice).Left + objBonusImporto(indice).Width + NUMERO_LIVELLI_BONUS
                .Enabled = indice = 1
                ' Credits are capped at 65535, the largest 16-bit unsigned value.
                .Maximum = 65535
                .Minimum = 0
                AddHandler .ValueChanged, AddressOf CreditiLivelloBonusChanged
            End With


            objBonusEnable(indice) = New CheckBox
            PanelTabBonus.Controls.Add(objBonusEnable(indice))
            With objBonusEnable(indice)
                ' AbilitazioneLivelloBonusChanged finds the level by this exact name, so both
                ' format strings must stay in step.
                .Name = String.Format("CHECKBOX_BONUS_EN_LIV_{0}", indice)
                .Font = New System.Drawing.Font(LabelEsempio.Font.Name, LabelEsempio.Font.Size, LabelEsempio.Font.Style, LabelEsempio.Font.Unit)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
                .Width = 40
                .Height = 20
                .Top = yPos
                .Left = objBonusCrediti(indice).Left + objBonusCrediti(indice).Width + 40
                .ForeColor = Color.Black
                .Visible = indice > 0
                ' Every enable box starts disabled, whatever the row.
                .Enabled = False

                AddHandler .CheckedChanged, AddressOf AbilitazioneLivelloBonusChanged
            End With
        Next
        ' Set last, so Aggiorna_Bonus, triggered by numAccumulatore, only ever works on rows that
        ' have been built.
        flagBonusOk = True
    End Sub

    Private Sub numAccumulatore_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numAccumulatore.ValueChanged

        Aggiorna_Bonus()
    End Sub


    Private Sub CheckBoxEnBonus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnBonus.CheckedChanged
        If CheckBoxEnBonus.Checked Then
            If IsBonusCompatibileConConfigurazioneUscite() Then
                PanelBonus.Enabled = True
            Else
                PanelBonus.Enabled = False
                ' Unchecking here raises this handler again, which takes the Else branch and
                ' disables the panel a second time.
                Messaggio = Traduci(FRASI.BONUS_NON_COMPATIBILE_USCITE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                MostraMessageBox_Warning(Messaggio, "")
                CheckBoxEnBonus.Checked = False
            End If
        Else
            PanelBonus.Enabled = False
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The credit-by-switch group is editable only while configuration option 8 is selected. If
        ' ControllaStepCredit throws, the error is swallowed and the group keeps its previous
        ' enabled state.
        Try
            If RadioButtonCfgSw_8.Checked Then
                ControllaStepCredit()
                GroupBoxCreditBySw1.Enabled = True
            Else
                GroupBoxCreditBySw1.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RadioButtonCfgSw_8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCfgSw_8.CheckedChanged
        ' Applies the same rule as the tab change, so the group follows both the radio button and
        ' tab switches.
        Try
            If RadioButtonCfgSw_8.Checked Then
                ControllaStepCredit()
                GroupBoxCreditBySw1.Enabled = True
            Else
                GroupBoxCreditBySw1.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ControllaImpostazioneSwitches()
        Return
    End Sub

    Private Sub CheckBoxSwitchInvertiti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSwitchInvertiti.CheckedChanged
        If CheckBoxSwitchInvertiti.Checked Then
            CheckBoxSwitchInvertiti.ForeColor = Color.Blue
        Else
            CheckBoxSwitchInvertiti.ForeColor = Color.Black
        End If
        ControllaImpostazioneSwitches()
    End Sub

    Private Sub LanguagesControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguagesControl1.Load

    End Sub

    Private Sub StatusStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

End Class

Public Structure DisplayData
    Public Property Nome As String
    Public Property Valore As Integer
End Structure
