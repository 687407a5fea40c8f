' Handles the main form's menus, buttons and timer, and searches the ccTalk bus for a coin
' mechanism. Most buttons only store a request in azione_richiesta and raise flag_req_start;
' AutomaMain, which Timer1_Tick calls on every tick, carries the request out. CercaSulBus polls
' the bus, keeps the first identified device in Me.Gettoniera and compares it with the one already
' loaded. Form_Traduci relabels the form in the language held in lingua_impostata and saves that
' choice to My.Settings. Load builds the IO configuration list, the offsets table and writeCoins
' before it starts the timer.
Imports System.Xml.XPath

Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    'cerca un device su BUS
    Private Function CercaSulBus(ByRef objBusCCTalk As CMyCCTalk) As Boolean

        'message(0)
        Dim poll_reply As Byte()

        'message_lenght -> number of replies
        Dim chk_replies As Integer

        'timeout  (1000ms to deselect)
        Dim timeout As Integer
        ' Receives the communication result from the address poll; only the call's Boolean return
        ' is checked here.
        Dim ris As CMyCCTalk.RISULTATO_COMUNICAZIONE

        chk_replies = 1
        timeout = 1000

        ' Address poll is sent to address 0, the ccTalk broadcast address, so each device on the
        ' bus answers with its own address.
        objBusCCTalk.destination_address = 0

        'address poll
        If objBusCCTalk.Tx_AddressPoll_Con_Risposte_Multiple(poll_reply, ris, chk_replies, timeout) = False Then
            ' This failure path and the one at the end set the same Errore 8 and return False, so
            ' a caller cannot tell a failed poll from a bus with no identifiable device.
            log.Err("Cerca sul BUS; Errore Address Poll")
            Errore = 8
            Return False
        End If

        ' Count is the number of reply bytes, one address per device that answered.
        log.Msg("Cerca sul BUS - numero device =" & poll_reply.Count, True)

        ' Runs on the whole reply list before any device is queried, so a single reply of 53
        ' throws even when other devices answered.
        If poll_reply.Any(Function(b As Byte) b = 53) Then
            '053 = 035 - IN MONITOR
            log.Err("Cerca sul BUS; Dispositivo in monitor")
            Throw New Eccezione(7)
        End If

        ' Devices are tried in reply order; every branch below returns or throws, so the first
        ' identified device decides the result and later ones are never read.
        For i As Int32 = 0 To UBound(poll_reply)
            ' The address is changed before each LeggiInfo, so each device's info is read after
            ' its own address is selected.
            objBusCCTalk.destination_address = poll_reply(i)

            Dim g As Gettoniera
            g = New Gettoniera(objGetto.objCCTalk)
            g.LeggiInfo()

            ' Unidentified devices are skipped; if every reply is unidentified the loop ends and
            ' the poll error path below runs.
            If g.Prodotto = Prodotto.NonIdentificato Then Continue For

            'se il prodotto non è stato identificato continuo col prossimo device sul bus
            If Me.Gettoniera Is Nothing Or azione_richiesta = AZIONI.LEGGI_DA_DISPOSITIVO Then
                'è la prima volta che leggo 
                log.Msg("Cerca sul BUS= Ok; Nuova Lettura", True)
                ' On the first read, or on an explicit read request, the new device replaces the
                ' stored one whatever its serial.
                Me.Gettoniera = g
                Return True
            End If

            ' Or does not short-circuit, so all three comparisons run and DIPSwitches(1) must
            ' exist on both objects. On a mismatch the stored device is cleared and the info panel
            ' is redrawn before the exception carries the translated "read data first" warning.
            If g.Prodotto <> Me.Gettoniera.Prodotto Or g.Tipo <> Me.Gettoniera.Tipo Or g.DIPSwitches(1) <> Me.Gettoniera.DIPSwitches(1) Then
                log.Err("Cerca sul BUS; Prodotto o Configurazione diversa")
                Me.Gettoniera = Nothing
                Call Form_ScriviInfo()
                Throw New Eccezione(12, Traduci(FRASI.AVVISO_READ_DATA_FIRST, OPZIONI_TRADUCI_FRASE.AS_IT_IS))
            End If

            ' Same product and configuration but a different serial: the loaded parameter area is
            ' carried over to the new device, and Letta is set to False so it counts as not yet
            ' read.
            If g.Seriale <> Me.Gettoniera.Seriale Then
                'è cambiata la gtt.
                g.AreaP = Me.Gettoniera.AreaP
                Me.Gettoniera = g
                Me.Gettoniera.Letta = False
                Return True
            Else
                ' Same serial: the stored object re-reads its info and keeps its own AreaP and
                ' Letta state.
                Me.Gettoniera.LeggiInfo()
                log.Msg("Cerca sul BUS= Ok; Stessa Gettoniera", True)

                Return True
            End If
        Next

        ' Reached when the reply list is empty or no reply could be identified.
        log.Err("Cerca sul BUS; Errore Address Poll")
        Errore = 8
        Return False

    End Function

    '--------------------------------------------------------------------------------
    '  traduzione maschera
    '--------------------------------------------------------------------------------


#Region "NOMI NAS"
    ''' <summary>
    ''' Builds a control name from channel and parameter; channel 3, parameter 2 gives
    ''' "TEXT_CH3_PRM2_MIN". The result must match the name of an existing control.
    ''' </summary>
    Private Function Nome_TextBox_Min_Param_Ch(iCh As Int32, iParam As Int32) As String
        Return "TEXT_CH" & iCh & "_PRM" & iParam & "_MIN"
    End Function

    Private Function Nome_TextBox_Max_Param_Ch(iCh As Int32, iParam As Int32) As String
        Return "TEXT_CH" & iCh & "_PRM" & iParam & "_MAX"
    End Function

    ''' <summary>
    ''' Channel 5 gives "LABEL_COIN_ID_CH5".
    ''' </summary>
    Private Function Nome_Label_CoinId(iCh As Int32) As String
        Return "LABEL_COIN_ID_CH" & iCh
    End Function

#End Region

    ''' <summary>
    ''' With On Error Resume Next, a failure in any step is skipped and the rest still run,
    ''' including re-enabling the buttons at the end.
    ''' </summary>
    Private Sub CambiaLingua()
        '
        ' la funzione cambia la lingua selezionata sulla fase forma parametri
        '
        On Error Resume Next
        Dim ris As DialogResult
        Dim l As LINGUE

        ' l starts as the current language; nothing changes unless the dialog returns OK and l
        ' then differs from the stored language.
        l = prmConfig.language

        ris = FormLingua.ApriForm(l)

        If ris <> DialogResult.OK Then
            Exit Sub
        End If

        If prmConfig.language = l Then
            Exit Sub
        End If

        ' Buttons are disabled and the busy message is shown, and DoEvents lets the form repaint
        ' before the full relabel runs.
        DisabilitaBottoniPerUtente()
        Me.SetMsgInCorso()
        Application.DoEvents()

        ' Both fields are updated, because Form_Traduci reads lingua_impostata and not
        ' prmConfig.language.
        prmConfig.language = l
        lingua_impostata = l

        Form_Traduci()

        Me.SetMsgVuoto()
        AbilitaBottoniPerUtente(True)

    End Sub

    Private Sub Form_Traduci()

        '
        ' traduce la maschera con la lingua settata
        '
        Try

            Dim txt As String
            ' Title is the application name plus " v." and the version; with the super user flag,
            ' " [SUPER USER]" is appended.
            txt = Traduci(FRASI.NOME_APPLICAZIONE)
            txt = txt & " v." & VERSIONE_SW

            If prmConfig.flag_enable_super_user Then txt = txt & " [SUPER USER]"

            Me.Text = txt

            Try
                ' The image is cleared first, so a language with no case below shows no icon; the
                ' inner Try keeps a resource failure from stopping the translation.
                LinguaToolStripMenuItem.Image = Nothing
                Select Case lingua_impostata
                    Case LINGUE.ENG
                        LinguaToolStripMenuItem.Image = My.Resources.inglese
                    Case LINGUE.ITA
                        LinguaToolStripMenuItem.Image = My.Resources.italiano
                    Case LINGUE.POL
                        LinguaToolStripMenuItem.Image = My.Resources.Poland
                End Select
            Catch ex As Exception
            End Try

            ' Any language other than ITA or POL is saved as "ENG".
            Select Case lingua_impostata
                Case LINGUE.ITA
                    My.Settings.Lingua = "ITA"
                    My.Settings.Save()
                Case LINGUE.POL
                    My.Settings.Lingua = "POL"
                    My.Settings.Save()
                Case Else
                    My.Settings.Lingua = "ENG"
                    My.Settings.Save()
            End Select

            'tabInfo
            tabInfo.Text = Traduci(FRASI.TAB_INFO)

            'tab 1
            tabCanali.Text = Traduci(FRASI.TAB_CANALI)
            'tab 2
            tabIOPulse.Text = Traduci(FRASI.TAB_CONFIGURAZIONE)

            ' The remaining tabs are only relabelled when the control holds more than three pages.
            If TabControl1.TabPages.Count > 3 Then
                tabParametri.Text = Traduci(FRASI.TAB_PARAMETRI)
                tabTolleranze.Text = Traduci(FRASI.TAB_HL_SEL)
                TabPageOther.Text = Traduci(FRASI.TAB_OTHER_SETTINGS)
                tabCCTalk.Text = Traduci(FRASI.TAB_CONFIG_CCTALK)
                tabStatistiche.Text = Traduci(FRASI.TAB_STATS)

            End If

            lblAbilita.Text = Utility.Label("abilitazione")
            lblCanale.Text = Utility.Label("canale")
            lblValore.Text = Utility.Label("valore")
            lblValuta.Text = Utility.Label("valuta")
            lblSeparatore.Text = Utility.Label("separatore")
            lblEscludi.Text = Utility.Label("escludi")
            lblCCTalkID.Text = Utility.Label("id_moneta")
            lblProgrammata.Text = Utility.Label("programmata")
            grpVersioniIO.Text = Utility.Label("versione")
            lblAccumulatore.Text = Utility.Label("accumulatore")
            chkAttivaUscite.Text = Utility.Label("att_uscite")
            chkAttivaErrori.Text = Utility.Label("att_errori")

            chkForo.Text = Utility.Label("att_foro")

            ' Expects a PulseIOControl in column 0 of each of rows 0 to 7; any other control makes
            ' DirectCast throw, and the outer Catch then skips every label after this point.
            For i As Int32 = 0 To 7
                Dim c As PulseIOControl
                c = DirectCast(tblPulseIO.GetControlFromPosition(0, i), PulseIOControl)
                c.Traduci()
            Next

            ImpostazioniToolStripMenuItem.Text = Traduci(FRASI.IMPOSTAZIONI, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
            EsciToolStripMenuItem.Text = Traduci(FRASI.ESCI, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
            mnuStrumenti.Text = Traduci(FRASI.STRUMENTI, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
            RipristinoParamteriDiFabbricaToolStripMenuItem.Text = Traduci(FRASI.RIPRISTINO, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
            btn_upgradeSorter.Text = Utility.Label("upgrade_sorter")

            LicenzaToolStripMenuItem.Text = Utility.Label("licenza")
            ImportaLicenzaToolStripMenuItem.Text = Utility.Label("lic_importa")
            GeneraFileToolStripMenuItem.Text = Utility.Label("lic_genera")

            ButtonOpenFile.Text = Traduci(FRASI.BUTTON_OPEN_FILE)
            ButtonSalvaFile.Text = Traduci(FRASI.BUTTON_SAVE_FILE)
            ButtonScriviSuDevice.Text = Traduci(FRASI.BUTTON_SCRIVI_SU_GETTO)
            ButtonLeggiDaDevice.Text = Traduci(FRASI.BUTTON_LEGGI_DA_GETTO)
            ButtonProgramMonete.Text = Traduci(FRASI.BUTTON_PROGRAMMAZIONE_MONETE)
            ButtonAggiornaFw.Text = Traduci(FRASI.BUTTON_UPGRADE_FW)
            ButtonTestHw.Text = Traduci(FRASI.BUTTON_TEST_HW)
            ButtonTestMonete.Text = Traduci(FRASI.BUTTON_TEST_MONETE)
            ButtonCercaGetto.Text = Traduci(FRASI.BUTTON_FIND_GETTO)
            ButtonEsci.Text = Traduci(FRASI.ESCI)
            ButtonBackup.Text = Traduci(FRASI.BUTTON_OPEN_FILE_BACKUP)
            btnModalita.Text = Traduci(FRASI.BUTTON_CAMBIA_MODALITA)

            grpCalibrazione.Text = Traduci(FRASI.TITOLO_STATO_CALIBRAZIONE)

            GroupBoxHSelCh1.Text = Traduci(FRASI.ALTA_SELETTIVITA) & " " & Traduci(FRASI.MEMORY_POSITION) & " 1"
            GroupBoxHSelCh2.Text = Traduci(FRASI.ALTA_SELETTIVITA) & " " & Traduci(FRASI.MEMORY_POSITION) & " 2"
            GroupBoxHSelCh3.Text = Traduci(FRASI.ALTA_SELETTIVITA) & " " & Traduci(FRASI.MEMORY_POSITION) & " 3"
            GroupBoxHSel.Text = Traduci(FRASI.ALTA_SEL_ALTRI_CANALI)


            lblEquip.Text = Traduci(FRASI.LBL_EQUIPMENT)
            lblManufacturer.Text = Traduci(FRASI.LBL_MANUFACTURER)
            lblProduct.Text = Traduci(FRASI.LBL_PRODUCT_CODE)
            lblSerial.Text = Traduci(FRASI.LBL_SERIAL_NUMBER)
            lblSoftware.Text = Traduci(FRASI.LBL_FIRMWARE_VERSIONE)

            lblAddress.Text = Traduci(FRASI.LBL_ADDRESS_CCTALK)
            lblMaster.Text = Traduci(FRASI.LBL_MASTER)
            lblModalita.Text = Traduci(FRASI.LBL_MODALITY)
            grpDisplay.Text = Traduci(FRASI.GRP_DISPLAY)

            LabelStatInsertedCoins.Text = Traduci(FRASI.INSERTED_COINS, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            LabelStatTot.Text = Traduci(FRASI.TOT_AMOUNT, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            LabelStatPartial.Text = Traduci(FRASI.PARTIAL_AMOUNT, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            LabelStatCounter.Text = Traduci(FRASI.COUNTER, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            LabelStatCounterPartial.Text = Traduci(FRASI.PARTIAL_COUNTER, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)

            Try
                ' i = 1 labels Label5 as channel 1, up to i = 11 for Label15; Label16 gets "12+".
                ' A missing label throws inside this inner Try and stops only the remaining
                ' channel labels.
                For i As Integer = 1 To 11
                    tblStats.Controls(String.Format("Label{0}", 4 + i)).Text = String.Format("{0} {1}", Traduci(FRASI.CHANNEL, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO), i)
                Next
                tblStats.Controls(String.Format("Label{0}", 16)).Text = String.Format("{0} 12+", Traduci(FRASI.CHANNEL, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO))
            Catch ex As Exception
            End Try


            Traduci_Other_Settings()

            CheckBoxEnBonus.Text = Traduci(FRASI.BONUS_ENABLE)
            GroupBoxBonus.Text = Traduci(FRASI.BONUS_TABLE)
            GroupBoxBonusImpostazioni.Text = Traduci(FRASI.BONUS_SETTINGS)
            LabelBonusTimeout.Text = Traduci(FRASI.BONUS_TOUT)
            LabelBonusHeaderSoglia.Text = Traduci(FRASI.BONUS_SOGLIA)
            LabelBonusHeaderCrediti.Text = Traduci(FRASI.BONUS_NUM_CREDITI)
            LabelBonusHeaderEnable.Text = Traduci(FRASI.BONUS_ENABLE_LIVELLO)

        Catch ex As Exception
            ' Any failure is only logged, and the controls after the failing line keep their
            ' previous text.
            log.Ex("TraduciForm", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored, so the timer is always re-armed below and the main loop keeps running.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next

        ' The timer is stopped while AutomaMain runs, so a new tick cannot enter it a second time,
        ' and it is restarted only when the call returns.
        Timer1.Enabled = False

        'automa principale
        Call AutomaMain()

        ' The COM label is refreshed only when objCronoRefresh has expired: blue when the port is
        ' open, gray when closed, and empty when the port number is 0 or less or display is off.
        If objCronoRefresh.TimeoutExpired Then
            If info_procedura.flagShowComStatus Then
                If prmConfig.port_number > 0 Then
                    Dim msg As String
                    msg = "COM" & prmConfig.port_number
                    If objGetto.objSerialPort.IsOpen Then
                        ToolStripStatusCom.ForeColor = Color.Blue
                    Else
                        ToolStripStatusCom.ForeColor = Color.Gray
                    End If
                    ToolStripStatusCom.Text = msg
                Else
                    ToolStripStatusCom.Text = ""
                End If
            Else
                ToolStripStatusCom.Text = ""
            End If
        End If

        ' After the first tick the interval drops from the 100 ms set in Load to 1 ms, making the
        ' timer a near-continuous polling loop.
        Timer1.Interval = 1
        Timer1.Enabled = True

    End Sub

#Region "MENU"

#Region "FILE"
    Private Sub EsciToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EsciToolStripMenuItem.Click
        Call TerminaProgramma()
    End Sub
#End Region

    ''' <summary>
    ''' With On Error Resume Next, a failing step is skipped and the following ones still run, so
    ''' the timer is still started.
    ''' </summary>
    Private Sub FormGettoMod_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim doc As XDocument
        Dim lista_IOConfig As List(Of IOConfig)
        ' Each <config> element anywhere in the embedded XML becomes one IOConfig; the list is
        ' bound to the combo and shown by its ID.
        doc = XDocument.Parse(My.Resources.io_config)

        lista_IOConfig = New List(Of IOConfig)
        For Each items In doc.Descendants("config")
            lista_IOConfig.Add(New IOConfig(items))
        Next

        cbxVersioniIO.DisplayMember = "ID"
        cbxVersioniIO.DataSource = lista_IOConfig

        ' Adds 13 rows, numbered 1 to 13 in the label column, each with a read-only value box.
        For i As Integer = 0 To 12
            Dim lbl As New Label() With {.TextAlign = ContentAlignment.MiddleRight, .Text = i + 1}
            Dim txt As New TextBox() With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Center, .Width = 50}
            tlpOffsets.Controls.Add(lbl, 0, i)
            tlpOffsets.Controls.Add(txt, 1, i)
        Next

        ' Sixteen entries, indexes 0 to 15, all start True; this array is handed to the write
        ' dialog.
        ReDim writeCoins(15)
        For i As Integer = 0 To 15
            writeCoins(i) = True
        Next

        LabelEsempio.Visible = False
        LabelEsempio2.Visible = False

        Call Init_Tabella_Hsel()

        Call Init_Oggetti_Bonus()

        TabControl1.SelectedIndex = 0

        Call Form_Traduci()

        ButtonAggiornaFw.Visible = prmConfig.flag_enable_upgrade_fw


        GroupBoxHSelCh1.Enabled = False
        GroupBoxHSelCh2.Enabled = False
        GroupBoxHSelCh3.Enabled = False
        GroupBoxHSel.Enabled = False

        PictureBox1.Visible = False

        'Pulsanti
        If prmConfig.flag_enable_auto_start = False Then
            Call AbilitaBottoniPerUtente(True)
        Else
            Call AbilitaBottoniPerUtente(False)
        End If


        ' The timer starts last, so AutomaMain only runs once the controls above are set up.
        Timer1.Interval = 100
        Timer1.Enabled = True

    End Sub

#Region "BOTTONI"

    ''' <summary>
    ''' Each button only records its action and raises the start flag; both happen on the UI thread,
    ''' so a timer tick cannot see one without the other.
    ''' </summary>
    Private Sub ButtonLeggiDaDevice_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLeggiDaDevice.Click
        azione_richiesta = AZIONI.LEGGI_DA_DISPOSITIVO
        flag_req_start = True
    End Sub

    Private Sub ButtonScriviSuDevice_Click(sender As System.Object, e As System.EventArgs) Handles ButtonScriviSuDevice.Click

        Dim dlg As ScriviForm
        Dim risp As DialogResult

        ' Reads Gettoniera.AreaP.Monete, so a device or file must already be loaded.
        dlg = New ScriviForm(Gettoniera.AreaP.Monete, writeCoins)

        risp = dlg.ShowDialog()
        ' On cancel the previous mode and writeCoins selection are left unchanged.
        If dlg.Tipo = ModalitaScrittura.Annulla Then Exit Sub

        modalitaScrittura = dlg.Tipo
        writeCoins = dlg.Checks
        azione_richiesta = AZIONI.SCRIVI_SU_DISPOSITIVO
        flag_req_start = True

    End Sub

    Private Sub ButtonSalvaFile_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSalvaFile.Click
        azione_richiesta = AZIONI.SALVA_FILE
        flag_req_start = True
    End Sub

    Private Sub ButtonOpenFile_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOpenFile.Click
        azione_richiesta = AZIONI.LEGGI_FILE
        flag_req_start = True
    End Sub

    Private Sub ButtonProgramMonete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonProgramMonete.Click
        azione_richiesta = AZIONI.PROGRAMMAZIONE_MONETE
        flag_req_start = True
    End Sub

    Private Sub ButtonCancellazione_Click(sender As System.Object, e As System.EventArgs)
        azione_richiesta = AZIONI.CANCELLA
        flag_req_start = True
    End Sub

    Private Sub ButtonAggiornaFw_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiornaFw.Click
        azione_richiesta = AZIONI.UPGRADE_FW
        flag_req_start = True
    End Sub

    Private Sub ButtonTestMonete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonTestMonete.Click
        azione_richiesta = AZIONI.TEST_MONETE
        flag_req_start = True
    End Sub

    Private Sub ButtonTestHw_Click(sender As System.Object, e As System.EventArgs) Handles ButtonTestHw.Click
        azione_richiesta = AZIONI.TEST_HARDWARE
        flag_req_start = True
    End Sub

    Private Sub ButtonCercaGetto_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCercaGetto.Click
        azione_richiesta = AZIONI.CERCA_GETTONIERA
        flag_req_start = True
    End Sub

    Private Sub ButtonEsci_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEsci.Click
        Call TerminaProgramma()
    End Sub

    Private Sub RipristinoParamteriDiFabbricaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RipristinoParamteriDiFabbricaToolStripMenuItem.Click
        azione_richiesta = AZIONI.RESTORE_FACTORY_DATA
        flag_req_start = True
    End Sub

#End Region

#Region "IMPOSTAZIONI"
    Private Sub LinguaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LinguaToolStripMenuItem.Click
        Call CambiaLingua()
    End Sub

    Private Sub ImpostazioniToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImpostazioniToolStripMenuItem.Click
        FormGettoModOpzioni.ShowDialog()
    End Sub
#End Region

#Region "INFO"
    Private Sub ToolStripMenuItemAbout_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemAbout.Click
        AboutBox1.ShowDialog()
    End Sub

#End Region

#End Region

    Private Sub FormGettoMod_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        ' Hides FormStart once the main form is on screen.
        FormStart.Visible = False

        If prmConfig.flag_enable_auto_start = True Then
            'devo partire automaticamente
            flag_req_start = True
            azione_richiesta = AZIONI.LEGGI_DA_DISPOSITIVO
        End If

    End Sub

    Private Sub ButtonBackup_Click(sender As System.Object, e As System.EventArgs) Handles ButtonBackup.Click
        azione_richiesta = AZIONI.BACKUP_LEGGI_FILE
        flag_req_start = True

    End Sub

    Private Sub btnModalita_Click(sender As System.Object, e As System.EventArgs) Handles btnModalita.Click
        'Cambia modalità alla gettoniera
        Gettoniera.CambiaModalità()

        'Aggiorna la visualizzazione
        txtModalita.Text = Gettoniera.Modalita.ToString()
        ' Both mode-dependent tabs are removed, and only the one matching the new mode is
        ' reinserted at index 2.
        TabControl1.TabPages.Remove(tabIOPulse)
        TabControl1.TabPages.Remove(tabCCTalk)
        If Gettoniera.Modalita = Modalita.Pulse Then
            TabControl1.TabPages.Insert(2, tabIOPulse)
        Else
            TabControl1.TabPages.Insert(2, tabCCTalk)
        End If

    End Sub

    Private Sub cbxVersioniIO_SelectionChangeCommitted(sender As System.Object, e As System.EventArgs) Handles cbxVersioniIO.SelectionChangeCommitted
        Dim io_config As IOConfig = CType(cbxVersioniIO.SelectedItem, IOConfig)
        For iOut As Integer = 0 To 7
            ' Each output's hex string is split into byte pairs: "0A" becomes &H0A, which is 10.
            ' The string needs at least 16 characters; ioVars has nine elements, and the ninth
            ' stays 0.
            Dim hexString As String = io_config.Outs(iOut)
            Dim ioVars(8) As Byte
            For iHex As Integer = 0 To 7
                ioVars(iHex) = CByte("&H" & hexString.Substring(iHex * 2, 2))
            Next
            'questo è nella gettoniera
            Gettoniera.AreaP.InOutPulse(iOut).LeggiVariabili(ioVars, Gettoniera.ARM)

            'questo lo devo aggiornare anche sulla maschera
            Dim ctrl As PulseIOControl = DirectCast(tblPulseIO.GetControlFromPosition(0, iOut), PulseIOControl)
            ' The control is refilled from the same object just updated, so the form matches the
            ' device data.
            ctrl.ScriviVariabili(Gettoniera.AreaP.InOutPulse(iOut))

            ' These checks do not depend on iOut, so they give the same result on every pass;
            ' other configurations leave numAccumulatore unchanged.
            If io_config.ID = "Standard 20" Or io_config.ID = "Standard 20 (OUT3)" Then
                numAccumulatore.Value = 50
            End If
            If io_config.ID = "Display MC14499" Then
                cbxDisplay.SelectedIndex = 2
            Else
                cbxDisplay.SelectedIndex = 0
                cbxDisplayData.SelectedIndex = 0
            End If
        Next

    End Sub


End Class
