' Lets the user edit the shared prmConfig settings and save them. On load, the config values are
' copied into the controls, the serial port list is filled and sorted, and every caption is
' translated. OK copies the control state back into prmConfig and calls Save_Config; Cancel closes
' without writing anything. The CheckedChanged handlers keep dependent controls enabled in step
' with the boxes they rely on. The advanced group is shown or hidden by resizing the form from the
' height saved at load, so that height must be captured before MostraImpostazioniAvanzate first
' runs.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO.Ports

Public Class FormGettoModOpzioni
    ''' <summary>
    ''' Whether the advanced group is shown; Load resets it to False and the link toggles it.
    ''' </summary>
    Private flagShowAvanzate As Boolean

    ''' <summary>
    ''' Full form height with the advanced group visible. The collapsed height is this minus the
    ''' group height, e.g. 400 - 150 = 250.
    ''' </summary>
    Private myHeightSave As Integer


    ''' <summary>
    ''' Relies on myHeightSave already set by Load; both branches rebuild the link caption from the
    ''' same two translated phrases.
    ''' </summary>
    Private Sub MostraImpostazioniAvanzate()
        If flagShowAvanzate = True Then
            GroupBoxImpostazioniAvanzate.Visible = True
            Me.Height = myHeightSave
            Me.LinkLabel1.Text = Traduci(FRASI.NASCONDI, OPZIONI_TRADUCI_FRASE.AS_IT_IS) & " " & Traduci(FRASI.IMPOSTAZIONI_AVANZATE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        Else
            GroupBoxImpostazioniAvanzate.Visible = False
            Me.Height = myHeightSave - Me.GroupBoxImpostazioniAvanzate.Height
            Me.LinkLabel1.Text = Traduci(FRASI.MOSTRA, OPZIONI_TRADUCI_FRASE.AS_IT_IS) & " " & Traduci(FRASI.IMPOSTAZIONI_AVANZATE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        End If
    End Sub
    Private Sub FormOpzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A failing step, such as a NumericUpDown value outside its Minimum/Maximum, is skipped
        ' and the rest of the form still loads.
        On Error Resume Next

        Dim i As Integer
        Dim item As String

        Me.Text = Traduci(FRASI.IMPOSTAZIONI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ' Read while the group is still visible, before the first collapse below.
        myHeightSave = Me.Height
        Me.CheckBoxAggiornaFast.Visible = prmConfig.flag_enable_upgrade_fw
        Me.flagShowAvanzate = False
        Me.RadioButtonComAutoFind.Checked = prmConfig.flagEnRicercaAuto
        Me.RadioButtonComSetManually.Checked = Not prmConfig.flagEnRicercaAuto
        Me.CheckBoxAggiornaFast.Checked = Not prmConfig.flag_aggiorna_slow
        Me.CheckBoxEnLog.Checked = prmConfig.flag_enable_log
        Me.CheckBoxEnAutoStart.Checked = prmConfig.flag_enable_auto_start
        ' The ccTalk log option only applies when general logging is on, matching
        ' CheckBoxEnLog_CheckedChanged.
        If prmConfig.flag_enable_log = True Then
            CheckBoxEnLogCctalk.Enabled = True
            CheckBoxEnLogCctalk.Checked = prmConfig.flag_log_comunicazioni_cctalk
        Else
            CheckBoxEnLogCctalk.Enabled = False
            CheckBoxEnLogCctalk.Checked = False
        End If
        Me.CheckBoxEnBackup.Checked = prmConfig.flag_enable_auto_backup
        ' A stored value of 0 means old backups are not deleted; the box is unchecked and 90 is
        ' shown, disabled.
        If prmConfig.backup_max_giorni_da_tenere > 0 Then
            Me.CheckBoxBackupEliminaOldFiles.Checked = True
            Me.NumericUpDownGiorni.Enabled = True
            Me.NumericUpDownGiorni.Value = prmConfig.backup_max_giorni_da_tenere
        Else
            Me.CheckBoxBackupEliminaOldFiles.Checked = False
            Me.NumericUpDownGiorni.Enabled = False
            Me.NumericUpDownGiorni.Value = 90
        End If
        Dim names() As String = ElencoPorteSeriali()
        ' Plain string sort, so "COM10" comes before "COM2".
        Array.Sort(names)

        ComboBoxCom.Items.Clear()
        For Each item In names
            ComboBoxCom.Items.Add(item)
            ' i tracks the item's index. Port 3 selects the entry "COM3"; if no entry matches,
            ' nothing is selected.
            If prmConfig.port_number > 0 Then
                If item = "COM" & prmConfig.port_number Then
                    ComboBoxCom.SelectedIndex = i
                End If
            Else
                If i = 0 Then ComboBoxCom.SelectedIndex = 0 'se nn trovare niente come box com mette come index la prima com disponibile senza salvare
            End If
            i = i + 1
        Next item
        ComboBoxCom.Enabled = Not prmConfig.flagEnRicercaAuto

        ' TRADUZIONI 
        RadioButtonComAutoFind.Text = Traduci(FRASI.COM_AUTO_FIND, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        RadioButtonComSetManually.Text = Traduci(FRASI.COM_SET_DA_ELENCO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        CheckBoxAggiornaFast.Text = Traduci(FRASI.AGGIORNA_A_38400, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        CheckBoxEnLog.Text = Traduci(FRASI.ABILITA_LOG, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonOk.Text = Traduci(FRASI.OK, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
        ButtonAnnulla.Text = Traduci(FRASI.ANNULLA, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
        CheckBoxEnLogCctalk.Text = Traduci(FRASI.ABILITA_LOG_CCTALK, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        CheckBoxEnAutoStart.Text = Traduci(FRASI.ABILITA_AUTO_START_AVVIO, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        CheckBoxEnBackup.Text = Traduci(FRASI.ABILITA_AUTO_BACKUP_GETTONIERE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        GroupBoxImpostazioniAvanzate.Text = Traduci(FRASI.IMPOSTAZIONI_AVANZATE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        CheckBoxBackupEliminaOldFiles.Text = Traduci(FRASI.ELIMINA_FILE_PIU_VECCHI_DI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        LabelGiorni.Text = Traduci(FRASI.GIORNI, OPZIONI_TRADUCI_FRASE.TUTTO_MINUSCOLO)


        ' Applies the initial collapsed state once the captions are set.
        MostraImpostazioniAvanzate()

    End Sub


    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        On Error Resume Next
        Dim myCom As String
        ' Only manual mode requires a selection; in auto mode the combo text is still parsed
        ' below.
        If RadioButtonComSetManually.Checked = True Then
            If ComboBoxCom.SelectedIndex < 0 Then
                Exit Sub
            Else
                If IsEmpty(Me.ComboBoxCom.Text) Then Exit Sub
            End If
        End If

        myCom = ComboBoxCom.Text
        ' Drops the "COM" prefix, so "COM12" gives 12. If the text cannot be parsed, Resume Next
        ' skips the assignment and the previous port is kept.
        prmConfig.port_number = CInt(myCom.Substring(3))
        prmConfig.flag_aggiorna_slow = Not Me.CheckBoxAggiornaFast.Checked
        prmConfig.flag_enable_log = Me.CheckBoxEnLog.Checked
        prmConfig.flag_log_comunicazioni_cctalk = Me.CheckBoxEnLogCctalk.Checked
        prmConfig.flagEnRicercaAuto = RadioButtonComAutoFind.Checked
        ' Applies the logging choice to the running logger right away, not just to the saved
        ' config.
        log.EnableLog = prmConfig.flag_enable_log
        prmConfig.flag_enable_auto_backup = CheckBoxEnBackup.Checked
        prmConfig.flag_enable_auto_start = CheckBoxEnAutoStart.Checked
        If Me.CheckBoxBackupEliminaOldFiles.Checked = True Then
            ' Days are kept only while deletion is enabled; 0 is written back as the "keep all"
            ' value that Load recognises.
            prmConfig.backup_max_giorni_da_tenere = Me.NumericUpDownGiorni.Value
        Else
            prmConfig.backup_max_giorni_da_tenere = 0
        End If
        Save_Config()
        ' Closed before disposing: under Mono a modal form only disposed leaves its owner disabled.
        Me.Close()
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Nothing is copied into prmConfig, so every edit is discarded.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Switching between the two radio buttons changes both, so one handler reading the manual
    ''' button is enough to gate the combo.
    ''' </summary>
    Private Sub RadioButtonComAutoFind_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonComAutoFind.CheckedChanged
        If RadioButtonComSetManually.Checked = True Then
            Me.ComboBoxCom.Enabled = True
        Else
            Me.ComboBoxCom.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxEnLog_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEnLog.CheckedChanged
        If CheckBoxEnLog.Checked = True Then
            CheckBoxEnLogCctalk.Enabled = True
        Else
            CheckBoxEnLogCctalk.Enabled = False
            CheckBoxEnLogCctalk.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Flips the flag and re-applies visibility, height and caption together.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        flagShowAvanzate = Not flagShowAvanzate
        MostraImpostazioniAvanzate()
    End Sub

    Private Sub CheckBoxBackupEliminaOldFiles_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxBackupEliminaOldFiles.CheckedChanged
        NumericUpDownGiorni.Enabled = CheckBoxBackupEliminaOldFiles.Checked
    End Sub

    Private Sub CheckBoxEnBackup_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEnBackup.CheckedChanged
        CheckBoxBackupEliminaOldFiles.Enabled = CheckBoxEnBackup.Checked
        ' The days box needs both backup and deletion enabled; turning backup off disables it even
        ' if deletion stays checked.
        NumericUpDownGiorni.Enabled = CheckBoxEnBackup.Checked AndAlso CheckBoxBackupEliminaOldFiles.Checked
    End Sub

    Private Sub ComboBoxCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCom.SelectedIndexChanged
        ' Restores normal text colour once a port is picked.
        ComboBoxCom.ForeColor = Color.Black
    End Sub

    Private Sub RadioButtonComSetManually_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonComSetManually.CheckedChanged
        RadioButtonComSetManually.ForeColor = Color.Black 'normalmente qst vale per manual dato che ricerca auto non ha combobox
    End Sub
End Class
