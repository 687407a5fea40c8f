' Runs the coin mechanism maintenance form as a state machine. Each call to AutomaMain runs the
' handler for the current stato_automa and sets the next state, so the machine moves on only when
' AutomaMain is called again. A request arrives in IDLE through flag_req_start and
' azione_richiesta. START checks it: file-only actions go to their own states, and device actions
' go to INIT_CCTALK, which opens the serial link, identifies the unit and dispatches to the
' action's state. Most paths end in FINE_OK or FINE_ERRORE, which record the result. TORNA_IDLE
' then closes the port and re-enables the buttons, while Errore and Messaggio carry a failure from
' the state that failed to FINE_ERRORE.
Imports BrateviaClassLibrary
Imports System.IO
Imports BrateviaClassLibrary.ModuleCodiciErrore
Imports SolvoTor.ModuleLanguage
Imports SolvoTor.Utility
Imports SolvoTor.EEpromStruct

Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Procedura che gestisce l'automa
    ''' </summary>
    Private Sub AutomaMain()
        Try

            ' Each call handles exactly one state. This flag marks the first call after a
            ' transition, so the log line and the progress bar update happen once per state rather
            ' than on every call that stays in the same state.
            Dim flag_stato_cambiato As Boolean = False

            If vecchio_stato_automa <> Me.stato_automa Then
                flag_stato_cambiato = True
                log.Msg("AutomaMain: stato=" & stato_automa.ToString, True)
                vecchio_stato_automa = Me.stato_automa
            End If

            ' Outside IDLE the progress bar follows the numeric value of the state: 100 - ((20 -
            ' s) * 100 / 20) reduces to s * 5. For example, a state worth 4 gives 100 - 16 * 5 =
            ' 20, and anything at 20 or above is clamped to 100. In IDLE the bar is reset to 0 on
            ' every call.
            If stato_automa <> STATI_AUTOMA.IDLE Then
                Dim percentuale_completamento As Integer
                If flag_stato_cambiato Then
                    percentuale_completamento = 100 - ((20 - stato_automa) * 100 / 20)
                    If percentuale_completamento < 100 Then
                    Else
                        percentuale_completamento = 100
                    End If
                    AggiornaProgressBar(percentuale_completamento)
                End If

            Else
                AggiornaProgressBar(0)
            End If

            Select Case Me.stato_automa
                '-------------------------
                '  Tieni qua in attesa
                '-------------------------
                Case STATI_AUTOMA.IDLE

                    ' The start request is consumed here, so one request starts one run. A read
                    ' also switches the form to its first tab. The buttons stay disabled until
                    ' TORNA_IDLE re-enables them, which stops a second request while a run is in
                    ' progress.
                    If flag_req_start Then
                        flag_req_start = False
                        Select Case Me.azione_richiesta

                            Case AZIONI.LEGGI_DA_DISPOSITIVO
                                TabControl1.SelectedIndex = 0
                            Case Else

                        End Select
                        DisabilitaBottoniPerUtente()
                        Me.stato_automa = STATI_AUTOMA.START
                    End If
                    '-------------------------------------
                    '  Start: decido cosa fare
                    '-------------------------------------
                Case STATI_AUTOMA.START

                    ' Every run starts from freshly initialised procedure info and an in-progress
                    ' message, so flags such as the backup flags never carry over from the
                    ' previous run.
                    log.Msg("Start: azione_richiesta=" & azione_richiesta.ToString, True)

                    Me.Inizializza_Variabili_Info_Procedura()
                    ' A message left by an earlier run must not be shown with this run's error.
                    Messaggio = ""
                    SetMsgInCorso()

                    Select Case Me.azione_richiesta

                        '-------------------------
                        '  CANCELLA
                        '-------------------------
                        Case AZIONI.CANCELLA
                            ' Deletion goes ahead only when the channel dialog returns True and
                            ' the user confirmed with Ok. Any other outcome, including closing the
                            ' dialog, ends the run as OPERAZIONE_ANNULLATA.
                            Dim my_result As Microsoft.VisualBasic.MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Cancel
                            Dim flagConfermaled As Boolean = False
                            If FormGettoModCancella.ScegliCanali(info_procedura.flagSelezionaCanali, my_result) Then
                                If my_result = Microsoft.VisualBasic.MsgBoxResult.Ok Then
                                    flagConfermaled = True
                                End If
                            End If

                            If flagConfermaled Then
                                Me.stato_automa = STATI_AUTOMA.INIT_CCTALK
                            Else
                                Me.SetResultError(CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA, "")
                                Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                            End If

                            '-------------------------
                            '  UPGRADE_FW
                            '-------------------------
                        Case AZIONI.UPGRADE_FW
                            ' A firmware upgrade needs a license file at PATH_LICENZA. When the
                            ' file is missing, the run fails with ERR_OPERAZIONE_NON_VALIDA and no
                            ' text. When it exists, it is read and its content and date are
                            ' checked. An exception from those checks, or from the file chooser
                            ' inside the same Try, reports "The License is not Valid". Only after
                            ' a u19 file has been chosen does the run go on to open the serial
                            ' link.
                            Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                            If IO.File.Exists(PATH_LICENZA) Then
                                Dim licenza As New Licenza("prova")
                                licenza.FileName = PATH_LICENZA
                                Try
                                    licenza.Leggi()
                                    licenza.Controlla()
                                    licenza.ControllaData()
                                    If Not Scegli_File(cr, info_procedura.fileNameU19, "u19") Then
                                        log.Err("Scegli_File=false")
                                        Me.SetResultError(cr, "")
                                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                                    Else
                                        Me.stato_automa = STATI_AUTOMA.INIT_CCTALK
                                    End If
                                Catch ex As Exception
                                    log.Err("flag_enable_upgrade_fw=false")
                                    cr = CODICI_RESULT_COLLAUDO.ERR_OPERAZIONE_NON_VALIDA
                                    Me.SetResultError(cr, "The License is not Valid")
                                    Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                                End Try
                            Else
                                log.Err("flag_enable_upgrade_fw=false")
                                cr = CODICI_RESULT_COLLAUDO.ERR_OPERAZIONE_NON_VALIDA
                                Me.SetResultError(cr, "")
                                Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                            End If

                        ' These actions all need the device and share the same connection step.
                        ' AGGIORNA_GETTONIERA is not listed: it is only set internally after an
                        ' upgrade and reaches INIT_CCTALK directly, so if it ever arrived here it
                        ' would fall into the Else error branch.
                        Case AZIONI.LEGGI_DA_DISPOSITIVO, AZIONI.SCRIVI_SU_DISPOSITIVO, AZIONI.PROGRAMMAZIONE_MONETE, _
                        AZIONI.UPGRADE_SEPARAT, AZIONI.TEST_MONETE, AZIONI.TEST_HARDWARE, AZIONI.RESET_STATISTICHE, AZIONI.CERCA_GETTONIERA, _
                         AZIONI.BACKUP_LEGGI_FILE, AZIONI.RESTORE_FACTORY_DATA, AZIONI.DISPLAY_SELECT

                            Me.stato_automa = STATI_AUTOMA.INIT_CCTALK

                        ' Saving to a file and opening a file work only on the form and on disk,
                        ' so they skip the serial connection entirely.
                        Case AZIONI.SALVA_FILE
                            Me.stato_automa = STATI_AUTOMA.SALVA_FILE

                        Case AZIONI.LEGGI_FILE
                            Me.stato_automa = STATI_AUTOMA.APRI_FILE

                        ' An action with no route ends the run with the generic ERRORE code.
                        Case Else
                            log.Err("azione_richiesta=" & CStr(Me.azione_richiesta))
                            Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                            Me.SetResultError(CODICI_RESULT_COLLAUDO.ERRORE, "")
                    End Select


                    '-------------------------
                    '  Inizializza comunicazione cctalk
                    '-------------------------
                Case STATI_AUTOMA.INIT_CCTALK

                    ' Any Eccezione thrown while connecting, identifying the unit or checking its
                    ' serial number lands in the Catch below, which turns it into a FINE_ERRORE
                    ' with the exception's code and message.
                    Try
                        info_procedura.flagTrovatoInMonitor = False
                        info_procedura.flagShowComStatus = True
                        ' The communication log and debug-level logging follow the current
                        ' configuration each time a connection starts, so changes in the settings
                        ' take effect on the next run.
                        objGetto.objCCTalk.flag_log_comunicazione = prmConfig.flag_log_comunicazioni_cctalk
                        log.EnableDebugLevelMsg = prmConfig.flag_enable_super_user

                        ' With automatic search enabled, or for the explicit search action, the
                        ' port and the unit are searched for. Otherwise only the configured port
                        ' is opened at 9600 baud, and the unit must answer on the bus. A failure
                        ' to open the port is reported as ERR_OPEN_PORT, and a unit that does not
                        ' answer as ERR_DEVICE_NON_RISPONDE.
                        If prmConfig.flagEnRicercaAuto Or Me.azione_richiesta = AZIONI.CERCA_GETTONIERA Then
                            CercaSerialeEGettoniera()

                        Else
                            log.Msg("Apri Porta Default; porta=" & prmConfig.port_number, True)
                            If Not objGetto.objCCTalk.ComOpenConRetry(prmConfig.port_number, 9600, True, prmConfig.flagEnRts, 200) Then
                                log.Err("Apri Porta Default; Impossibile aprire la seriale!")
                                Throw New Eccezione(ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERR_OPEN_PORT, "")
                            End If
                            log.Msg("Apri Porta Default; ComOpenConRetry= Ok", True)

                            If Not Me.CercaSulBus(objGetto.objCCTalk) Then
                                If Errore = NUMERO_LIVELLI_BONUS Then
                                    Throw New Eccezione(Errore, "")
                                Else
                                    Throw New Eccezione(ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERR_DEVICE_NON_RISPONDE, "")
                                End If
                            End If
                        End If
                        ' For the search action the user is told that a unit was found, together
                        ' with the COM number now held in prmConfig.port_number.
                        If Me.azione_richiesta = AZIONI.CERCA_GETTONIERA Then
                            Dim testoTrovata As String
                            testoTrovata = Traduci(FRASI.GETTONIERA_TROVATA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                            testoTrovata &= Chr(13) & Chr(10) & Traduci(FRASI.PORTA_SERIALE, OPZIONI_TRADUCI_FRASE.AS_IT_IS) & " COM" & prmConfig.port_number
                            ModuleLanguage.MostraMessageBox_Info(testoTrovata, "")
                        End If
                        ' The unit is reset before any further command, on both the search path
                        ' and the default-port path.
                        objGetto.Tx_CCTalk_Reset(100, 5)

                        ' A CCTalk Italy unit only supports the two test states. Every other
                        ' action, including reads and writes, ends as FINE_OK right after its info
                        ' is shown.
                        If Me.Gettoniera.Tipo = Tipo.CCTalk_Italy Then
                            Me.Form_ScriviInfo()
                            Me.txtModalita.Text = "CCTalk Italy"
                            Select Case Me.azione_richiesta
                                Case AZIONI.TEST_MONETE
                                    Me.stato_automa = STATI_AUTOMA.TEST_MONETE
                                Case AZIONI.TEST_HARDWARE
                                    Me.stato_automa = STATI_AUTOMA.TEST_HW
                                Case Else
                                    Me.stato_automa = STATI_AUTOMA.FINE_OK
                            End Select
                        Else
                            '---------------------
                            '-  GESETTONIERA
                            '---------------------
                            Me.Gettoniera.AbilitaComandiFabbrica()
                            ' For other units, factory commands are enabled and the master
                            ' progressive, display data and low-power setting are handled before
                            ' the info is shown. Form_ScriviInfo therefore runs after these calls.
                            Me.Gettoniera.LeggiProgressivoMaster()
                            Me.Gettoniera.GetDisplay()
                            Me.Gettoniera.DisableLowPowerMOde()

                            Me.Form_ScriviInfo()
                            ' The serial number must be valid before anything else happens,
                            ' because backup files are looked up by that serial just below. An
                            ' unserialised micro stops the run with
                            ' ERR_GETTONIERA_NON_SERIALIZATA.
                            If IsValidNumeroSerieMicro(Me.Gettoniera.Seriale) = False Then
                                log.Err("Micro non serializzato; seriale =" & Me.Gettoniera.Seriale)
                                Throw New Eccezione(CODICI_RESULT_COLLAUDO.ERR_GETTONIERA_NON_SERIALIZATA, "")
                            End If

                            ' With auto backup on, a read always writes a fresh backup, and a write,
                            ' coin programming or deletion writes one first only when none exists
                            ' yet for this serial.
                            ' With it off, both flags keep the values that
                            ' Inizializza_Variabili_Info_Procedura gave them.
                            If prmConfig.flag_enable_auto_backup Then
                                Dim listaFile As String() = Nothing
                                info_procedura.flagEsistonoFileBackup = Me.EsisteFileBackup(Me.Gettoniera.Seriale, listaFile)
                                If Me.azione_richiesta = AZIONI.LEGGI_DA_DISPOSITIVO Then
                                    info_procedura.flagDevoCreareFileBackup = True
                                Else
                                    info_procedura.flagDevoCreareFileBackup = Not info_procedura.flagEsistonoFileBackup
                                End If
                            End If
                            ' The backup button appears only when automatic backup is on and at
                            ' least one backup file already exists for this serial.
                            Me.ButtonBackup.Visible = prmConfig.flag_enable_auto_backup And info_procedura.flagEsistonoFileBackup

                            Select Case Me.azione_richiesta
                                Case AZIONI.LEGGI_DA_DISPOSITIVO
                                    Me.stato_automa = STATI_AUTOMA.LEGGI_DA_DISPOSITIVO
                                Case AZIONI.PROGRAMMAZIONE_MONETE
                                    Me.stato_automa = IIf(info_procedura.flagDevoCreareFileBackup, STATI_AUTOMA.LEGGI_DA_DISPOSITIVO, STATI_AUTOMA.PROGRAM_MONETE)
                                Case AZIONI.SCRIVI_SU_DISPOSITIVO
                                    Me.stato_automa = IIf(info_procedura.flagDevoCreareFileBackup, STATI_AUTOMA.LEGGI_DA_DISPOSITIVO, STATI_AUTOMA.SCRIVI_SU_DISPOSTIVO)
                                Case AZIONI.CANCELLA
                                    ' When a backup is due, coin programming, a write and a
                                    ' deletion pass through LEGGI_DA_DISPOSITIVO first. That state
                                    ' then routes the action on to its own state, so the settings
                                    ' are saved before they are overwritten or erased.
                                    Me.stato_automa = IIf(info_procedura.flagDevoCreareFileBackup, STATI_AUTOMA.LEGGI_DA_DISPOSITIVO, STATI_AUTOMA.CANCELLA)
                                ' After an upgrade the action is switched to AGGIORNA_GETTONIERA.
                                ' Once the unit has been reconnected and its info refreshed above,
                                ' that action simply finishes as FINE_OK.
                                Case AZIONI.UPGRADE_FW
                                    Me.stato_automa = STATI_AUTOMA.UPGRADE_FW
                                Case AZIONI.UPGRADE_SEPARAT
                                    Me.stato_automa = STATI_AUTOMA.UPGRADE_SEPARAT
                                Case AZIONI.TEST_MONETE
                                    Me.stato_automa = STATI_AUTOMA.TEST_MONETE
                                Case AZIONI.TEST_HARDWARE
                                    Me.stato_automa = STATI_AUTOMA.TEST_HW
                                Case AZIONI.CERCA_GETTONIERA
                                    Me.stato_automa = STATI_AUTOMA.FINE_OK
                                Case AZIONI.BACKUP_LEGGI_FILE
                                    Me.stato_automa = STATI_AUTOMA.LEGGI_FILE_BACKUP
                                Case AZIONI.RESTORE_FACTORY_DATA
                                    Me.stato_automa = STATI_AUTOMA.RESTORE_FACTORY_DATA
                                Case AZIONI.AGGIORNA_GETTONIERA
                                    Me.stato_automa = STATI_AUTOMA.FINE_OK
                                Case AZIONI.RESET_STATISTICHE
                                    Me.stato_automa = STATI_AUTOMA.RESET_STATISTICHE
                                Case AZIONI.DISPLAY_SELECT
                                    Me.stato_automa = STATI_AUTOMA.DISPLAY_SELECTING
                                Case Else
                                    Throw New Eccezione(ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERR_AZIONE_DA_DEFINIRE, "")
                            End Select
                        End If


                    Catch ex As Eccezione
                        ' If a firmware upgrade cannot find the unit, it may already be in monitor
                        ' mode. When the monitor query answers, the upgrade is started directly
                        ' with flagTrovatoInMonitor set, and Exit Sub skips the error handling
                        ' below.
                        If ex.Errore = CODICI_RESULT_COLLAUDO.ERR_GETTONIERA_NON_TROVATA And _
                            azione_richiesta = AZIONI.UPGRADE_FW Then
                            'vedo se mi sono perso qualche carattere
                            Dim risposta As String = Nothing
                            If objGetto.Tx_Monitor_V(risposta, 3) Then
                                'rientro in modalita monitor
                                Errore = 0
                                info_procedura.flagTrovatoInMonitor = True
                                log.Msg("flagTrovatoInMonitor=" & CStr(info_procedura.flagTrovatoInMonitor), True)
                                Me.stato_automa = STATI_AUTOMA.UPGRADE_FW
                                Exit Sub
                            Else
                                log.Err("objGetto.Tx_Monitor_V=false")
                                Errore = CODICI_RESULT_COLLAUDO.ERR_NO_COMUNICAZIONE
                            End If

                        End If
                        Errore = ex.Errore
                        Messaggio = ex.Messaggio
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                    End Try


                Case STATI_AUTOMA.UPGRADE_FW
                    'upgrade fw
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                    ' Aggiornamento_Fw fills cr with the failure code, which is then reported
                    ' through SetResultError. After a successful upgrade the license file is read,
                    ' checked and updated. The action then becomes AGGIORNA_GETTONIERA and the
                    ' state returns to INIT_CCTALK, so the unit is reconnected and its new info is
                    ' shown.
                    If Not Aggiornamento_Fw(cr) Then
                        log.Err("Aggiornamento_Fw=false!")
                        flagOK = False
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")

                    Else
                        Dim licenza As New Licenza("prova")
                        Try
                            licenza.FileName = PATH_LICENZA
                            licenza.Leggi()
                            licenza.Controlla()
                            licenza.ControllaData()
                            licenza.Update()

                        Catch ex As Exception
                            log.Err("Aggiornamento_Fw=false!")
                            flagOK = False
                            Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                            Me.SetResultError(cr, "")
                        End Try
                        Me.azione_richiesta = AZIONI.AGGIORNA_GETTONIERA
                        Me.stato_automa = STATI_AUTOMA.INIT_CCTALK

                    End If

                Case STATI_AUTOMA.UPGRADE_SEPARAT
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                    Dim i As Integer

                    ' The sorter is polled after a 500 ms pause, with 250 ms between failed
                    ' checks. The loop runs from 0 to NUMERO_LIVELLI_BONUS, which gives one more
                    ' attempt than that constant. The first success leaves the loop. If no check
                    ' succeeds, the run stops with "No Sorter Device detected".
                    Aspetta(500)
                    For i = 0 To NUMERO_LIVELLI_BONUS
                        flagOK = False
                        If Not Me.Gettoniera.VerificaStatoSeparatore() Then
                            log.Err("VerificaStatoSeparatore=false")
                            Aspetta(250)
                        Else
                            log.Msg("VerificaStatoSeparatore: ok", True)
                            flagOK = True
                            Exit For
                        End If
                    Next
                    If Not flagOK Then
                        log.Err("Separatore=false")
                        Me.SetResultError(cr, "No Sorter Device detected")
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End If

                    ' The chosen u20 file is decrypted with a first key. Only if that throws is a
                    ' second key tried, and if that also throws the run ends in FINE_ERRORE. The
                    ' plain text is written to the user application data folder under the chosen
                    ' file's name with a .hex extension. For example, a chosen file ...\sep.u20
                    ' becomes UserAppDataPath\sep.hex.
                    If Not Scegli_File(cr, info_procedura.fileNameU20, "u20") Then
                        log.Err("Scegli_File=false")
                        Me.SetResultError(cr, "")
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End If
                    Try
                        flagOK = False
                        Dim cripto As New Cripto("<DECRYPT_KEY_1>")
                        Dim deciphered As String = cripto.DecryptData(IO.File.ReadAllText(info_procedura.fileNameU20))
                        info_procedura.fileNameU20Hex = Application.UserAppDataPath & "\" & Path.GetFileName(Path.ChangeExtension(info_procedura.fileNameU20, "hex"))
                        IO.File.WriteAllText(info_procedura.fileNameU20Hex, deciphered)
                        flagOK = True
                    Catch exDecrypt1 As Exception
                        log.Err("decrypt_u20=false")
                        flagOK = False
                    End Try
                    If Not flagOK Then
                        Try
                            Dim cripto As New Cripto("<DECRYPT_KEY_2>")
                            Dim deciphered As String = cripto.DecryptData(IO.File.ReadAllText(info_procedura.fileNameU20))
                            info_procedura.fileNameU20Hex = Application.UserAppDataPath & "\" & Path.GetFileName(Path.ChangeExtension(info_procedura.fileNameU20, "hex"))
                            IO.File.WriteAllText(info_procedura.fileNameU20Hex, deciphered)
                        Catch exDecrypt2 As Exception
                            log.Err("decrypt_u20=false")
                            Me.SetResultError(cr, "")
                            Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                            Exit Sub
                        End Try
                    End If


                    ' On success the action becomes AGGIORNA_GETTONIERA and the state returns to
                    ' INIT_CCTALK, just as after a main firmware upgrade.
                    If Not Aggiornamento_Fw_Separatore(cr) Then
                        log.Err("Aggiornamento_separatore=false!")
                        flagOK = False
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")
                    Else
                        Me.azione_richiesta = AZIONI.AGGIORNA_GETTONIERA
                        Me.stato_automa = STATI_AUTOMA.INIT_CCTALK
                    End If
                    ' The temporary hex file is deleted whether or not the sorter update
                    ' succeeded. Only the decryption failure exits before reaching this line.
                    IO.File.Delete(info_procedura.fileNameU20Hex)

                Case STATI_AUTOMA.PROGRAM_MONETE

                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE

                    ' The form values are read into the unit object first, so the check below sees
                    ' what the user has set. With no enabled coin the run ends as
                    ' GETTONIERA_NON_PROGRAMMATA.
                    Form_LeggiVariabili()
                    If Not (Me.Gettoniera.AreaP.Monete.Any(Function(m As Moneta) m.Abilitata)) Then
                        log.Err("Programmazione Monete - canali programmati=" & CStr(0))
                        Errore = CODICI_RESULT_COLLAUDO.GETTONIERA_NON_PROGRAMMATA
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End If
                    ' ScriviProgressivoMaster is called only when the unit object is not marked as
                    ' modified.
                    If Not Me.Gettoniera.Modificata Then
                        Me.Gettoniera.ScriviProgressivoMaster()
                    End If

                    ' The programming dialog shares this form's communication object and unit
                    ' object. It reports success through its return value and any failure code
                    ' through cr.
                    Dim formProgMonete As New FormGettoModProgMonete()
                    formProgMonete.objGetto = Me.objGetto
                    formProgMonete.Gettoniera = Me.Gettoniera
                    flagOK = formProgMonete.Apri_Form(cr)


                    If flagOK Then
                        FormGettoModProgMonete.objGetto = Me.objGetto
                        FormGettoModProgMonete.Gettoniera = Me.Gettoniera
                        Me.ToolStripStatusLabelAutoma.Text = Me.azione_richiesta.ToString & " : in corso..."
                        Me.ToolStripStatusLabelAutoma.Text = "Attendere..."
                    End If
                    ' The form is refreshed from the unit object and the unit is reset whether or
                    ' not the dialog succeeded. Only the final state depends on flagOK.
                    Form_ScriviVariabili()
                    objGetto.Tx_CCTalk_Reset(100, 5)
                    If flagOK Then
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    Else
                        Errore = cr
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                    End If


                Case STATI_AUTOMA.LEGGI_DA_DISPOSITIVO
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                    ' Before a write or coin programming the device is read into a spare area that
                    ' only the backup uses, so the form keeps the values the action is for.
                    Dim areaForm As AreaParam = Me.Gettoniera.AreaP

                    ' The Finally clause puts back the form's own area on every exit, including
                    ' the Exit Sub lines and exceptions. For a write or coin programming,
                    ' LeggiParametri fills the spare area used only for the backup. Because that
                    ' area is not the form's, the form is not overwritten with the device values.
                    Try
                        If Me.azione_richiesta = AZIONI.SCRIVI_SU_DISPOSITIVO Or Me.azione_richiesta = AZIONI.PROGRAMMAZIONE_MONETE Then
                            Me.Gettoniera.AreaP = New AreaParam(New CCTalk_Old(objGetto.objCCTalk), Me.Gettoniera)
                        End If
                        Me.Gettoniera.LeggiParametri()
                        If Me.Gettoniera.AreaP Is areaForm Then Me.Form_ScriviVariabili()
                        ' When a backup is due it is written before routing on. A failed backup
                        ' stops the run, so a write, coin programming or deletion never goes ahead
                        ' without the backup that was requested.
                        If info_procedura.flagDevoCreareFileBackup Then
                            If Not Me.ScriviFileBackup(cr) Then
                                Errore = cr
                                Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                                Exit Sub
                            End If
                            info_procedura.clear_var_leggi_scrivi()
                        End If
                        ' Reads finish here. A write, coin programming or deletion that came here
                        ' only for the backup now continues to its own state.
                        Select Case Me.azione_richiesta

                            Case AZIONI.LEGGI_DA_DISPOSITIVO
                                Me.stato_automa = STATI_AUTOMA.FINE_OK
                            Case AZIONI.SCRIVI_SU_DISPOSITIVO
                                Me.stato_automa = STATI_AUTOMA.SCRIVI_SU_DISPOSTIVO
                            Case AZIONI.PROGRAMMAZIONE_MONETE
                                Me.stato_automa = STATI_AUTOMA.PROGRAM_MONETE
                            Case AZIONI.CANCELLA
                                Me.stato_automa = STATI_AUTOMA.CANCELLA

                            Case Else
                                Errore = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERR_AZIONE_DA_DEFINIRE
                                Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                                Exit Sub
                        End Select
                        log.Msg("LEGGI_DA_DISPOSITIVO - Ok", True)

                    Catch ex As Eccezione
                        Errore = ex.Errore
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                    Finally
                        Me.Gettoniera.AreaP = areaForm
                    End Try

                    '-----------------------------------------------------------------
                    ' Scrivi su dispositivo
                    '-----------------------------------------------------------------
                Case STATI_AUTOMA.SCRIVI_SU_DISPOSTIVO

                    Try
                        Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                        Dim testoMessaggio As String = ""

                        ' The form values are validated before anything is sent. On failure the
                        ' Errore and Messaggio left by ControlloVariabili are rethrown, so the
                        ' Catch reports them.
                        Form_LeggiVariabili()

                        If Me.ControlloVariabili = False Then
                            Throw New Eccezione(Errore, Messaggio)
                        End If

                        'scrivo le variabili
                        Me.Gettoniera.ScriviParametri(modalitaScrittura, writeCoins)

                        ' After the parameters are written they must be confirmed into flash
                        ' within 5 tries, or the run fails with ERR_COMANDO_FALLITO. AL66LP units
                        ' then have low-power mode disabled, and all other units are reset.
                        If Not objGetto.Tx_CCTalk_Conferma_In_Flash(5) Then
                            log.Err("Gettoniera - Scrivi Area Parametri - Conferm in Flash= false!")
                            Throw New Eccezione(CODICI_RESULT_COLLAUDO.ERR_COMANDO_FALLITO, "")
                        End If
                        If Me.Gettoniera.Prodotto = Prodotto.AL66LP Then
                            Me.Gettoniera.DisableLowPowerMOde()
                        Else
                            objGetto.Tx_CCTalk_Reset(100, 5)
                        End If
                        Form_ScriviVariabili()
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                        log.Msg("SCRIVI_SU_DISPOSITIVO - Ok", True)
                    Catch ex As Eccezione
                        Errore = ex.Errore
                        Messaggio = ex.Messaggio
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End Try

                    '-----------------------------------------------------------------
                    ' RIPRISTINA "DATI FATTO EEPROM"
                    '-----------------------------------------------------------------
                Case STATI_AUTOMA.RESTORE_FACTORY_DATA

                    ' After the factory data is restored and committed to flash, the machine does
                    ' not pass through FINE_OK. Instead it goes back to IDLE with a fresh read
                    ' request, so the next calls reconnect and show the restored values, and the
                    ' buttons stay disabled meanwhile.
                    Try
                        Me.Gettoniera.RipristinaParametriFabbrica()
                        If Not objGetto.Tx_CCTalk_Conferma_In_Flash(5) Then
                            log.Err("Gettoniera - Scrivi Area Parametri - Conferm in Flash= false!")
                            Throw New Eccezione(CODICI_RESULT_COLLAUDO.ERR_COMANDO_FALLITO, "")
                        End If
                        Me.flag_req_start = True
                        Me.azione_richiesta = AZIONI.LEGGI_DA_DISPOSITIVO
                        Me.stato_automa = STATI_AUTOMA.IDLE

                    Catch ex As Eccezione
                        Errore = ex.Errore
                        Messaggio = ex.Messaggio
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End Try


                Case STATI_AUTOMA.SALVA_FILE

                    ' Saving validates the form values first. Any failure from ControlloVariabili
                    ' or SalvaFile ends the run with whatever error they left in Errore.
                    Form_LeggiVariabili()
                    'verifico le variabili
                    If Not Me.ControlloVariabili Then
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End If
                    If Not Me.SalvaFile("") Then
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    End If

                    Me.stato_automa = STATI_AUTOMA.FINE_OK

                Case STATI_AUTOMA.LEGGI_FILE_BACKUP
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE

                    Dim listaFileBackup As String() = Nothing
                    Dim filenameScelto As String = ""

                    ' The backups for the unit's serial are offered in a dialog. An empty choice,
                    ' or having no backups at all (which also shows a warning), ends the run as
                    ' OPERAZIONE_ANNULLATA. A file that cannot be read, or values that cannot be
                    ' shown, ends it as an error.
                    If Me.EsisteFileBackup(Me.Gettoniera.Seriale, listaFileBackup) Then
                        FormScegliFileBackup.fLista = listaFileBackup

                        FormScegliFileBackup.ShowDialog()
                        filenameScelto = FormScegliFileBackup.fNameScelto

                        If Not IsEmpty(filenameScelto) Then
                            If Not Me.Leggi_Da_File_(cr, filenameScelto) Then
                                log.Err("Leggi_Area_Parametri_Gettoniera=false!")
                                flagOK = False
                            End If
                        Else
                            flagOK = False
                            cr = CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
                        End If
                    Else
                        Dim frase As String = Traduci(FRASI.AVVISO_NESSUN_FILE_BACKUP, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                        ModuleLanguage.MostraMessageBox_Warning(frase, "")
                        flagOK = False
                        cr = CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
                    End If


                    If flagOK Then
                        If Not Me.Form_ScriviVariabili Then
                            log.Err("Metti_Info_Struttura_A_Video=false!")
                            flagOK = False
                            cr = CODICI_RESULT_COLLAUDO.ERRORE
                        End If
                    End If

                    If flagOK Then
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    Else
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")
                    End If


                Case STATI_AUTOMA.APRI_FILE
                    Dim flagOK As Boolean = True
                    ' cr starts from the current Errore and is copied back, so the code left by
                    ' Leggi_Da_File_ is the one FINE_ERRORE reports. On success the loaded values
                    ' are shown on the form.
                    Dim cr As CODICI_RESULT_COLLAUDO = Errore
                    Dim result As Object = Me.Leggi_Da_File_(cr, "")
                    Errore = cr
                    If Not result Then
                        log.Err("Leggi_Area_Parametri_Gettoniera=false!")
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Exit Sub
                    Else
                        Me.Form_ScriviVariabili()
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    End If

                Case STATI_AUTOMA.TEST_MONETE
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                    ' The coin test dialog ends the run as FINE_OK however the user closes it.
                    ' Only an exception leads to FINE_ERRORE, and the Finally clause disposes of
                    ' the dialog in both cases.
                    Me.SetMsgVuoto()
                    Dim f As FormTestMonete
                    f = Nothing
                    Try
                        f = New FormTestMonete(Me.objGetto, Me.Gettoniera)
                        f.ShowDialog()
                        Me.stato_automa = STATI_AUTOMA.FINE_OK

                    Catch ex As Exception
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                    Finally
                        If f IsNot Nothing Then f.Dispose()

                    End Try


                Case STATI_AUTOMA.TEST_HW
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE
                    Me.SetMsgVuoto()
                    ' The hardware test dialog reports its outcome through its return value, and
                    ' cr supplies the error code when it fails.
                    If Not FormGettoModTestHw.Apri_Form(objGetto, Me.Gettoniera, cr) Then
                        flagOK = False
                    End If
                    If flagOK Then
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    Else
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")
                    End If

                Case STATI_AUTOMA.RESET_STATISTICHE
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE

                    ' An exception while resetting statistics is logged and reported with the
                    ' generic ERRORE code. The unit info on the form is refreshed in either case.
                    Try
                        Me.Gettoniera.ResetStatistiche()
                    Catch ex As Exception
                        log.Ex("AutomaMain: RESET_STATISTICHE", ex)
                        flagOK = False
                    End Try
                    Me.Form_ScriviInfo()
                    SetMsgVuoto()
                    If flagOK Then
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    Else
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")
                    End If


                Case STATI_AUTOMA.DISPLAY_SELECTING
                    Dim flagOK As Boolean = True
                    Dim cr As CODICI_RESULT_COLLAUDO = CODICI_RESULT_COLLAUDO.ERRORE

                    ' The language currently chosen in the display data is sent to the unit and
                    ' committed to flash. It is recorded as the current index, and the unit info
                    ' is then read back so the form shows what the device now holds. Any exception
                    ' in these steps reports the generic ERRORE code.
                    Try
                        Dim disp As Display
                        disp = Me.Gettoniera.Display
                        CcTalkCommand.FFD002_SelectDisplaylanguage(disp.CurrentLanguage.Index)
                        CcTalkCommand.FF03_CommitFlash()
                        disp.CurrentIndex = disp.CurrentLanguage.Index
                        Me.Gettoniera.LeggiInfo()
                    Catch ex As Exception
                        flagOK = False
                    End Try
                    Me.Form_ScriviInfo()
                    SetMsgVuoto()
                    If flagOK Then
                        Me.stato_automa = STATI_AUTOMA.FINE_OK
                    Else
                        Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
                        Me.SetResultError(cr, "")
                    End If

                Case STATI_AUTOMA.FINE_ERRORE
                    ' A failure that set no code still reports ERR_AZIONE_DA_DEFINIRE. The error
                    ' is recorded only while the procedure result is still IN_CORSO, so a state
                    ' that already called SetResultError keeps its own code.
                    If Errore = 0 Then
                        Errore = CODICI_RESULT_COLLAUDO.ERR_AZIONE_DA_DEFINIRE
                    End If
                    If info_procedura.risultato = CODICI_RESULT_COLLAUDO.IN_CORSO Then
                        Me.SetResultError(Errore, Messaggio)
                    End If
                    Me.stato_automa = STATI_AUTOMA.TORNA_IDLE

                Case STATI_AUTOMA.FINE_OK
                    ' The bar is forced to 100 because the state-based percentage may not have
                    ' reached it. The 500 ms pause leaves the completed state visible before the
                    ' return to IDLE.
                    ToolStripProgressBar1.Value = 100
                    Me.SetResultOk()
                    Aspetta(500)
                    Me.stato_automa = STATI_AUTOMA.TORNA_IDLE


                    '-------------------------
                    ' FINE - torna a IDLE abilitando i bottoni
                    '-------------------------
                Case STATI_AUTOMA.TORNA_IDLE

                    ' A failure while closing the serial port is ignored, so the return to IDLE
                    ' and the re-enabling of the buttons still happen.
                    Try
                        objGetto.ChiudiSeriale()
                    Catch ex As Exception

                    End Try
                    Me.stato_automa = STATI_AUTOMA.IDLE
                    AbilitaBottoniPerUtente(True)

                Case Else
                    ' A state with no handler is logged and ends the run with the generic ERRORE
                    ' code.
                    log.Err("Stato non gestito! stato_automa=" & CStr(Me.stato_automa))
                    Me.SetResultError(CODICI_RESULT_COLLAUDO.ERRORE, "")
                    Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
            End Select

        Catch ex As Exception
            ' Any exception not handled inside a state is logged. The unit object is dropped and
            ' the run ends through FINE_ERRORE with the generic ERRORE code on the next call.
            log.Ex("AutomaMain", ex)
            Me.Gettoniera = Nothing
            Me.SetResultError(CODICI_RESULT_COLLAUDO.ERRORE, "")
            Me.stato_automa = STATI_AUTOMA.FINE_ERRORE
        End Try

    End Sub

End Class
