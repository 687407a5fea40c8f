' Holds the settings shared by the whole application. It keeps folder and file-name constants, the
' global log, the path of Config.ini next to the executable, and prmConfig. Load_Config fills
' prmConfig at startup and Save_Config writes it back at the end. Callers read and change
' prmConfig directly between the two calls, so Load_Config must run first to give every field its
' file or fallback value.
Imports System.Diagnostics.Process
Imports System.Reflection

Module ModuloCoseDiTutti
    Public Const SUB_DIR_FILES = "FILES"
    Public Const SUB_DIR_BACKUP = "BACKUP"
    Public Const PREFIX_LABEL_FILE_BACKUP = "backup"

    ''' <summary>
    ''' A Structure held in a module field: edits must go to prmConfig itself, as the With blocks
    ''' do, because a copy in a local variable would change only the copy.
    ''' </summary>
    Public prmConfig As tPrmConfig

    Public log As New CMyLog(True, 90, "LOG", "")

    Public FILE_CONFIG As String = Application.StartupPath & "\Config.ini"

    Public Structure tPrmConfig
        ''' <summary>
        ''' FormStart asks the user for the language only when this is False.
        ''' </summary>
        Public file_exist As Boolean
        Public file_name As String
        Public valid As Boolean
        Public port_number As Integer
        Public flagEnRicercaAuto As Boolean
        Public flagEnRts As Boolean
        Public language As LINGUE
        Public flag_aggiorna_slow As Boolean
        Public flag_enable_upgrade_fw As Boolean
        Public flag_enable_auto_start As Boolean
        Public flag_enable_log As Boolean
        Public flag_log_comunicazioni_cctalk As Boolean
        Public flag_enable_super_user As Boolean
        Public flag_enable_auto_backup As Boolean
        ''' <summary>
        ''' The default of 0 disables pruning of old backups.
        ''' </summary>
        Public backup_max_giorni_da_tenere As Integer
        Public elenco_sigle_valute As String()
        Public user As String
    End Structure

    ''' <summary>
    ''' Every key is read with a fallback value passed to the reader. valid becomes True only when
    ''' all reads finish without an exception; otherwise it is False and the function returns False.
    ''' </summary>
    Public Function Load_Config() As Boolean
        Try
            Dim ini As New cIniFiles(FILE_CONFIG)
            Dim file_name = ini.FileName
            With prmConfig
                .valid = False
                .file_name = file_name
                .file_exist = IO.File.Exists(file_name)
                .language = GetLinguaDaStringa(ini.GetString("Opzioni", "Language", ""))
                .port_number = ini.GetInteger("Seriale", "com", 1)
                .flagEnRts = ini.GetBoolean("Seriale", "usa_rts", False)
                .flagEnRicercaAuto = ini.GetBoolean("Seriale", "flagEnRicercaAuto", True)
                .flag_aggiorna_slow = ini.GetBoolean("Admin", "aggiorna_slow", True)
                .flag_enable_log = ini.GetBoolean("Admin", "enable_log", True)
                .flag_log_comunicazioni_cctalk = ini.GetBoolean("Admin", "enable_log_comm", False)
                .flag_enable_upgrade_fw = ini.GetBoolean("Admin", "enable_upgrade_fw", False)
                .flag_enable_auto_start = ini.GetBoolean("Admin", "flag_enable_auto_start", True)
                .user = ini.GetString("Admin", "user", "")
                .flag_enable_super_user = False
                ' Preloaded with the single code "EU" before the buffer read of Coin/Valute.
                .elenco_sigle_valute = New String() {"EU"}
                ini.GetBufferString("Coin", "Valute", .elenco_sigle_valute, Nothing)
                .flag_enable_auto_backup = ini.GetBoolean("Admin", "flag_enable_auto_backup", True)
                .backup_max_giorni_da_tenere = ini.GetInteger("Admin", "backup_max_giorni_da_tenere", 0)
            End With
            prmConfig.valid = True
            Return prmConfig.valid
        Catch ex As Exception
            log.Err("Load_Config: " & ex.ToString)
        End Try
        prmConfig.valid = False
        Return False
    End Function

    ''' <summary>
    ''' Writes back only some fields. user, enable_upgrade_fw and the super-user flag are never
    ''' written, so forcing enable_upgrade_fw off in Main leaves the file unchanged. Returns True
    ''' unless a write throws.
    ''' </summary>
    Public Function Save_Config() As Boolean
        Try
            Dim ini As New cIniFiles(FILE_CONFIG)
            Dim file_name = ini.FileName
            With prmConfig
                ' Stored as the trimmed text of language.ToString; Load_Config turns it back into
                ' a language through GetLinguaDaStringa.
                ini.WriteString("Opzioni", "Language", .language.ToString.Trim)
                ini.WriteInteger("Seriale", "com", .port_number)
                ini.WriteBoolean("Seriale", "usa_rts", .flagEnRts)
                ini.WriteBoolean("Admin", "aggiorna_slow", .flag_aggiorna_slow)
                ini.WriteBoolean("Admin", "enable_log", .flag_enable_log)
                ini.WriteBoolean("Admin", "enable_log_comm", .flag_log_comunicazioni_cctalk)
                ini.WriteBoolean("Admin", "flag_enable_auto_start", .flag_enable_auto_start)
                ini.WriteBoolean("Seriale", "flagEnRicercaAuto", .flagEnRicercaAuto)
                ini.WriteBufferString("Coin", "Valute", .elenco_sigle_valute, Nothing)
                ini.WriteBoolean("Admin", "flag_enable_auto_backup", .flag_enable_auto_backup)
                ini.WriteInteger("Admin", "backup_max_giorni_da_tenere", .backup_max_giorni_da_tenere)
            End With
            Return True
        Catch ex As Exception
            log.Err("Save_Config: " & ex.ToString)
        End Try
        Return False
    End Function

End Module
