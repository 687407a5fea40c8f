' Runs the whole application from the startup form's Load event. It loads Config.ini, sets up
' logging and super-user rights, asks for the language when no config file exists, prunes old
' backups, then shows FormGettoMod modally and saves the configuration once that form closes. When
' Main returns, End stops the process. A config failure, an exception or a cancelled language
' choice also ends it, after an error message.
Imports System.Diagnostics.Process
Imports System.Numerics

Public Class FormStart

  Private Const USER_SUPER_USER = "superman"

  ''' <summary>
  ''' Deletes backup files in the BACKUP folder whose last write time is older than
  ''' backup_max_giorni_da_tenere days; any error is logged and the rest of the pass is skipped.
  ''' </summary>
  Private Sub Gestione_Files_Backup()
    Try
      Dim l_path_dir_backup = Application.StartupPath & "\BACKUP"
      If Not IO.Directory.Exists(l_path_dir_backup) Then
        IO.Directory.CreateDirectory(l_path_dir_backup)
        Exit Sub
      End If

      'Cancella files piu vecchi di quelli settati nei parametri
      If prmConfig.backup_max_giorni_da_tenere > 0 Then
        ' Example: with 30 days kept, a file last written 31 days ago falls before the cutoff and
        ' is deleted, while one written 29 days ago stays. A value of 0 or less skips pruning
        ' entirely.
        Dim l_min_date_backup_da_tenere = DateTime.Now.AddDays(-prmConfig.backup_max_giorni_da_tenere)
        Dim file_name As String
        Dim file_date As DateTime
        Dim l_counter_old_file_cancellati = 0
        ' The pattern is "backup*txt", with no dot, so any name starting with backup and ending in
        ' txt matches.
        For Each file_name In IO.Directory.GetFiles(l_path_dir_backup, "backup*" & "txt")
          file_date = IO.File.GetLastWriteTime(file_name)
          If file_date < l_min_date_backup_da_tenere Then
            IO.File.Delete(file_name)
            l_counter_old_file_cancellati += 1
          End If
        Next
        log.Dbg("Gestione_Files_Backup: iCountOldFileCancellati=" & l_counter_old_file_cancellati)
      End If
    Catch ex As Exception
      log.Ex("Gestione_Files_Backup", ex)
    End Try
  End Sub

  Private Sub Main()
    Try
      'Fa vedere la form ?
      Me.Visible = True

      Aspetta(250)

      'Carica la configurazione x cui deve venire prima delle cose in debug.
      If Not Load_Config() Then
        MostraMessageBox(FRASI.ERRORE_FILE_CONFIG, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End
      End If

      'Log
      If prmConfig.flag_enable_log Then
        log.EnableLog = True
      Else
        log.EnableLog = False
      End If
      log.NumGiorniDaTenere = 30

      Try
        log.Msg("===================================================", True)
        Dim msg = "Environment.Version.ToString=" & Environment.Version.ToString
        log.Msg(msg, True)
        msg = "Environment.Is64BitOperatingSystem=" & Environment.Is64BitOperatingSystem
        log.Msg(msg, True)
        msg = "Environment.Is64BitProcess=" & Environment.Is64BitProcess
        log.Msg(msg, True)
        msg = "Software Version = " & Application.ProductVersion
        log.Msg(msg, True)
      Catch ex As Exception
        log.Ex("Main", ex)
      End Try

      'Abilita il super user
      prmConfig.flag_enable_super_user = False
      ' Only the super user keeps enable_upgrade_fw as read from the file; for everyone else it is
      ' forced off for this run.
      If prmConfig.user.Trim = USER_SUPER_USER Then
        prmConfig.flag_enable_super_user = True
      Else
        prmConfig.flag_enable_upgrade_fw = False
      End If

      'La cambio solo se non ho trovato il file.
      If Not prmConfig.file_exist Then
        'Se non ha impostato la lingua settata nel file di config la faccio settare da user.
        Dim lingua = prmConfig.language
        Dim r = FormLingua.ApriForm(lingua)
        If r <> DialogResult.OK Then
          ' Exit Try jumps past the Catch to the error message and End, so cancelling the language
          ' dialog closes the application.
          Exit Try
        End If
        prmConfig.language = lingua
      End If

      lingua_impostata = prmConfig.language

      Gestione_Files_Backup()

      Dim dir_files = Application.StartupPath & "\" & SUB_DIR_FILES
      If Not IO.Directory.Exists(dir_files) Then
        IO.Directory.CreateDirectory(dir_files)
      End If

      ' Blocks until the main form closes; Save_Config then writes back the settings as they
      ' stand, including a language picked above.
      FormGettoMod.ShowDialog()

      Save_Config()

      Exit Sub
    Catch ex As Exception
      log.Ex("Main: ", ex)
    End Try
    MostraMessageBox(FRASI.ERRORE_IMPOSSIBILE_ESEGUIRE_APPLICAZIONE, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End
  End Sub

  Private Sub FormStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    VERSIONE_SW = Application.ProductVersion

    Dim l_titolo = Traduci(FRASI.NOME_APPLICAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS) + " v." + VERSIONE_SW
    Me.Text = l_titolo
    LabelTitolo.Text = l_titolo

    Main()

    End 'Se non lo faccio il form resta attivo anche se invisibile.
  End Sub

End Class
