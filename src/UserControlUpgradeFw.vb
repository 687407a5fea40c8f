' Runs a firmware upgrade on a device reached through the CMyCCTalk link, inside a user control
' that shows file name, progress, baud rate, CRC and outcome. StartUpgradeFwMain and
' StartUpgradeFwTunnel both go through StartUpgrade, which copies the options into fields and then
' loops: each pass refreshes the controls, runs one step of AutomaUpgMain or AutomaUpgTunnel and
' pumps Application.DoEvents, until the chosen state machine is back in IDLE. The main machine
' sends a .u19 file line by line to the device monitor through SendToMonitor. The tunnel machine
' sends a .hex file line by line as header FF commands through TxCommandTunnel. Both compare the
' device CRC with the one kept per file name in ConfigUpgrade.ini, to decide whether to flash and
' to check the result, and they write a new CRC when none was stored. All state between steps
' lives in fields that both machines share, and the abort button works only because DoEvents lets
' its click run inside the loop.
Imports System.IO

Public Class UserControlUpgradeFw
    ''' <summary>
    ''' Started when StartUpgrade begins and stopped after its loop, and the elapsed milliseconds
    ''' are logged; for a HOPPER, AggiornaControlli also reads the running time and shows it in
    ''' whole seconds.
    ''' </summary>
    Dim myCronoQuantoImpiego As New CMyCrono

    ''' <summary>
    ''' The INI sits in the application startup folder; Save_Crc_File and Load_Crc_File each open it
    ''' afresh and use one section per upgrade file name, with a single "crc" key.
    ''' </summary>
    Dim FILE_CONFIG_UPGRADE As String = Application.StartupPath & "\ConfigUpgrade.ini"

    ''' <summary>
    ''' Outcome codes handed back through StartUpgrade's result argument. The state that fails sets
    ''' the specific error, FINE_ERROR turns any leftover OK into ERRORE, and FINE_ABORT forces
    ''' OPERAZIONE_ANNULLATA.
    ''' </summary>
    Enum RISULTATO_UPGRADE
        OK = 0
        ERRORE = 1
        ERRORE_COMUNICAZIONE = 2
        ERRORE_SERIALE = 3
        ERRORE_IMPOSTAZIONI = 4
        ERRORE_CRC = 5
        OPERAZIONE_ANNULLATA = 6
        ''' <summary>
        ''' Set only by the tunnel GO_TO_MONITOR state, when the last tunnel reply was a NACK.
        ''' </summary>
        ERRORE_COMUNICAZIONE_SPI = 7 'usato se provo a travasare un lettore sullo SPI.
        ''' <summary>
        ''' Set only in the main RILEGGO_CRC state, when a hopper answers an address poll with
        ''' address 53.
        ''' </summary>
        ERRORE_IN_MONITOR = 8
    End Enum

    ''' <summary>
    ''' Picks the device-specific steps. LETTORE adds baud and checksum set-up in the main machine,
    ''' HOPPER adds CRC trimming and a readiness poll, and STACKER adds baud and checksum steps in
    ''' the tunnel machine; the name is also appended to the title label.
    ''' </summary>
    Enum TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE
        NON_LO_SO = 0
        LETTORE = 1
        HOPPER = 2
        STACKER = 3
        SEPARATORE = 4
        LIBRA = 5
        GETTONIERA = 6
        ''' <summary>
        ''' Shares value 4 with SEPARATORE, so at runtime the two names cannot be told apart.
        ''' </summary>
        SEPARATORE_BRATEVIA = SEPARATORE
    End Enum

    ''' <summary>
    ''' Chooses which state machine StartUpgrade drives; DISPOSITIVO_IN_TUNNEL also adds "(SPI)" to
    ''' the title.
    ''' </summary>
    Private Enum CHI_AGGIORNARE
        DISPOSITIVO_MAIN = 0
        DISPOSITIVO_IN_TUNNEL = 1
    End Enum

    ''' <summary>
    ''' Written by the state machines as they go and copied to the caller's result only after the
    ''' loop ends.
    ''' </summary>
    Dim risultato As RISULTATO_UPGRADE
    ''' <summary>
    ''' Set in TX_START_UPGRADE, so it stays False when the CRC check finds that no upgrade is
    ''' needed.
    ''' </summary>
    Dim flag_upgrade_avviato As Boolean

    Dim chi_devo_aggiornare As CHI_AGGIORNARE

    Dim nome_file_upgrade As String 'nome del file contentente il firmware da travasare
    ''' <summary>
    ''' Derived as the negation of flag_aggiorna_solo_se_necessario. Besides forcing the flash, it
    ''' makes the final CRC check skip the comparison and store the reread CRC.
    ''' </summary>
    Dim flag_aggiorna_sempre As Boolean 'True --> travasa il fw anche se la versione risulta la stessa
    Dim flag_cambia_baud_38400 As Boolean 'True --> passo a 38400 prima di travasare il fw (serve x velocizzare il travaso)
    ''' <summary>
    ''' Reset to False by the main START state and set True when the CRC read gets no answer at all;
    ''' the tunnel machine never sets it.
    ''' </summary>
    Dim flag_prova_con_header_241 As Boolean = False 'se non riesce a leggere la versione del fw con header=F (idle poll) provo col comando "verifica sw"

    ''' <summary>
    ''' When set, Save_Crc_File returns True without opening the INI, so the state machines carry on
    ''' exactly as if the CRC had been stored.
    ''' </summary>
    Public disable_save_config As Boolean 'se true non salva il crc calcolato nel config

    ''' <summary>
    ''' Stored CRC for the current file, loaded in VERIFICO_CRC; an empty string means nothing is
    ''' stored. For a hopper it is also emptied when it holds more than two characters.
    ''' </summary>
    Dim crc_file As String
    ''' <summary>
    ''' File lines to send. The main machine keeps them trimmed and without blank lines, the tunnel
    ''' machine keeps them exactly as read; indiceLinea is the index of the next line to transmit.
    ''' </summary>
    Dim linesUpg() As String
    Dim indiceLinea As Integer
    ''' <summary>
    ''' While numero_linee_tot is 0 the counter label stays empty; numero_linee_trasmesse is copied
    ''' from indiceLinea after every line step.
    ''' </summary>
    Dim numero_linee_tot As Integer
    Dim numero_linee_trasmesse As Integer

    ''' <summary>
    ''' The caller's ccTalk link. Every exchange and every baud or open/close of the port goes
    ''' through it, and AggiornaControlli reads its port state on each loop pass.
    ''' </summary>
    Dim objCCTalk As CMyCCTalk

    ''' <summary>
    ''' Same value as the "record no match" answer decoded in Tx_Monitor_Next_Line_Upg; when a line
    ''' gets this answer, TX_NEXT_LINE fails at once instead of spending its remaining retries.
    ''' </summary>
    Const MONITOR_ANSWER_UPG_FILE_MISMATCH As Integer = 49


    ''' <summary>
    ''' Armed by AutomaPausa. Until it expires, each automaton call returns before its Select, so a
    ''' pause delays the next state while the UI loop keeps running; a pending start request zeroes
    ''' it.
    ''' </summary>
    Dim rolexPausa As New CMyCrono

    ''' <summary>
    ''' True from START until IDLE; StartUpgrade's loop ends when it is False and no start request
    ''' is pending.
    ''' </summary>
    Dim flag_running As Boolean
    ''' <summary>
    ''' Raised by StartUpgrade and cleared by the START state of either machine.
    ''' </summary>
    Dim flag_req_start As Boolean
    ''' <summary>
    ''' Raised by the abort button and consumed by the next automaton call, which jumps to
    ''' FINE_ABORT.
    ''' </summary>
    Dim flag_req_stop As Boolean

    ''' <summary>
    ''' One retry counter shared by every retrying state of both machines; each state that retries
    ''' resets it before handing over.
    ''' </summary>
    Dim retry_automa As Integer

    ''' <summary>
    ''' Compared with "&gt;", so a line fails for good on the sixth consecutive failed attempt, in
    ''' either machine.
    ''' </summary>
    Const MAX_RETRY_TX_NEXT_LINE As Integer = 5
    ''' <summary>
    ''' Compared with "&gt;", so the tunnel CRC read gives up on the 21st consecutive failure, with
    ''' 500 ms pauses in between.
    ''' </summary>
    Const MAX_RETRY_TX_RILEGGI_CRC As Integer = 20
    ''' <summary>
    ''' Compared with "&gt;=", so the switch to 38400 is attempted three times before FINE_ERROR.
    ''' </summary>
    Const MAX_RETRY_TX_CAMBIA_A_38400 As Integer = 3

    ''' <summary>
    ''' Status LED that the Load handler adds below the abort button; only the main machine sets it
    ''' (rotating, green or red), the tunnel machine leaves it alone.
    ''' </summary>
    Dim objSpione As New UserControlLed

    Dim tipo_dispositivo_da_aggiornare As TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE
    Dim flag_dispositivo_cripto As Boolean
    ''' <summary>
    ''' Filled from dispositivo_pulse. It changes how the port is reopened after reboot and skips
    ''' the hopper readiness poll before the CRC reread.
    ''' </summary>
    Dim flag_dispositivo_parallelo As Boolean

    ''' <summary>
    ''' When True, TX_REBOOT sets the port to 9600 and goes straight to FINE_OK without reading the
    ''' CRC again.
    ''' </summary>
    Dim flagSaltaRiletturaFinaleCrc As Boolean

    ''' <summary>
    ''' Entry point for a device on the main link: passes every option through with DISPOSITIVO_MAIN
    ''' and returns True only when the outcome is OK. With the defaults an up-to-date device is left
    ''' untouched, and the switch to 38400 for the transfer is enabled.
    ''' </summary>
    Public Function StartUpgradeFwMain(ByVal nome_file_u19 As String, ByRef objMyCCTalk As CMyCCTalk, ByRef result As RISULTATO_UPGRADE, Optional ByVal flag_aggiorna_solo_se_necessario As Boolean = True, Optional ByVal flag_aggiorna_a_38400 As Boolean = True, Optional ByVal tipo_device_da_aggiornare As TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.LETTORE, Optional ByRef flag_upgrade_eseguito As Boolean = False, Optional ByVal dispositivo_cripto As Boolean = False, Optional ByVal dispositivo_pulse As Boolean = False, Optional ByVal flag_non_controllare_crc_finale As Boolean = False) As Boolean
        Return StartUpgrade(nome_file_u19, objMyCCTalk, result, flag_aggiorna_solo_se_necessario, CHI_AGGIORNARE.DISPOSITIVO_MAIN, flag_aggiorna_a_38400, tipo_device_da_aggiornare, flag_upgrade_eseguito, dispositivo_cripto, dispositivo_pulse, flag_non_controllare_crc_finale)
    End Function

    ''' <summary>
    ''' Entry point for a device reached through the tunnel: the 38400 switch is always off, and the
    ''' cripto, pulse and skip-final-CRC options keep their False defaults. STACKER is the default
    ''' device kind.
    ''' </summary>
    Public Function StartUpgradeFwTunnel(ByVal nome_file_u19 As String, ByRef objMyCCTalk As CMyCCTalk, ByRef result As RISULTATO_UPGRADE, Optional ByVal flag_aggiorna_solo_se_necessario As Boolean = True, Optional ByVal tipo_device_da_aggiornare As TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.STACKER, Optional ByRef flag_upgrade_eseguito As Boolean = False) As Boolean
        Return StartUpgrade(nome_file_u19, objMyCCTalk, result, flag_aggiorna_solo_se_necessario, CHI_AGGIORNARE.DISPOSITIVO_IN_TUNNEL, False, tipo_device_da_aggiornare, flag_upgrade_eseguito)
    End Function

    ''' <summary>
    ''' Blocks its caller until the chosen machine has run from START back to IDLE. result is set to
    ''' ERRORE first, so an exception anywhere in here returns False with ERRORE.
    ''' </summary>
    Private Function StartUpgrade(ByVal nome_file_u19 As String, ByRef objMyCCTalk As CMyCCTalk, ByRef result As RISULTATO_UPGRADE, Optional ByVal flag_aggiorna_solo_se_necessario As Boolean = True, Optional ByVal chi As CHI_AGGIORNARE = CHI_AGGIORNARE.DISPOSITIVO_MAIN, Optional ByVal flag_aggiorna_a_38400 As Boolean = True, Optional ByVal tipo_device_da_aggiornare As TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.LETTORE, Optional ByRef flag_upgrade_eseguito As Boolean = False, Optional ByVal dispositivo_will_be_cripto As Boolean = False, Optional ByVal dispositivo_will_be_pulse As Boolean = False, Optional ByVal flag_non_controllare_crc_finale As Boolean = False) As Boolean
        Try
            result = RISULTATO_UPGRADE.ERRORE 'by default

            myCronoQuantoImpiego.Parti()

            nome_file_upgrade = nome_file_u19
            chi_devo_aggiornare = chi

            objCCTalk = objMyCCTalk

            flag_aggiorna_sempre = Not flag_aggiorna_solo_se_necessario
            flag_cambia_baud_38400 = flag_aggiorna_a_38400

            tipo_dispositivo_da_aggiornare = tipo_device_da_aggiornare
            flag_dispositivo_cripto = dispositivo_will_be_cripto
            flag_dispositivo_parallelo = dispositivo_will_be_pulse

            flagSaltaRiletturaFinaleCrc = flag_non_controllare_crc_finale

            ' The start request makes the first automaton call jump to START, whatever state the
            ' previous run left behind.
            flag_upgrade_eseguito = False
            flag_upgrade_avviato = False
            flag_req_start = True
            flag_req_stop = False

            risultato = RISULTATO_UPGRADE.ERRORE 'result 

            ' Must run after nome_file_upgrade and chi_devo_aggiornare are set, because the labels
            ' are built from them.
            InitControlli()

            ' Only START sets flag_running to True, so until then the exit test depends on
            ' flag_req_start alone.
            flag_running = False

            ' Each pass runs exactly one state. A run with nothing to flash, for example, goes
            ' START, LOAD_FILE, APRO_SERIALE, VERIFICO_CRC, FINE_OK, TORNA_IDLE, IDLE, and the
            ' pass that runs IDLE clears flag_running and ends the loop.
            While True 'LOOP
                AggiornaControlli()

                If chi_devo_aggiornare = CHI_AGGIORNARE.DISPOSITIVO_IN_TUNNEL Then
                    AutomaUpgTunnel()
                Else
                    AutomaUpgMain()
                End If

                If flag_req_start = False And flag_running = False Then
                    Exit While
                End If

                ' Lets the abort click and repaints run between steps; without it, flag_req_stop
                ' could not be raised while the loop spins.
                Application.DoEvents()
            End While 'LOOP

            myCronoQuantoImpiego.Fine()
            log.Msg("myCronoQuantoImpiego.LeggiTempoMillisec=" & myCronoQuantoImpiego.LeggiTempoMillisec, True)

            ' Reports an upgrade as done only when the outcome is OK and flashing actually
            ' started; "upgrade not needed" returns OK with False.
            If risultato = RISULTATO_UPGRADE.OK Then
                flag_upgrade_eseguito = flag_upgrade_avviato
            End If

            result = risultato
            If result = RISULTATO_UPGRADE.OK Then
                Return True
            End If
        Catch ex As Exception
            log.Ex("StartUpgrade", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' On Error Resume Next makes a failing control assignment skip to the next line instead of
    ''' raising into StartUpgrade.
    ''' </summary>
    Private Sub InitControlli()
        On Error Resume Next

        LabelNomeFile.Text = Path.GetFileName(nome_file_upgrade)
        LabelCounter.Text = ""
        LabelMsg.Text = ""
        LabelBaud.Text = ""
        LabelCrc.Text = ""

        ButtonAbort.Visible = False
        ButtonAbort.Text = Traduci(FRASI.ANNULLA, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
        ' Centres the button horizontally in the control.
        ButtonAbort.Left = (Me.Width - ButtonAbort.Width) / 2 'centro

        If chi_devo_aggiornare = CHI_AGGIORNARE.DISPOSITIVO_IN_TUNNEL Then
            LabelTitolo.Text = Traduci(FRASI.AGGIORNAMENTO_FW, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO) & " (SPI) " & tipo_dispositivo_da_aggiornare.ToString
        Else
            LabelTitolo.Text = Traduci(FRASI.AGGIORNAMENTO_FW, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO) & " " & tipo_dispositivo_da_aggiornare.ToString
        End If
    End Sub

    ''' <summary>
    ''' Called at the top of every loop pass, so the progress bar, counter, abort button and baud
    ''' label follow the state fields. On Error Resume Next keeps a UI error from stopping the
    ''' upgrade.
    ''' </summary>
    Private Sub AggiornaControlli()
        On Error Resume Next

        If numero_linee_tot > 0 Then
            ProgressBarUpgrade.Maximum = numero_linee_tot
            ' The value is set only while it is within the maximum, because a ProgressBar rejects
            ' a value above Maximum.
            If numero_linee_trasmesse <= ProgressBarUpgrade.Maximum Then
                ProgressBarUpgrade.Value = numero_linee_trasmesse
            End If

            If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.HOPPER Then
                ' For a hopper the counter also shows whole seconds; at 12345 ms, for example,
                ' Int(12.345) gives 12 and the label reads like "40/900  (12")".
                LabelCounter.Text = numero_linee_trasmesse & "/" & numero_linee_tot & "  (" & Int((myCronoQuantoImpiego.LeggiTempoMillisec / 1000)).ToString & """)"
            Else
                LabelCounter.Text = numero_linee_trasmesse & "/" & numero_linee_tot
            End If
        Else
            LabelCounter.Text = ""
        End If

        ' The abort button is visible only while a run is active.
        If flag_running Then
            ButtonAbort.Visible = True
        Else
            ButtonAbort.Visible = False
        End If

        ' Shows GetMyBaudrate only while the port is open.
        If objCCTalk.ComIsOpen Then
            LabelBaud.Text = objCCTalk.GetMyBaudrate
        Else
            LabelBaud.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Arms rolexPausa without waiting; the state that calls it finishes the current step, and the
    ''' next state runs only after msec milliseconds.
    ''' </summary>
    Private Sub AutomaPausa(ByVal msec As Integer)
        rolexPausa.Timeout(msec)
    End Sub

    ''' <summary>
    ''' Stores crc under a section named after the upgrade file name, trimmed and lower-cased;
    ''' "C:\fw\Reader_V2.U19", for example, gives section "reader_v2.u19". Returns False only on an
    ''' exception.
    ''' </summary>
    Private Function Save_Crc_File(ByVal crc As String) As Boolean
        Try
            If Me.disable_save_config Then
                log.Msg("disable_save_config=" & Me.disable_save_config, True)
                Return True
            End If

            Dim sNomeStringa As String = Path.GetFileName(nome_file_upgrade)
            sNomeStringa = sNomeStringa.Trim.ToLower

            Dim objIniFileUpgrade As New cIniFiles(FILE_CONFIG_UPGRADE)

            objIniFileUpgrade.WriteString(sNomeStringa, "crc", crc)

            Return True
        Catch ex As Exception
            log.Ex("Save_Crc_File", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the CRC from the same section Save_Crc_File writes. An empty string, whether the value
    ''' is missing or an error occurred, means no stored CRC and makes the VERIFICO_CRC comparison
    ''' fail.
    ''' </summary>
    Private Function Load_Crc_File() As String
        Try
            Dim sNomeStringa As String = Path.GetFileName(nome_file_upgrade)
            sNomeStringa = sNomeStringa.Trim.ToLower
            Dim sCrc As String = ""

            Dim objIniFileUpgrade As New cIniFiles(FILE_CONFIG_UPGRADE)
            sCrc = objIniFileUpgrade.GetString(sNomeStringa, "crc", "")

            Return sCrc
        Catch ex As Exception
            log.Ex("Load_Config_File_Crc", ex)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Changes only the local port speed through ComSetBaudRate; the callers in FINE_ERROR and
    ''' RILEGGO_CRC ignore its result.
    ''' </summary>
    Private Function SettaBaudSeriale(ByVal baud As Integer) As Boolean

        Return objCCTalk.ComSetBaudRate(baud)

    End Function

    ''' <summary>
    ''' Closes the port, waits attesa_dopo_chiusura_ms and reopens it through ComOpenConRetry at
    ''' baud_rate, waiting attesa_dopo_apertura_ms after opening. Only the reopen decides the return
    ''' value.
    ''' </summary>
    Private Function ChiudiRiapriComConRetry(Optional ByVal baud_rate As Integer = 0, Optional ByVal attesa_dopo_apertura_ms As Integer = 1000, Optional ByVal attesa_dopo_chiusura_ms As Integer = 500) As Boolean
        Try
            ' A local constant set to True, so both blocks below always run.
            Dim FLAG_DIAGNOSTICA As Boolean = True
            Dim flagOk As Boolean = True

            If FLAG_DIAGNOSTICA Then
                ' A failed close is only logged; the reopen is still attempted.
                If Not objCCTalk.ComClose Then
                    log.Err("ChiudiRiapriComConRetry: ComClose=false")
                Else
                    log.Msg("ChiudiRiapriComConRetry: ComClose: ok!", True)
                End If
            End If

            If FLAG_DIAGNOSTICA Then
                Aspetta(attesa_dopo_chiusura_ms)

                ' The last argument passes the caller's wait after opening; TX_REBOOT passes 0 for
                ' pulse devices.
                If Not objCCTalk.ComOpenConRetry(0, baud_rate, False, True, attesa_dopo_apertura_ms) Then
                    log.Err("ChiudiRiapriComConRetry: objCCTalk.ComOpenConRetry=false")
                    flagOk = False
                Else
                    log.Msg("ChiudiRiapriComConRetry: objCCTalk.ComOpenConRetry: ok!", True)
                End If
            End If

            Return flagOk
        Catch ex As Exception
            log.Ex("ChiudiRiapriComConRetry", ex)
        End Try


        Return False
    End Function

    ''' <summary>
    ''' Fallback version check, used when the CRC command gets no answer: sends header F1 and
    ''' compares the reply with the upgrade file name. Returns False if the exchange fails, leaving
    ''' flagVersioneDiversa True.
    ''' </summary>
    Private Function Confronta_Versione_Sw_Con_Comando_Header_241(ByRef flagVersioneDiversa As Boolean) As Boolean
        Dim result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE

        Try
            ' Starts pessimistic, so any early exit reads as "versions differ".
            flagVersioneDiversa = True

            Dim sVersioneSw As String
            Dim msgTx1 As New CMyCCTalk.tCCTalkMsg
            Dim msgRx1 As New CMyCCTalk.tCCTalkMsg

            msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx1.header = "F1" '241
            ' 200 ms per answer, three retries.
            msgTx1.rx_timeout_ms = 200
            msgTx1.num_max_retry = 3
            If Not objCCTalk.TxCommand(msgTx1, msgRx1, result_comunicazione) Then
                log.Err("Confronta_Versione_Sw_Con_Comando_Header_241: res=" & result_comunicazione.ToString)
                Return False
            End If
            sVersioneSw = msgRx1.sRxDataAscii


            Dim sCmp1 As String
            Dim sCmp2 As String

            Dim sNomeFileUpgrade As String = Path.GetFileNameWithoutExtension(nome_file_upgrade)

            ' Both sides go through EstraiNumeri before comparison; the file side uses the name
            ' without extension.
            sCmp1 = EstraiNumeri(sNomeFileUpgrade)
            sCmp2 = EstraiNumeri(sVersioneSw)

            ' Like tests containment rather than equality: if the two EstraiNumeri results are
            ' "1205" and "205", the pattern "*205*" matches, so the versions count as equal. An
            ' empty device result gives "**", which matches anything.
            If sCmp1 Like "*" & sCmp2 & "*" Then
                flagVersioneDiversa = False
            End If

            log.Msg("Confronta_Versione_Sw_Con_Comando_Header_241: file=" & sNomeFileUpgrade & "; sw=" & sVersioneSw & "; flagVersioneDiversa=" & flagVersioneDiversa, True)

            Return True
        Catch ex As Exception
            log.Ex("Confronta_Versione_Sw_Con_Comando_Header_241", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Normal path: START, LOAD_FILE, APRO_SERIALE, VERIFICO_CRC, TX_START_UPGRADE, TX_CAMBIA_BAUD,
    ''' TX_NEXT_LINE for each line, TX_REBOOT, RILEGGO_CRC, FINE_OK, TORNA_IDLE. CHIUDI_E_RIAPRI_COM
    ''' is used only when the device was already in monitor mode.
    ''' </summary>
    Private Enum STATI_AUTOMA_UPG_MAIN
        IDLE = 0
        START = 1
        LOAD_FILE = 2
        APRO_SERIALE = 3
        VERIFICO_CRC = 4
        TX_START_UPGRADE = 5
        CHIUDI_E_RIAPRI_COM = 6
        TX_CAMBIA_BAUD = 7
        TX_NEXT_LINE = 8
        TX_REBOOT = 9
        RILEGGO_CRC = 10
        FINE_OK = 11
        FINE_ERROR = 12
        FINE_ABORT = 13
        TORNA_IDLE = 14
    End Enum

    ''' <summary>
    ''' The old value is kept only to log each state change once.
    ''' </summary>
    Dim stato_automa_upg_main, stato_automa_upg_main_old As STATI_AUTOMA_UPG_MAIN
    ''' <summary>
    ''' Runs one step of the main upgrade per call, driven by StartUpgrade's loop. It reads and
    ''' writes the shared fields, and any exception sends it to FINE_ERROR with ERRORE.
    ''' </summary>
    Private Sub AutomaUpgMain()
        Dim flagCambiato As Boolean
        Dim result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE

        Try
            'gestione richieste esterne
            If flag_req_start Then
                stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.START
            ElseIf flag_req_stop Then
                log.Msg("ATTENZIONE! flag_req_stop=true", True)
                flag_req_stop = False
                stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ABORT
            End If

            'per vedere quando cambio stato
            flagCambiato = False
            If stato_automa_upg_main <> stato_automa_upg_main_old Then
                log.Msg("Automa Upgrade: stato=" & stato_automa_upg_main.ToString, True)
                flagCambiato = True
                stato_automa_upg_main_old = stato_automa_upg_main
            End If

            If flag_req_start Then
                ' Cancels any pending pause so that START runs at once.
                rolexPausa.Timeout(0)
            End If

            If rolexPausa.TimeoutExpired = False Then Exit Sub


            'AUTOMA
            Select Case stato_automa_upg_main
                ' Resting state; clearing flag_running here is what lets StartUpgrade's loop end.
                Case STATI_AUTOMA_UPG_MAIN.IDLE
                    flag_running = False
                    If flag_req_start Then
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.START
                    End If

                    numero_linee_tot = 0


                Case STATI_AUTOMA_UPG_MAIN.START
                    log.Msg("--> Start upgrade", True)
                    log.Msg("nome_file upgrade = " & nome_file_upgrade, True)

                    objSpione.SetLed(UserControlLed.LED_STATUS.ROTATE)

                    numero_linee_tot = 0
                    flag_running = True
                    LabelMsg.Text = ""
                    crc_file = ""
                    flag_req_start = False
                    flag_req_stop = False
                    ' Resets per-run fields so that a run does not inherit the header-241 fallback
                    ' or the CRC of the previous one.
                    flag_prova_con_header_241 = False

                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.LOAD_FILE

                    risultato = RISULTATO_UPGRADE.ERRORE

                Case STATI_AUTOMA_UPG_MAIN.LOAD_FILE
                    Dim flagAbortUpg As Boolean = False

                    'verifico se il file upg esiste
                    If IO.File.Exists(nome_file_upgrade) = False Then
                        flagAbortUpg = True
                        log.Err("File upgrade " & nome_file_upgrade & " non esiste!")
                    End If

                    'verifico che l'estensione sia ok (in base al protocollo CCTALK)
                    If Not flagAbortUpg Then
                        Dim sEstensione As String = Path.GetExtension(nome_file_upgrade)
                        ' The extension check ignores case, so ".U19" is accepted.
                        If sEstensione.ToLower <> ".u19" Then
                            flagAbortUpg = True
                            log.Err("File upgrade non di tipo .u19!")
                        End If
                    End If


                    'carico il file
                    If flagAbortUpg = False Then
                        linesUpg = Nothing
                        linesUpg = System.IO.File.ReadAllLines(nome_file_upgrade)

                        numero_linee_tot = 0
                        numero_linee_trasmesse = 0

                        ' Rebuilds the array with trimmed, non-blank lines only. If every line is
                        ' blank, or the file is empty, linesUpg_Clean stays Nothing and the file
                        ' is rejected below as Nothing.
                        If Not IsNothing(linesUpg) Then 'rimuovo le righe vuote 
                            Dim linesUpg_Clean() As String = Nothing
                            Dim counter As Integer = 0

                            For Each sRiga As String In linesUpg
                                If sRiga.Trim.Length > 0 Then
                                    ReDim Preserve linesUpg_Clean(counter)
                                    linesUpg_Clean(counter) = sRiga.Trim
                                    counter += 1
                                End If

                            Next

                            linesUpg = linesUpg_Clean
                            linesUpg_Clean = Nothing
                        End If

                        If Not IsNothing(linesUpg) Then
                            ' Blank lines are already gone here, so this count is also the number
                            ' of lines TX_NEXT_LINE will send.
                            If linesUpg.GetLength(0) > 0 Then
                                numero_linee_tot = linesUpg.GetLength(0)

                                log.Msg("numero_linee_tot=" & numero_linee_tot, True)
                            Else
                                log.Err("File upgrade non valido! linesUpg.GetLength=" & linesUpg.GetLength(0))
                                flagAbortUpg = True
                            End If
                        Else
                            log.Err("File upgrade non valido (nothing)!")
                            flagAbortUpg = True
                        End If
                    End If

                    If flagAbortUpg Then
                        risultato = RISULTATO_UPGRADE.ERRORE_IMPOSTAZIONI
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                    Else
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.APRO_SERIALE
                    End If

                Case STATI_AUTOMA_UPG_MAIN.APRO_SERIALE
                    Dim flagErr As Boolean = False

                    ' Opens at 9600 whatever speed the port had before.
                    If Not objCCTalk.ComOpenConRetry(0, 9600, False, True, 1000) Then
                        flagErr = True
                        log.Err("objCCTalk.ComOpenConRetry=false")
                    End If

                    If flagErr Then
                        risultato = RISULTATO_UPGRADE.ERRORE_SERIALE
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                    Else
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.VERIFICO_CRC
                    End If

                ' Decides whether to flash. Every failure inside this state still leads to
                ' TX_START_UPGRADE; only a matching CRC, or a matching version from the header 241
                ' fallback, without forced update, ends in FINE_OK without flashing.
                Case STATI_AUTOMA_UPG_MAIN.VERIFICO_CRC
                    Dim flagErr As Boolean = False

                    ' A reader is first put to 9600 on both ends and switched to checksum mode
                    ' before the CRC command.
                    If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.LETTORE Then
                        If Not Tx_CCTalk_Cambia_Baud(9600, True) Then
                            log.Err("Tx_CCTalk_Cambia_Baud=false")
                            flagErr = True
                        End If

                        If Not flagErr Then
                            If Not Tx_CCTalk_Set_Protocollo_Con_Chksum() Then
                                log.Err("Tx_CCTalk_Set_Protocollo_Con_Chksum=false")
                                flagErr = True
                            End If
                        End If
                    End If

                    If Not flagErr Then
                        crc_file = Load_Crc_File()
                        ' The stored CRC is shown before the device is asked, so the label holds
                        ' the expected value while the read runs.
                        LabelCrc.Text = crc_file.ToUpper()

                        Dim sMyCrc As String = ""

                        ' Cripto devices read the CRC through a key exchange, see
                        ' Tx_CCTalk_Calculate_Crc_Applicazione_Cripto.
                        If flag_dispositivo_cripto Then
                            If Not Tx_CCTalk_Calculate_Crc_Applicazione_Cripto(sMyCrc) Then
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto=false")
                                flagErr = True
                            End If
                        Else
                            If Not Tx_CCTalk_Calculate_Crc_Applicazione(sMyCrc, result_comunicazione) Then
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione=false!")

                                ' Only the no-answer outcome arms the header 241 fallback; other
                                ' failures go straight on to the upgrade attempt.
                                If result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NESSUNA_RISPOSTA Then
                                    flag_prova_con_header_241 = True
                                End If

                                flagErr = True
                            End If
                        End If

                        If Not flagErr Then
                            If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.HOPPER Then
                                'se sono hopper lascio il "vecchio crc di due byte" che dipende dalle dimensioni del chip X86; in questo modo non ha senso salvarlo nel config
                                If sMyCrc.Trim.Length > 2 Then
                                    sMyCrc = sMyCrc.Substring(2, 2)
                                End If

                                ' A stored hopper CRC of more than two characters is dropped, so
                                ' the comparison below fails and the upgrade goes ahead.
                                If crc_file.Trim.Length > 2 Then
                                    crc_file = ""
                                End If
                            End If

                            log.Msg("Crc dispositivo = 0x" & sMyCrc, True)
                            ' An empty device CRC counts as an error and therefore leads to the
                            ' upgrade attempt.
                            If sMyCrc.Trim.Length <= 0 Then
                                flagErr = True
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione: sMyCrc=" & sMyCrc)
                            Else
                                If flag_aggiorna_sempre Then
                                    log.Msg("Attenzione: flag_aggiorna_sempre=true", True)
                                End If
                                ' Exact string comparison: the device CRC is upper-case hex, so a
                                ' stored value is matched only if it was saved in the same form.
                                If sMyCrc <> crc_file Or flag_aggiorna_sempre Then
                                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_START_UPGRADE
                                Else
                                    log.Msg("Upgrade non necessario!", True)
                                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_OK
                                End If
                            End If
                        Else
                            ' Reached only when the CRC read failed; if the versions compare equal
                            ' and no forced update is set, flagErr is cleared and the state ends
                            ' at FINE_OK.
                            If flag_prova_con_header_241 Then
                                log.Msg("Provo con il comando header 241 (F1)!", True)

                                Dim bverFlagVersioneDiversa As Boolean = True
                                If Confronta_Versione_Sw_Con_Comando_Header_241(bverFlagVersioneDiversa) Then
                                    If flag_aggiorna_sempre Then
                                        log.Msg("Attenzione: flag_aggiorna_sempre=true", True)
                                    End If

                                    If bverFlagVersioneDiversa = False And flag_aggiorna_sempre = False Then
                                        log.Msg("Upgrade non necessario!", True)
                                        flagErr = False
                                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_OK
                                    End If
                                End If
                            End If
                        End If
                    End If


                    ' At this point any remaining error, whether baud set-up, CRC read or
                    ' fallback, still attempts the upgrade instead of failing.
                    If flagErr Then
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_START_UPGRADE
                        log.Msg("Provo a continuare... ", True)
                    End If


                ' From here on, a good result reports the upgrade as performed.
                Case STATI_AUTOMA_UPG_MAIN.TX_START_UPGRADE
                    flag_upgrade_avviato = True

                    ' Resets the counter that TX_CAMBIA_BAUD uses.
                    retry_automa = 0

                    ' Code "06" is sent as a factory command with a 500 ms wait; on success the
                    ' device is expected to answer the monitor commands that follow.
                    If Tx_CCTalk_Cmd_Upgrade() Then
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_CAMBIA_BAUD
                    Else
                        log.Err("Tx_CCTalk_Cmd_Upgrade: failed!")

                        ' If the command fails, the device may already be in monitor mode:
                        ' Tx_Monitor_X is tried at the current speed, then with the port at 38400.
                        ' Either answer leads to reopening the port at 9600.
                        If Tx_Monitor_X(5, 100) Then
                            log.Msg("Ok, era già in monitor (a 9600)", True)
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.CHIUDI_E_RIAPRI_COM
                        Else
                            If SettaBaudSeriale(38400) Then
                                If Tx_Monitor_X(5, 100) Then
                                    log.Msg("Ok, era già in monitor (a 38400)", True)
                                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.CHIUDI_E_RIAPRI_COM
                                Else
                                    log.Err("comunicazione.Tx_Monitor_X: failed")

                                    risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                                End If
                            Else
                                log.Err("comunicazione.SettaBaudSeriale(38400): failed")

                                risultato = RISULTATO_UPGRADE.ERRORE_SERIALE
                                stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                            End If
                        End If
                    End If

                ' Reopens the port at 9600 before the baud change, because a device found at 38400
                ' is then addressed at 9600 again.
                Case STATI_AUTOMA_UPG_MAIN.CHIUDI_E_RIAPRI_COM
                    ' The pause only delays the next state; the reopen below runs in this same
                    ' call.
                    AutomaPausa(250)

                    If ChiudiRiapriComConRetry(9600) Then
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_CAMBIA_BAUD

                    Else
                        risultato = RISULTATO_UPGRADE.ERRORE_SERIALE
                        log.Err("ChiudiRiapriComConRetry: failed")

                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                    End If


                ' In this state flagErr is True on success and is set to False on failure.
                Case STATI_AUTOMA_UPG_MAIN.TX_CAMBIA_BAUD
                    Dim flagErr As Boolean = True

                    If flag_cambia_baud_38400 Then
                        'passo l'automa della caduta al comando di cambio baud
                        Aspetta(100)


                        ' Up to 10 attempts of 100 ms each; the local port is switched to 38400
                        ' only after the device has confirmed.
                        If Tx_Monitor_Baud38400(10, 100) Then
                            log.Msg("comunicazione.Tx_Monitor_Baud38400: ok!", True)

                            If SettaBaudSeriale(38400) Then
                                'ok
                            Else
                                log.Err("SettaBaudSeriale(38400): failed!")
                                risultato = RISULTATO_UPGRADE.ERRORE_SERIALE
                                flagErr = False
                            End If
                        Else
                            log.Err("Tx_Monitor_Baud38400(38400): failed!")
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                            flagErr = False
                        End If
                    Else
                        ' With the switch disabled the transfer runs at the current port speed,
                        ' which is 9600 after APRO_SERIALE or CHIUDI_E_RIAPRI_COM.
                        log.Msg("Attenzione! flag_cambia_baud_38400=" & flag_cambia_baud_38400, True)
                    End If

                    If flagErr Then
                        ' Only success resets indiceLinea, so the transfer always starts from the
                        ' first line.
                        indiceLinea = 0
                        retry_automa = 0
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_NEXT_LINE
                    Else
                        log.Err("retry_automa=" & retry_automa)

                        retry_automa += 1
                        ' On failure the state is left unchanged, so the next loop pass retries it
                        ' until the counter reaches the limit.
                        If retry_automa >= MAX_RETRY_TX_CAMBIA_A_38400 Then
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                        End If
                    End If


                ' Encodes one line: its first two characters go as their character codes, then
                ' each following pair of characters is parsed as one hex byte. "XY0A1B2C", for
                ' example, becomes Asc("X"), Asc("Y"), &H0A, &H1B, &H2C.
                Case STATI_AUTOMA_UPG_MAIN.TX_NEXT_LINE
                    Dim bufferTX() As Byte

                    ReDim bufferTX(0 To 1)
                    bufferTX(0) = Asc(Mid(linesUpg(indiceLinea), 1, 1))
                    bufferTX(1) = Asc(Mid(linesUpg(indiceLinea), 2, 1))

                    Dim indiceBufferTx As Integer = 2

                    ' The loop stops at Len-1, so with an odd total length the last single
                    ' character is not sent.
                    For i = 3 To Len(linesUpg(indiceLinea)) - 1 Step 2
                        ReDim Preserve bufferTX(0 To UBound(bufferTX) + 1)
                        bufferTX(indiceBufferTx) = Val("&h" & Mid(linesUpg(indiceLinea), i, 2))

                        indiceBufferTx += 1
                    Next

                    Dim answer As Byte = 0

                    ' answer starts at 0 so that a missing reply cannot be mistaken for the
                    ' mismatch code.
                    If Tx_Monitor_Next_Line_Upg(bufferTX, answer) Then
                        retry_automa = 0
                        indiceLinea += 1

                        ' After the last line moves to TX_REBOOT; otherwise the state stays the
                        ' same and the next pass sends the next line.
                        If indiceLinea > UBound(linesUpg) Then
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TX_REBOOT
                        End If

                        ' Logs the first line, every 250th line and the last one.
                        If indiceLinea Mod 250 = 0 Or indiceLinea > UBound(linesUpg) Or indiceLinea = 1 Then
                            log.Msg(indiceLinea & "/" & numero_linee_tot & " ...", True)
                        End If
                    Else
                        log.Err("Tx_Monitor_Next_Line_Upg: failed! retry=" & retry_automa)

                        retry_automa += 1
                        ' A failed line is retried after 50 ms; the same line is resent because
                        ' indiceLinea moves on only on success.
                        If retry_automa > MAX_RETRY_TX_NEXT_LINE Or answer = MONITOR_ANSWER_UPG_FILE_MISMATCH Then
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                        Else
                            AutomaPausa(50)
                        End If
                    End If

                    ' Keeps the progress bar in step with the number of lines the device has
                    ' accepted.
                    numero_linee_trasmesse = indiceLinea

                ' Ends monitor mode and reconnects. flagErr is True on success here; only a failed
                ' reopen or parallel activation goes to FINE_ERROR.
                Case STATI_AUTOMA_UPG_MAIN.TX_REBOOT
                    Dim flagErr As Boolean = True

                    ' The answer is only logged; the reboot continues either way.
                    If Tx_Monitor_X(5, 100) Then
                        'ok
                    Else
                        log.Msg("Tx_Monitor_X: failed!", True)
                    End If


                    Aspetta(250)

                    ' Pulse devices are addressed at 3, reopened with no wait after opening, and
                    ' need AttivaComunicazioneCCTsuiParalleli before they answer ccTalk.
                    If flag_dispositivo_parallelo Then
                        objCCTalk.destination_address = 3

                        If ChiudiRiapriComConRetry(9600, 0) = True Then
                            Dim result_parallelo As CMyCCTalk.RISULTATO_COMUNICAZIONE
                            If objCCTalk.AttivaComunicazioneCCTsuiParalleli(result_parallelo) = True Then
                                Aspetta(50)
                            Else
                                log.Err("flagParalleloCheComunica=false")
                                risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE

                                flagErr = False
                            End If
                        Else
                            log.Err("ChiudiRiapriComConRetry(9600): failed!")
                            risultato = RISULTATO_UPGRADE.ERRORE_SERIALE

                            flagErr = False
                        End If
                    Else
                        ' Other devices are reopened at 9600 with the default 1000 ms wait after
                        ' opening and 500 ms after closing.
                        If Not ChiudiRiapriComConRetry(9600, , 500) Then
                            log.Err("ChiudiRiapriComConRetry(9600): failed!")
                            risultato = RISULTATO_UPGRADE.ERRORE_SERIALE

                            flagErr = False
                        End If
                    End If


                    If flagErr Then
                        If flagSaltaRiletturaFinaleCrc Then
                            ' Without the reread the port is still put back to 9600 before ending
                            ' OK.
                            SettaBaudSeriale(9600)
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_OK
                        Else
                            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.RILEGGO_CRC
                        End If
                    Else
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                    End If

                ' Checks the flashed firmware by reading the CRC again at 9600, with the same
                ' device-specific set-up as VERIFICO_CRC.
                Case STATI_AUTOMA_UPG_MAIN.RILEGGO_CRC
                    Dim flagErr As Boolean = False

                    SettaBaudSeriale(9600)

                    If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.LETTORE Then
                        If flagErr = False Then
                            If Not Tx_CCTalk_Set_Protocollo_Con_Chksum() Then
                                log.Err("Tx_CCTalk_Set_Protocollo_Con_Chksum=false")
                                risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE

                                flagErr = True
                            End If
                        End If
                    End If

                    ' Waits for a non-pulse hopper to restart: for up to 5 seconds it polls, and
                    ' when the simple poll fails it asks for the address and adopts the returned
                    ' one as destination.
                    If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.HOPPER Then
                        If Not flag_dispositivo_parallelo Then 'se devo verificare un pulse non funziona il comunicaAdr=252

                            Aspetta(500) 'attesa dopo il reset
                            Dim myCrono As New CMyCrono
                            Dim iRetry As Integer
                            myCrono.Timeout(5000)
                            'es-ready
                            While Not myCrono.TimeoutExpired
                                flagErr = False

                                If iRetry > 0 Then
                                    Aspetta(250)
                                    log.Msg("iRetry=" & iRetry & "; myCrono.LeggiTempoMillisec=" & myCrono.LeggiTempoMillisec, True)
                                End If
                                iRetry += 1

                                If Not objCCTalk.Tx_SimplePoll(2, 200, False, , False) Then
                                    Dim serialeAddress As Byte
                                    If Not objCCTalk.Tx_AddressPoll(serialeAddress, , 3, 1000) Then
                                        log.Err("Tx_AddressPoll=false")
                                    Else
                                        objCCTalk.destination_address = serialeAddress
                                        log.Msg("Tx_AddressPoll: ok! myCCtalkAddress=" & serialeAddress, True)
                                    End If

                                    ' Address 53 is treated as a device still in monitor mode; the
                                    ' loop then keeps trying until the 5 seconds are over.
                                    If serialeAddress = 53 Then
                                        risultato = RISULTATO_UPGRADE.ERRORE_IN_MONITOR
                                        flagErr = True
                                    End If
                                Else
                                    log.Msg("Tx_SimplePoll: ok!", True)
                                End If

                                ' The loop ends on the first pass without that condition,
                                ' including a pass where the address poll itself failed.
                                If Not flagErr Then
                                    Exit While
                                End If

                            End While 'es-ready
                        End If
                    End If

                    If Not flagErr Then
                        Dim sMyCrc As String = ""

                        If flag_dispositivo_cripto Then
                            If Not Tx_CCTalk_Calculate_Crc_Applicazione_Cripto(sMyCrc) Then
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto=false")
                                flagErr = True
                            End If
                        Else
                            If Not Tx_CCTalk_Calculate_Crc_Applicazione(sMyCrc, result_comunicazione) Then
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione=false! res" & result_comunicazione.ToString)
                                flagErr = True
                            End If
                        End If

                        ' The hopper CRC is cut to its second byte, as in VERIFICO_CRC, so the
                        ' comparison uses the same form.
                        If Not flagErr Then
                            If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.HOPPER Then
                                'se sono hopper lascio il "vecchio crc di due byte" che dipende dalle dimensioni del chip X86; in questo modo non ha senso salvarlo nel config
                                If sMyCrc.Trim.Length > 2 Then
                                    sMyCrc = sMyCrc.Substring(2, 2)
                                End If
                            End If

                            log.Msg("Crc dispositivo = 0x" & sMyCrc, True)
                            If sMyCrc.Trim.Length <= 0 Then
                                flagErr = True
                                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione: sMyCrc nullo!")
                                risultato = RISULTATO_UPGRADE.ERRORE_CRC
                            Else
                                ' With a stored CRC and no forced update, the reread must match it
                                ' exactly; otherwise the new CRC is stored. Save_Crc_File honours
                                ' disable_save_config.
                                If Not crc_file = "" And flag_aggiorna_sempre = False Then 'se il config non ha leggo un crc --> non verifica la rilettura (significa che è un upgrade manuale!)
                                    If sMyCrc <> crc_file Then
                                        flagErr = True
                                        log.Err("sMyCrc <> crc_file")
                                        risultato = RISULTATO_UPGRADE.ERRORE_CRC
                                    Else
                                        log.Msg("Rilettura crc=OK!", True)
                                    End If
                                Else
                                    Save_Crc_File(sMyCrc)
                                    log.Msg("Salvo il crc nel config!", True)

                                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_OK

                                End If
                            End If

                            LabelCrc.Text = sMyCrc.ToUpper
                        Else
                            ' If the CRC could not be read and the header 241 fallback was armed
                            ' before flashing, matching versions clear the error.
                            If flag_prova_con_header_241 Then
                                Dim bverFlagVersioneDiversa As Boolean
                                If Confronta_Versione_Sw_Con_Comando_Header_241(bverFlagVersioneDiversa) Then
                                    If bverFlagVersioneDiversa = False Then
                                        flagErr = False
                                        log.Msg("Confronto versione sw=OK!", True)
                                    End If
                                End If
                            End If
                        End If

                        If flagErr Then
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        End If
                    End If

                    ' FINE_OK is the default; any error left in flagErr turns it into FINE_ERROR.
                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_OK

                    If flagErr = True Then
                        stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
                    End If


                ' Sets OK and the green LED; the caller sees the result once TORNA_IDLE and IDLE
                ' have run.
                Case STATI_AUTOMA_UPG_MAIN.FINE_OK
                    LabelMsg.Text = "OK"
                    log.Msg("Fine Upgrade", True)

                    objSpione.SetLed(UserControlLed.LED_STATUS.ON_GREEN)

                    risultato = RISULTATO_UPGRADE.OK
                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TORNA_IDLE


                Case STATI_AUTOMA_UPG_MAIN.FINE_ERROR, STATI_AUTOMA_UPG_MAIN.FINE_ABORT
                    LabelMsg.Text = "ERRORE"
                    log.Err("Fine Upgrade")

                    objSpione.SetLed(UserControlLed.LED_STATUS.ON_RED)

                    ' Abort and error share this branch; only an abort changes the code to
                    ' OPERAZIONE_ANNULLATA.
                    If stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ABORT Then
                        risultato = RISULTATO_UPGRADE.OPERAZIONE_ANNULLATA
                    End If

                    ' Guards against reporting OK from an error path that did not set its own
                    ' code.
                    If risultato = RISULTATO_UPGRADE.OK Then
                        risultato = RISULTATO_UPGRADE.ERRORE
                    End If

                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TORNA_IDLE


                    ' After an error, Tx_Monitor_X is sent and the port is set back to 9600; both
                    ' results are ignored.
                    Tx_Monitor_X(5, 100)
                    SettaBaudSeriale(9600)

                Case STATI_AUTOMA_UPG_MAIN.TORNA_IDLE
                    ' Inline 1 s wait before IDLE, which lets StartUpgrade's loop end.
                    Aspetta(1000)
                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.IDLE

                Case Else
                    log.Err("stato_automa=" & stato_automa_upg_main)
                    risultato = RISULTATO_UPGRADE.ERRORE
                    stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.TORNA_IDLE
            End Select
        Catch ex As Exception
            log.Err(ex.ToString)

            ' Any exception in a state ends the run through FINE_ERROR with plain ERRORE.
            stato_automa_upg_main = STATI_AUTOMA_UPG_MAIN.FINE_ERROR
            risultato = RISULTATO_UPGRADE.ERRORE
        End Try
    End Sub


    ''' <summary>
    ''' Normal path: START, LOAD_FILE, APRO_SERIALE, INIT_COMUNICAZIONE, VERIFICO_CRC,
    ''' LEGGO_VERSIONE_ATTUALE, GO_TO_MONITOR, TX_NEXT_LINE for each line, TX_REBOOT, RILEGGO_CRC,
    ''' FINE_OK, TORNA_IDLE.
    ''' </summary>
    Private Enum STATI_AUTOMA_UPG_TUNNEL
        IDLE = 0
        START = 1
        LOAD_FILE = 2
        APRO_SERIALE = 3
        STATI_AUTOMA_UPG_MAIN = 4
        INIT_COMUNICAZIONE = 5
        VERIFICO_CRC = 6
        LEGGO_VERSIONE_ATTUALE = 7
        GO_TO_MONITOR = 8
        TX_NEXT_LINE = 9
        TX_REBOOT = 10
        RILEGGO_CRC = 11
        FINE_OK = 12
        FINE_ERROR = 13
        FINE_ABORT = 14
        TORNA_IDLE = 15
    End Enum

    Dim stato_automa_upg_tunnel, stato_automa_upg_tunnel_old As STATI_AUTOMA_UPG_TUNNEL
    ''' <summary>
    ''' Runs one step of the tunnel upgrade per call. Every device exchange is a header FF command
    ''' checked by TxCommandTunnel, and the request and pause handling is the same as in
    ''' AutomaUpgMain.
    ''' </summary>
    Private Sub AutomaUpgTunnel()
        Dim flagCambiato As Boolean
        Dim res As Boolean
        Dim result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE

        Try
            'gestione richieste esterne
            If flag_req_start Then
                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.START
            ElseIf flag_req_stop Then
                log.Msg("ATTENZIONE! flag_req_stop=true", True)
                flag_req_stop = False
                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ABORT
            End If

            'per vedere quando cambio stato
            flagCambiato = False
            If stato_automa_upg_tunnel <> stato_automa_upg_tunnel_old Then
                log.Msg("AutomaUpgTunnel: stato=" & stato_automa_upg_tunnel.ToString, True)
                flagCambiato = True
                stato_automa_upg_tunnel_old = stato_automa_upg_tunnel
            End If

            If flag_req_start Then
                rolexPausa.Timeout(0)
            End If

            If rolexPausa.TimeoutExpired = False Then Exit Sub


            'AUTOMA
            Select Case stato_automa_upg_tunnel
                Case STATI_AUTOMA_UPG_TUNNEL.IDLE
                    flag_running = False
                    If flag_req_start Then
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.START
                    End If

                    numero_linee_tot = 0


                Case STATI_AUTOMA_UPG_TUNNEL.START
                    ' Unlike the main START, the result is reset before the fields and the LED is
                    ' not touched.
                    risultato = RISULTATO_UPGRADE.ERRORE

                    log.Msg("--> Start upgrade Tunnel", True)
                    log.Msg("nome_file upgrade = " & nome_file_upgrade, True)

                    numero_linee_tot = 0
                    LabelMsg.Text = ""
                    crc_file = ""
                    flag_req_start = False
                    flag_req_stop = False

                    flag_running = True
                    ' Resets the counter that VERIFICO_CRC uses for its retries.
                    retry_automa = 0

                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.LOAD_FILE


                Case STATI_AUTOMA_UPG_TUNNEL.LOAD_FILE
                    Dim flagAbortUpg As Boolean = False

                    'verifico se il file upg esiste
                    If IO.File.Exists(nome_file_upgrade) = False Then
                        flagAbortUpg = True
                        log.Err("File upgrade " & nome_file_upgrade & " non esiste!")
                    End If

                    'verifico che l'estensione sia ok (in base al protocollo CCTALK)
                    If Not flagAbortUpg Then
                        Dim sEstensione As String = Path.GetExtension(nome_file_upgrade)
                        ' The comparison is case-sensitive, so ".HEX" is rejected.
                        If sEstensione <> ".hex" Then
                            flagAbortUpg = True
                            log.Err("File upgrade non di tipo .hex!")
                        End If
                    End If

                    'carico il file
                    If flagAbortUpg = False Then
                        linesUpg = Nothing
                        linesUpg = System.IO.File.ReadAllLines(nome_file_upgrade)

                        numero_linee_tot = 0
                        numero_linee_trasmesse = 0

                        ' Lines are kept as read: no trimming and no removal of blank lines, so
                        ' the count includes them.
                        If Not IsNothing(linesUpg) Then
                            If linesUpg.GetLength(0) > 0 Then
                                numero_linee_tot = linesUpg.GetLength(0)

                                log.Msg("numero_linee_tot=" & numero_linee_tot, True)
                            Else
                                log.Err("File upgrade vuoto!")
                                flagAbortUpg = True
                            End If
                        Else
                            log.Err("File upgrade non valido (nothing)!")
                            flagAbortUpg = True
                        End If
                    End If

                    If flagAbortUpg Then
                        risultato = RISULTATO_UPGRADE.ERRORE_IMPOSTAZIONI
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                    Else
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.APRO_SERIALE
                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.APRO_SERIALE
                    Dim flagErr As Boolean = False

                    If Not objCCTalk.ComOpenConRetry(0, 9600, False, True, 1000) Then
                        flagErr = True
                        log.Err("objCCTalk.ComOpenConRetry=false")
                    End If

                    If flagErr Then
                        risultato = RISULTATO_UPGRADE.ERRORE_SERIALE
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                    Else
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.INIT_COMUNICAZIONE
                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.INIT_COMUNICAZIONE
                    Dim flagErr As Boolean = False

                    ' Only a stacker is put to 9600 on both ends; a failure ends with
                    ' ERRORE_COMUNICAZIONE.
                    If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.STACKER Then
                        If Not Tx_CCTalk_Cambia_Baud(9600, True) Then
                            log.Err("Tx_CCTalk_Cambia_Baud=false")
                            flagErr = True
                        End If
                    End If

                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.VERIFICO_CRC

                    If flagErr Then
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                        risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                    End If

                ' Reads the CRC through the tunnel. A NACK skips the version read and goes to the
                ' monitor, other failures retry every 500 ms, and an equal stored CRC without
                ' forced update ends OK.
                Case STATI_AUTOMA_UPG_TUNNEL.VERIFICO_CRC
                    Dim sMyCrc As String = ""
                    crc_file = Load_Crc_File()
                    LabelCrc.Text = crc_file.ToUpper()

                    Dim flagAvantiTotale As Boolean = False
                    If Tx_CCTalk_Tunnel_Calc_Crc(sMyCrc, result_comunicazione) Then
                        flagAvantiTotale = True
                        log.Msg("Tx_CCTalk_Tunnel_Calc_Crc: Crc = 0x" & sMyCrc, True)
                    Else

                    End If

                    If Not flagAvantiTotale Then
                        ' A NACK means the device answered but refused, so the flash goes ahead
                        ' without further retries.
                        If result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL Then
                            log.Err("Tx_CCTalk_Tunnel_Calc_Crc: result_comunicazione=" & result_comunicazione.ToString & " !!!")

                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.GO_TO_MONITOR

                        Else
                            log.Err("Tx_CCTalk_Tunnel_Calc_Crc: result_comunicazione=" & result_comunicazione.ToString & "; retry=" & retry_automa)

                            ' The state is left unchanged, so the next pass, after 500 ms, reads
                            ' again.
                            retry_automa += 1
                            If retry_automa > MAX_RETRY_TX_RILEGGI_CRC Then
                                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                                risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                            Else
                                AutomaPausa(500)
                            End If
                        End If
                    Else
                        log.Msg("Crc dispositivo = 0x" & sMyCrc, True)
                        ' An empty CRC does not stop the flow; it goes to the version read and
                        ' then to the flash.
                        If sMyCrc.Trim.Length <= 0 Then
                            log.Err("Crc stacker = nullo!")
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.LEGGO_VERSIONE_ATTUALE
                        Else
                            If flag_aggiorna_sempre Then
                                log.Msg("Attenzione: flag_aggiorna_sempre=true", True)
                            End If
                            ' Exact string comparison, stricter than the check done after
                            ' flashing.
                            If sMyCrc <> crc_file Or flag_aggiorna_sempre Then
                                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.LEGGO_VERSIONE_ATTUALE
                            Else
                                log.Msg("Upgrade non necessario!", True)
                                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_OK
                            End If
                        End If
                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.LEGGO_VERSIONE_ATTUALE
                    Dim sSwRev As String = ""
                    ' The version is only logged; its value does not affect the flow.
                    If Tx_CCTalk_Tunnel_Leggi_Versione(sSwRev, result_comunicazione) Then
                        log.Msg(tipo_dispositivo_da_aggiornare.ToString & ": versione=" & sSwRev, True)
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.GO_TO_MONITOR
                    Else
                        log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: result_comunicazione=" & result_comunicazione.ToString)

                        ' A NACK here still allows the move to monitor mode; any other failure
                        ' ends the run.
                        If result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL Then 'il nack è x i cashflow 1.36
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.GO_TO_MONITOR
                        Else
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        End If
                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.GO_TO_MONITOR
                    ' The monitor version that follows is read only for the log, and its failure
                    ' is ignored.
                    If Tx_CCTalk_Tunnel_Goto_Monitor(result_comunicazione) Then
                        Dim sRitornoAscii As String = ""

                        If Tx_CCTalk_Tunnel_Leggi_Versione_Monitor(sRitornoAscii) Then
                            log.Msg("Versione Monitor: " & sRitornoAscii, True)
                        Else
                            'errore!
                        End If

                        ' The transfer always starts from the first line with a fresh retry
                        ' counter.
                        indiceLinea = 0
                        retry_automa = 0
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.TX_NEXT_LINE
                    Else
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR

                        If result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL Then
                            ' A NACK on the monitor command is reported as
                            ' ERRORE_COMUNICAZIONE_SPI, any other failure as ERRORE_COMUNICAZIONE.
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE_SPI
                        Else
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        End If

                        log.Err("Tx_CCTalk_Tunnel_Goto_Monitor: result_comunicazione=" & result_comunicazione.ToString)
                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.TX_NEXT_LINE
                    Dim flagErr As Boolean = False

                    ' Sends linesUpg(indiceLinea); see Tx_CCTalk_Tunnel_Write_Next_Line for the
                    ' framing.
                    res = Tx_CCTalk_Tunnel_Write_Next_Line()

                    If res Then
                        retry_automa = 0
                        indiceLinea += 1
                        If indiceLinea > UBound(linesUpg) Then
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.TX_REBOOT
                        End If
                        ' Logs every 50th line and the last one.
                        If indiceLinea Mod 50 = 0 Or indiceLinea > UBound(linesUpg) Then
                            log.Msg(indiceLinea & "/" & numero_linee_tot & " ...", True)
                        End If

                    Else
                        log.Err("retry=" & retry_automa)

                        retry_automa += 1
                        If retry_automa > MAX_RETRY_TX_NEXT_LINE Then
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        Else
                            ' The same line is resent after 100 ms; after more than
                            ' MAX_RETRY_TX_NEXT_LINE failures the run ends.
                            AutomaPausa(100)
                        End If
                    End If

                    numero_linee_trasmesse = indiceLinea

                ' Closes the monitor session and restarts the device. A stacker is switched to
                ' checksum mode, other devices get a tunnel command whose answer is only logged;
                ' then a reset, factory command enabling and, for a stacker, checksum mode again.
                Case STATI_AUTOMA_UPG_TUNNEL.TX_REBOOT
                    Dim flagErr As Boolean = False
                    If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.STACKER Then
                        If Not Tx_CCTalk_Set_Protocollo_Con_Chksum() Then
                            log.Err("Tx_CCTalk_Set_Protocollo_Con_Chksum=false")
                            flagErr = True
                        End If
                    Else
                        Dim msgRx As New CMyCCTalk.tCCTalkMsg
                        Dim msgTx2 As New CMyCCTalk.tCCTalkMsg
                        msgTx2.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
                        msgTx2.header = "FF"
                        msgTx2.sData = "0AEA00"

                        ' The result is only logged, and the reset below runs either way.
                        If Me.TxCommandTunnel(msgTx2, msgRx, result_comunicazione) Then
                        End If

                        log.Msg("res=" & result_comunicazione.ToString, True)
                    End If

                    If Not flagErr Then
                        Aspetta(500)

                        ' Sends header 01 to the directly connected device, after a 500 ms wait.
                        If Not Tx_CCTalk_Reset() Then
                            log.Err("Tx_CCTalk_Reset=false")
                            flagErr = True
                        Else
                            log.Msg("Tx_CCTalk_Reset: ok!", True)
                        End If
                    End If

                    If Not flagErr Then
                        Aspetta(500)

                        ' Factory commands are enabled again after the reset, and the checksum
                        ' mode of a stacker is set once more.
                        If Not objCCTalk.Abilitazione_Comandi_Fabbrica(False, , False) Then
                            log.Err("Abilitazione_Comandi_Fabbrica=false")
                            flagErr = True
                        End If
                    End If


                    If Not flagErr Then
                        If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.STACKER Then
                            If Not Tx_CCTalk_Set_Protocollo_Con_Chksum() Then
                                log.Err("Tx_CCTalk_Set_Protocollo_Con_Chksum=false")
                                flagErr = True
                            End If
                        End If
                    End If


                    If Not flagErr Then
                        ' Gives the device a second before the first CRC reread, and resets the
                        ' counter that RILEGGO_CRC uses.
                        AutomaPausa(1000)

                        retry_automa = 0
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.RILEGGO_CRC
                    Else
                        stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                        risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                    End If

                ' Reads the CRC after flashing; here flagErr is True when the read succeeded.
                ' Failed or empty reads retry every 500 ms up to MAX_RETRY_TX_RILEGGI_CRC.
                Case STATI_AUTOMA_UPG_TUNNEL.RILEGGO_CRC
                    Dim flagErr As Boolean = False
                    Dim sMyCrc As String = ""

                    If Tx_CCTalk_Tunnel_Calc_Crc(sMyCrc, result_comunicazione) Then
                        flagErr = True
                        log.Msg("Tx_CCTalk_Tunnel_Calc_Crc: Crc = 0x" & sMyCrc, True)
                    Else

                    End If

                    If sMyCrc.Trim.Length <= 0 Or Not flagErr Then
                        log.Err("Tx_CCTalk_Tunnel_Calc_Crc: result_comunicazione=" & result_comunicazione.ToString & "; retry=" & retry_automa)

                        retry_automa += 1
                        If retry_automa > MAX_RETRY_TX_RILEGGI_CRC Then
                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        Else
                            AutomaPausa(500)
                        End If
                    Else
                        ' Accepts either an exact match or a looser one: the device CRC is
                        ' byte-swapped and its first three characters are compared with characters
                        ' 2 to 4 of the stored one. For device "1234", mCrc is "3412" cut to
                        ' "341", and a stored "A341" gives cCrc "341", so the check passes. A
                        ' stored CRC shorter than four characters throws, and the Catch ends the
                        ' run.
                        If Not IsEmpty(crc_file) And Not flag_aggiorna_sempre Then
                            Dim mCrc As String = sMyCrc.Substring(2, 2) & sMyCrc.Substring(0, 2)
                            mCrc = mCrc.Substring(0, 3)
                            Dim cCrc As String = crc_file.Substring(1, 3)
                            If sMyCrc <> crc_file And cCrc <> mCrc Then
                                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                                log.Err("sMyCrc <> crc_file")
                                risultato = RISULTATO_UPGRADE.ERRORE_CRC
                                ' Clearing flagErr here keeps the save block below from storing
                                ' the mismatching CRC.
                                flagErr = False
                            Else
                                log.Msg("Rilettura crc=OK!", True)
                                stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_OK
                            End If
                        Else

                        End If


                        ' Stores the reread CRC when none was stored, when the update was forced,
                        ' or when only the loose match held; it also sets FINE_OK.
                        If flagErr And (sMyCrc <> crc_file Or flag_aggiorna_sempre) Then
                            log.Msg("Salvo il crc nei settings! sMyCrc=" & sMyCrc, True)

                            Save_Crc_File(sMyCrc)

                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_OK
                        End If

                        LabelCrc.Text = sMyCrc.ToUpper()

                        'verifico se la versione è variata!
                        Dim sSwRev As String = ""
                        Aspetta(50)

                        ' The version is read again even after a good CRC; a failure replaces
                        ' FINE_OK with FINE_ERROR.
                        If Tx_CCTalk_Tunnel_Leggi_Versione(sSwRev, result_comunicazione) Then
                            log.Msg(tipo_dispositivo_da_aggiornare.ToString & ": versione=" & sSwRev, True)
                        Else
                            log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: result_comunicazione=" & result_comunicazione.ToString)

                            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
                            risultato = RISULTATO_UPGRADE.ERRORE_COMUNICAZIONE
                        End If


                    End If

                Case STATI_AUTOMA_UPG_TUNNEL.FINE_OK
                    ' Shows the translated "OK" in green; unlike the main machine, the LED is left
                    ' as it was.
                    LabelMsg.Text = Traduci(FRASI.OK, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
                    LabelMsg.ForeColor = Color.DarkGreen
                    log.Msg("Fine Upgrade", True)

                    risultato = RISULTATO_UPGRADE.OK
                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.TORNA_IDLE


                Case STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR, STATI_AUTOMA_UPG_TUNNEL.FINE_ABORT
                    LabelMsg.Text = Traduci(FRASI.ERRORE, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
                    LabelMsg.ForeColor = Color.Red
                    log.Err("Fine Upgrade")

                    ' Abort and error share this branch; only an abort changes the code to
                    ' OPERAZIONE_ANNULLATA.
                    If stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ABORT Then
                        risultato = RISULTATO_UPGRADE.OPERAZIONE_ANNULLATA
                    End If

                    If risultato = RISULTATO_UPGRADE.OK Then
                        risultato = RISULTATO_UPGRADE.ERRORE
                    End If


                    ' On the way to idle the port is set back to 9600, with no monitor command,
                    ' unlike the main machine.
                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.TORNA_IDLE

                    'rimetto tutto a 9600
                    SettaBaudSeriale(9600)

                Case STATI_AUTOMA_UPG_TUNNEL.TORNA_IDLE
                    ' Inline 1 s wait before IDLE, which lets StartUpgrade's loop end.
                    Aspetta(1000)
                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.IDLE

                Case Else
                    ' Any state without a case ends up here and goes back to idle with ERRORE.
                    log.Err("stato_automa=" & stato_automa_upg_tunnel)

                    risultato = RISULTATO_UPGRADE.ERRORE

                    stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.TORNA_IDLE
            End Select


        Catch ex As Exception
            log.Err(ex.ToString)

            ' Any exception in a state ends the run through FINE_ERROR with plain ERRORE.
            stato_automa_upg_tunnel = STATI_AUTOMA_UPG_TUNNEL.FINE_ERROR
            risultato = RISULTATO_UPGRADE.ERRORE

        End Try

    End Sub

    ''' <summary>
    ''' Sends the single byte &amp;H56 to the monitor, waiting 50 ms, up to num_retry times. It
    ''' succeeds when the reply is longer than what was sent, and returns the remaining bytes as
    ''' characters.
    ''' </summary>
    Private Function Tx_Monitor_V(ByRef sRxAscii As String, Optional ByVal num_retry As Integer = 3) As Boolean
        Try
            sRxAscii = ""

            For i = 0 To num_retry - 1
                Dim res As String
                Dim bufferTX(0 To 0) As Byte
                bufferTX(0) = &H56
                Dim bufferRX() As Byte = Nothing

                res = objCCTalk.SendToMonitor(bufferTX, 50, bufferRX, 0)
                If res.Trim.Length > 0 Then
                    If UBound(bufferRX) > UBound(bufferTX) Then

                        ' Skips as many leading reply bytes as were sent: for a one-byte command,
                        ' the text starts at bufferRX(1).
                        For j = UBound(bufferTX) + 1 To UBound(bufferRX)
                            sRxAscii = sRxAscii & Chr(bufferRX(j))
                        Next

                        Return True
                    End If
                End If

                log.Err("Tx_Monitor_V: sRxAscii=" & sRxAscii & "; retry=" & i)
            Next
        Catch ex As Exception
            log.Ex("Tx_Monitor_V", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends the single byte &amp;H58 to the monitor up to numMaxRetry times. A reply counts as
    ''' success when byte 1 or the last byte is &amp;H30; exceptions are swallowed and return False.
    ''' </summary>
    Private Function Tx_Monitor_X(Optional ByVal numMaxRetry As Integer = 5, Optional ByVal maxWaitRxMs As Integer = 100) As Boolean
        Try

            Dim i As Integer
            While i < numMaxRetry
                Dim res As String
                Dim bufferTX(0 To 0) As Byte
                bufferTX(0) = &H58
                Dim bufferRX() As Byte = Nothing

                res = objCCTalk.SendToMonitor(bufferTX, maxWaitRxMs, bufferRX)
                If res.Trim.Length > 0 Then
                    ' At least two bytes are needed before bufferRX(1) can be read.
                    If UBound(bufferRX) >= 1 Then
                        If bufferRX(1) = &H30 Or bufferRX(UBound(bufferRX)) = &H30 Then
                            Return True
                        End If
                    End If
                End If

                i += 1
                log.Err("Tx_Monitor_X: retry=" & i)
            End While

        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends the single byte &amp;H26 to the monitor up to numMaxRetry times and succeeds when the
    ''' last reply byte is &amp;H30; TX_CAMBIA_BAUD switches the local port only afterwards.
    ''' </summary>
    Private Function Tx_Monitor_Baud38400(Optional ByVal numMaxRetry As Integer = 5, Optional ByVal maxWaitRxMs As Integer = 100) As Boolean
        Try

            Dim i As Integer
            While i < numMaxRetry
                Dim res As String
                Dim bufferTX(0 To 0) As Byte
                bufferTX(0) = &H26
                Dim bufferRX() As Byte = Nothing

                res = objCCTalk.SendToMonitor(bufferTX, maxWaitRxMs, bufferRX)
                If res.Trim.Length > 0 Then
                    If bufferRX(UBound(bufferRX)) = &H30 Then 'ultimo byte
                        Return True
                    End If
                End If

                i += 1
                log.Err("Tx_Monitor_Baud38400: retry=" & i)
            End While

        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends one encoded file line with a 3000 ms wait and returns the last reply byte through
    ''' answer. Only &amp;H30 counts as success; other values are logged with their text, and answer
    ''' stays untouched when there is no reply.
    ''' </summary>
    Private Function Tx_Monitor_Next_Line_Upg(ByVal bufferTx() As Byte, ByRef answer As Byte)
        Try
            Dim bufferRX() As Byte = Nothing
            Dim res As String

            res = objCCTalk.SendToMonitor(bufferTx, 3000, bufferRX)
            If res.Trim.Length > 0 Then
                ' Only the last byte is read, so any bytes before it do not change the result.
                answer = bufferRX(UBound(bufferRX))

                If answer = &H30 Then 'ok
                    Return True
                Else 'errore
                    Dim sErr As String = "rx=0x" & Hex(answer) & " ("
                    Select Case answer
                        Case 49 '&H31
                            sErr &= "upgrade record no match with slave"
                        Case 50
                            sErr &= "flash erase error"
                        Case 51
                            sErr &= "checksum error (after decription)"
                        Case 52
                            sErr &= "flash program error"
                        Case 53
                            sErr &= "unknow code or format error"
                        Case 54
                            sErr &= "Back door error key "
                        Case Else
                            sErr &= "???"
                    End Select
                    sErr &= ")"

                    log.Err("Tx_Monitor_Next_Line_Upg: " & sErr)

                End If

            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same exchange, answer decoding and logging as the two-argument overload.
    ''' </summary>
    Private Function Tx_Monitor_Next_Line_Upg(ByVal bufferTx() As Byte, ByRef answer As Byte, ByVal max_num_byte As Integer)
        Try
            Dim bufferRX() As Byte = Nothing
            Dim res As String

            res = objCCTalk.SendToMonitor(bufferTx, 3000, bufferRX)
            If res.Trim.Length > 0 Then
                answer = bufferRX(UBound(bufferRX))

                If answer = &H30 Then 'ok
                    Return True
                Else 'errore
                    Dim sErr As String = "rx=0x" & Hex(answer) & " ("
                    Select Case answer
                        Case 49 '&H31
                            sErr &= "upgrade record no match with slave"
                        Case 50
                            sErr &= "flash erase error"
                        Case 51
                            sErr &= "checksum error (after decription)"
                        Case 52
                            sErr &= "flash program error"
                        Case 53
                            sErr &= "unknow code or format error"
                        Case 54
                            sErr &= "Back door error key "
                        Case Else
                            sErr &= "???"
                    End Select
                    sErr &= ")"

                    log.Err("Tx_Monitor_Next_Line_Upg: " & sErr)
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends header 01 in checksum mode with TxCommand's default timing; the result is that call's
    ''' result.
    ''' </summary>
    Private Function Tx_CCTalk_Reset() As Boolean
        Try
            Dim msg As New CMyCCTalk.tCCTalkMsg

            msg.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msg.header = "01"

            Return objCCTalk.TxCommand(msg)
        Catch ex As Exception
            log.Err("Tx_CCTalk_Reset: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends factory command "06" with a 500 ms wait; any failure or exception returns False.
    ''' </summary>
    Private Function Tx_CCTalk_Cmd_Upgrade() As Boolean
        Try

            If objCCTalk.SendComandoFactory("06", "", "", 500, False, 0) Then
                Return True
            Else
                log.Err("Tx_CCTalk_Cmd_Upgrade=false")
            End If

        Catch ex As Exception
            log.Err("Tx_CCTalk_Cmd_Upgrade: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the application CRC over an encrypted session. It remembers whether encryption was on,
    ''' runs the key exchange, forces encryption and reads the CRC. If encryption was off before, it
    ''' resets the device, waits 1 s, sets checksum mode for a reader, enables factory commands and
    ''' turns encryption off again.
    ''' </summary>
    Private Function Tx_CCTalk_Calculate_Crc_Applicazione_Cripto(ByRef sCrc As String) As Boolean
        Try
            sCrc = ""


            ' Remembered so that the device is put back into plain mode only when it started that
            ' way.
            Dim flag_comunicazioneCripto As Boolean = objCCTalk.flag_comunicazione_cripto

            If Not objCCTalk.ScambioChiaviDiffieHellman Then
                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: ScambioChiaviDiffieHellman=false!")
                Return False
            End If

            objCCTalk.flag_comunicazione_cripto = True

            ' The communication result is not kept here; only success or failure counts.
            If Not Tx_CCTalk_Calculate_Crc_Applicazione(sCrc, CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) Then
                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: Tx_CCTalk_Calculate_Crc_Applicazione=false!")
                Return False
            End If

            If flag_comunicazioneCripto = False Then
                'ripristino
                If Not Tx_CCTalk_Reset() Then
                    log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: Tx_CCTalk_Reset=false")
                    Return False
                End If


                'sperimentale!
                ModuloUtility.Aspetta(1000)

                If tipo_dispositivo_da_aggiornare = TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.LETTORE Then 'x la libra, lo stacker e i wr è già fatto in automa
                    If Not Tx_CCTalk_Set_Protocollo_Con_Chksum() Then
                        log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: Tx_CCTalk_Set_Protocollo_Con_Chksum=false")
                        Return False
                    End If
                End If


                If Not objCCTalk.Abilitazione_Comandi_Fabbrica(False, , False) Then
                    log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: Abilitazione_Comandi_Fabbrica=false")
                    Return False
                End If

                ' Cleared only after every restore step has succeeded; an early failure returns
                ' False with encryption still set on the link.
                objCCTalk.flag_comunicazione_cripto = False
            End If

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Calculate_Crc_Applicazione_Cripto: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Asks for the two-byte application CRC with header C5, in up to three attempts: 500 ms for
    ''' the first answer, 1000 ms for later ones, 200 ms apart. res holds the outcome of the last
    ''' attempt.
    ''' </summary>
    Private Function Tx_CCTalk_Calculate_Crc_Applicazione(ByRef sCrc As String, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            sCrc = ""

            For iRetry = 0 To 2 'forzo la lettura di crc a molti retry
                ' The request is built in msgRx and the reply lands in msgTx, as the TxCommand
                ' call below passes them.
                Dim msgTx As New CMyCCTalk.tCCTalkMsg
                Dim msgRx As New CMyCCTalk.tCCTalkMsg
                msgRx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
                msgRx.header = "C5" '197

                If iRetry > 0 Then
                    msgRx.rx_timeout_ms = 1000
                    msgRx.num_max_retry = 1
                Else
                    msgRx.rx_timeout_ms = 500
                    msgRx.num_max_retry = 1
                End If
                ' Asks TxCommand to detect a device in monitor mode, which stops the retries at
                ' once.
                msgRx.flag_enable_verifica_se_in_monitor = True

                If objCCTalk.TxCommand(msgRx, msgTx, res) Then
                    If msgTx.numByteData >= 2 Then
                        ' Formats the first two data bytes as four-digit upper-case hex: bytes &HA
                        ' and &H3F give "0A3F".
                        sCrc = Hex(msgTx.bufferData(0)).PadLeft(2, "0"c) & Hex(msgTx.bufferData(1)).PadLeft(2, "0"c)
                        Return True
                    Else
                        ' A reply with fewer than two data bytes counts as invalid and is retried.
                        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    End If
                End If

                If res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_IN_MONITOR Then
                    log.Err("Tx_CCTalk_Calculate_Crc_Applicazione:" & res.ToString & " (#" & iRetry & ")")
                    Exit For
                End If

                ModuloUtility.Aspetta(200)

                log.Err("Tx_CCTalk_Calculate_Crc_Applicazione:" & res.ToString & " (#" & iRetry & ")")
            Next


        Catch ex As Exception
            log.Err("Tx_CCTalk_Calculate_Crc_Applicazione: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends factory command "25" with data "00" and a 500 ms wait; callers use it to put the
    ''' device into checksum mode before CRC and upgrade commands.
    ''' </summary>
    Private Function Tx_CCTalk_Set_Protocollo_Con_Chksum() As Boolean
        Try
            If objCCTalk.SendComandoFactory("25", "00", "", 500, False, 5) Then
                'ok
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Set_Protocollo_Con_Chksum", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Asks the device to change its speed with factory command "20" ("00" for 9600, "01"
    ''' otherwise), then sets the local port. If the first try fails, the port is moved to the other
    ''' speed and the command is sent again. If the device also refuses the second try, the port
    ''' goes back to its starting speed and the call returns False.
    ''' </summary>
    Private Function Tx_CCTalk_Cambia_Baud(ByVal baud_desiderata As Long, Optional ByVal flag_cambia_anche_la_seriale As Boolean = True) As Boolean
        Try
            Dim minBaud As Long
            Dim maxBaud As Long

            ' minBaud keeps the starting port speed, used as the fallback.
            minBaud = objCCTalk.GetMyBaudrate
            maxBaud = objCCTalk.GetMyBaudrate

            Dim flagCambiato As Boolean = False
            ' Two tries: with the port at 38400 and a wanted 9600, for example, a failed first try
            ' moves the port to 9600, and if the second try succeeds the port ends at 9600.
            For i As Integer = 0 To 1
                If baud_desiderata = 9600 Then
                    If objCCTalk.SendComandoFactory("20", "00", "", 500, False, 0) Then
                        flagCambiato = True
                    End If
                Else
                    If objCCTalk.SendComandoFactory("20", "01", "", 500, False, 0) Then
                        flagCambiato = True
                    End If
                End If

                maxBaud = objCCTalk.GetMyBaudrate
                If flagCambiato = False Then
                    If maxBaud = 9600 Then
                        objCCTalk.ComSetBaudRate(38400)
                    Else
                        objCCTalk.ComSetBaudRate(9600)
                    End If
                End If

                If flagCambiato Then Exit For

            Next

            If flagCambiato = False Then flag_cambia_anche_la_seriale = False
            ' With flag_cambia_anche_la_seriale False the port returns to its starting speed even
            ' after a successful command.
            If flag_cambia_anche_la_seriale = False Then baud_desiderata = minBaud

            ' A failure to set the port makes the whole call fail even when the device accepted
            ' the command.
            If Not objCCTalk.ComSetBaudRate(baud_desiderata) Then
                flagCambiato = False
            End If

            Return flagCambiato
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Cambia_Baud", ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Runs a tunnel command and judges the reply by its first data byte: &amp;H80 with nothing
    ''' after it gives ACK_TUNNEL, &amp;H80 with more data gives OK, &amp;HF gives
    ''' ERRORE_NACK_TUNNEL, anything else or no data gives ERRORE_RISPOSTA_NON_VALIDA. Only the
    ''' &amp;H80 cases return True.
    ''' </summary>
    Private Function TxCommandTunnel(ByVal msgTx As CMyCCTalk.tCCTalkMsg, ByRef msgRx As CMyCCTalk.tCCTalkMsg, ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Try
            If objCCTalk.TxCommand(msgTx, msgRx, result_comunicazione) Then
                If msgRx.numByteData > 0 Then 'ricevo almeno un byte

                    If msgRx.bufferData(0) = Val("&h80") Then 'ack
                        If msgRx.numByteData = 1 Then
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK_TUNNEL
                        Else
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
                        End If

                        Return True
                    ElseIf msgRx.bufferData(0) = &HF Then
                        result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL
                    Else
                        result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    End If

                Else
                    result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                End If
            End If
        Catch ex As Exception
            log.Err("TxCommandTunnel: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Reads the tunnel device CRC. The reply needs at least three data bytes; byte 0 is the
    ''' acknowledge checked by TxCommandTunnel, and the CRC is built from bytes 2 and 1, in that
    ''' order.
    ''' </summary>
    Private Function Tx_CCTalk_Tunnel_Calc_Crc(ByRef sCrc As String, ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Try
            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            sCrc = ""
            Dim flagOk As Boolean = False

            Dim msgTx1 As New CMyCCTalk.tCCTalkMsg
            Dim msgRx1 As New CMyCCTalk.tCCTalkMsg

            msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx1.header = "FF"
            msgTx1.sData = "0AD00300" & "00" & "02"
            If TxCommandTunnel(msgTx1, msgRx1, result_comunicazione) Then
                If msgRx1.numByteData >= 3 Then
                    ' For data bytes &H80, &H34, &H12, for example, the CRC string is "1234".
                    sCrc = Hex(msgRx1.bufferData(2)).PadLeft(2, "0"c) & Hex(msgRx1.bufferData(1)).PadLeft(2, "0"c)

                    flagOk = True
                Else
                    result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                End If
            End If

            If flagOk = False Then
                log.Err("msgRx.sData=" & msgRx1.sData)
            End If
            Return flagOk
        Catch ex As Exception
            log.Err("Tx_CCTalk_Tunnel_Calc_Crc: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Repeats the tunnel version request every 250 ms until tempo_attesa_max_ms has elapsed (5 s
    ''' by default) and returns the reply text without its first character.
    ''' </summary>
    Private Function Tx_CCTalk_Tunnel_Leggi_Versione(ByRef sSwRev As String, ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE, Optional ByVal tempo_attesa_max_ms As Integer = 5000) As Boolean
        Try
            Dim myCrono As New CMyCrono
            Dim flagOk As Boolean = False
            sSwRev = ""

            myCrono.Timeout(tempo_attesa_max_ms)

            While Not myCrono.TimeoutExpired
                Dim msgRx1 As New CMyCCTalk.tCCTalkMsg
                Dim msgTx1 As New CMyCCTalk.tCCTalkMsg

                msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
                msgTx1.header = "FF"
                msgTx1.sData = "0AD00300" & "00" & "03"
                If TxCommandTunnel(msgTx1, msgRx1, result_comunicazione) Then
                    If msgRx1.numByteData >= 3 Then
                        ' Mid from position 2 drops the first character of the ASCII reply.
                        sSwRev = Mid(msgRx1.sRxDataAscii, 2)
                        flagOk = True
                        Exit While
                    Else
                        log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: msgRx.numByteData =" & msgRx1.numByteData)
                        result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    End If
                Else
                    ' result_comunicazione keeps the outcome of the last attempt, which lets the
                    ' callers tell a NACK from other failures.
                    If IsEmpty(msgRx1.sData) = False Then
                        log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: msgRx.sData=" & msgRx1.sData)
                    End If
                    log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: result_comunicazione =" & result_comunicazione.ToString)
                End If

                Aspetta(250)
            End While

            If Not flagOk Then
                log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: myCrono.TimeoutExpired")
            Else
                log.Msg("Tx_CCTalk_Tunnel_Leggi_Versione: ok! sSwRev=" & sSwRev, True)
                Return True
            End If

        Catch ex As Exception
            log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends the tunnel command that starts monitor mode, up to five times with 50 ms between
    ''' tries. result_comunicazione keeps the last outcome so that the caller can report a NACK
    ''' separately.
    ''' </summary>
    Private Function Tx_CCTalk_Tunnel_Goto_Monitor(ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Try
            Dim msgRx1 As New CMyCCTalk.tCCTalkMsg
            Dim msgTx1 As New CMyCCTalk.tCCTalkMsg

            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE

            msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx1.header = "FF"
            msgTx1.sData = "0AE000"

            For i = 1 To 5
                If TxCommandTunnel(msgTx1, msgRx1, result_comunicazione) Then
                    Return True
                End If

                Aspetta(50)
            Next

        Catch ex As Exception
            log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Single attempt of the tunnel version request that ends in "01"; the reply text without its
    ''' first character goes to sSwRev, and a reply of fewer than three data bytes fails.
    ''' </summary>
    Private Function Tx_CCTalk_Tunnel_Leggi_Versione_Monitor(ByRef sSwRev As String) As Boolean
        Try
            sSwRev = ""
            Dim flagOk As Boolean = False

            Dim msgRx1 As New CMyCCTalk.tCCTalkMsg
            Dim msgTx1 As New CMyCCTalk.tCCTalkMsg

            Dim result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE
            msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx1.header = "FF"
            msgTx1.sData = "0AD00300" & "00" & "01"
            If TxCommandTunnel(msgTx1, msgRx1, result_comunicazione) Then
                If msgRx1.numByteData >= 3 Then
                    sSwRev = Mid(msgRx1.sRxDataAscii, 2)
                    flagOk = True
                Else
                    result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                End If
            End If

            If flagOk = False Then
                log.Err("msgRx.sData=" & msgRx1.sData)
            End If

            Return flagOk
        Catch ex As Exception
            log.Err("Tx_CCTalk_Tunnel_Leggi_Versione: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Sends linesUpg(indiceLinea) through the tunnel, with 1000 ms for the answer and three
    ''' retries. Success means the device acknowledged the line.
    ''' </summary>
    Private Function Tx_CCTalk_Tunnel_Write_Next_Line() As Boolean
        Try
            Dim old_line As String
            old_line = linesUpg(indiceLinea)
            ' Drops the first character of the line; a blank line makes Substring throw, and the
            ' Catch returns False.
            old_line = old_line.Substring(1) 'tolgo il :
            Dim len_string As String = ""

            ' The length field is the line's first hex byte plus 5, written by HexConv with two
            ' digits: a line starting ":10" gives 16 + 5 = 21.
            len_string = HexConv(Val("&h" & Mid(old_line, 1, 2)) + 5, 2, False)

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx2 As New CMyCCTalk.tCCTalkMsg
            Dim result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE

            msgTx2.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx2.header = "FF"
            ' The data is the fixed "0AE1" prefix, the length field and the rest of the line, all
            ' as hex text.
            msgTx2.sData = "0AE1" & len_string & old_line
            msgTx2.rx_timeout_ms = 1000
            msgTx2.num_max_retry = 3

            If TxCommandTunnel(msgTx2, msgRx, result_comunicazione) Then
                Return True
            Else
                log.Err("msgRx.sData=" & msgRx.sData)
            End If

        Catch ex As Exception
            log.Err("Tx_CCTalk_Tunnel_Write_Line: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Repeats Verifica_Fine_Spalettamento_Separatore every 250 ms for up to 10 s. A NACK stops at
    ''' once, and res keeps the last outcome.
    ''' </summary>
    Private Function Aspetta_Fine_Spalettamento(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            Dim crono As New CMyCrono

            crono.Timeout(10000)
            While Not crono.TimeoutExpired
                If Verifica_Fine_Spalettamento_Separatore(res) Then
                    Return True
                Else
                    log.Err("Aspetta_Fine_Spalettamento: res=" & res.ToString)

                    If res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL Then
                        Return False
                    End If

                    Aspetta(250)

                End If
            End While

            log.Err("Aspetta_Fine_Spalettamento: crono.TimeoutExpired")

        Catch ex As Exception
            log.Err("Aspetta_Fine_Spalettamento: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Succeeds only if the hopper state byte is 1 or 2 and the separator status, read through the
    ''' tunnel, has the bit of value 64 clear. Each failure sets res before returning False.
    ''' </summary>
    Private Function Verifica_Fine_Spalettamento_Separatore(ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Dim stato_hopper As Byte
        Dim stato_separatore As Byte

        Try

            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            If Not Tx_CCTalk_Leggi_Stato_Automa_Hopper(stato_hopper, res) Then
                log.Err("Verifica_Fine_Spalettamento_Separatore: Tx_CCTalk_Leggi_Stato_Automa_Hopper=false")
                Return False
            End If

            Dim flagOk As Boolean = True

            ' Any state other than 1 or 2 is reported as ERRORE_RISPOSTA_NON_VALIDA.
            Select Case stato_hopper
                Case 1 'pronto
                Case 2 'paga
                Case Else
                    flagOk = False
            End Select
            If Not flagOk Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Verifica_Fine_Spalettamento_Separatore: stato hopper=0x" & Hex(stato_hopper).PadLeft(2, "0"c))

                Return False
            Else
                log.Msg("Verifica_Fine_Spalettamento_Separatore: stato hopper=0x" & Hex(stato_hopper).PadLeft(2, "0"c), True)
            End If

            ' Short wait between the hopper and separator requests.
            Aspetta(10)


            'leggo lo stato del separatore
            Dim msgRx1 As New CMyCCTalk.tCCTalkMsg
            Dim msgTx1 As New CMyCCTalk.tCCTalkMsg

            msgTx1.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx1.header = "FF"
            msgTx1.sData = "0AC000"
            If Not TxCommandTunnel(msgTx1, msgRx1, res) Then
                log.Err("Verifica_Fine_Spalettamento_Separatore: TxCommandTunnel=false: res=" & res.ToString)
                Return False
            End If

            flagOk = False

            stato_separatore = msgRx1.bufferData(0)


            ' Only the bit of value 64 is tested: a status of &H41 fails, &H01 passes.
            If (stato_separatore And 64) = 0 Then 'fine spalettamento
                flagOk = True
            Else
                flagOk = False
            End If
            If Not flagOk Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Verifica_Fine_Spalettamento_Separatore: stato separatore=0x" & Hex(stato_separatore).PadLeft(2, "0"c))
                Return False
            Else
                log.Msg("Verifica_Fine_Spalettamento_Separatore: stato separatore=0x" & Hex(stato_separatore).PadLeft(2, "0"c), True)
            End If


            'fine ok!
            Return True
        Catch ex As Exception
            log.Ex("Verifica_Fine_Spalettamento_Separatore", ex)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Reads the hopper state byte with header FF and subheader 0C, three retries of 100 ms. The
    ''' reply must hold exactly one data byte, otherwise stato stays 0 and the call fails.
    ''' </summary>
    Private Function Tx_CCTalk_Leggi_Stato_Automa_Hopper(ByRef stato As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            stato = 0

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg

            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.subheader = "0C" 'esteso
            msgTx.num_max_retry = 3
            msgTx.rx_timeout_ms = 100
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                If msgRx.numByteData = 1 Then
                    stato = msgRx.bufferData(0)

                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Stato_Automa_Hopper: " & ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Only raises the stop request; the running automaton turns it into FINE_ABORT on its next
    ''' call, which DoEvents in StartUpgrade makes possible during the loop.
    ''' </summary>
    Private Sub ButtonAbort_Click(sender As Object, e As EventArgs) Handles ButtonAbort.Click
        flag_req_stop = True
    End Sub

    ''' <summary>
    ''' Places the status LED 5 pixels below the abort button, centred horizontally, switches it off
    ''' and adds it to the control, which must happen before the main machine sets it.
    ''' </summary>
    Private Sub UserControlUpgradeFw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        objSpione.Top = Me.ButtonAbort.Top + ButtonAbort.Height + 5
        objSpione.Left = (Me.Width - objSpione.Width) / 2 'centrato
        objSpione.SetLed(UserControlLed.LED_STATUS.OFF)

        Me.Controls.Add(objSpione)
    End Sub

End Class
