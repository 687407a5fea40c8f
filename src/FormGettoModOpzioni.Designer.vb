<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGettoModOpzioni
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBoxAggiornaFast = New System.Windows.Forms.CheckBox()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.CheckBoxEnLog = New System.Windows.Forms.CheckBox()
        Me.GroupBoxCom = New System.Windows.Forms.GroupBox()
        Me.RadioButtonComSetManually = New System.Windows.Forms.RadioButton()
        Me.RadioButtonComAutoFind = New System.Windows.Forms.RadioButton()
        Me.ComboBoxCom = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxEnAutoStart = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEnLogCctalk = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEnBackup = New System.Windows.Forms.CheckBox()
        Me.GroupBoxImpostazioniAvanzate = New System.Windows.Forms.GroupBox()
        Me.LabelGiorni = New System.Windows.Forms.Label()
        Me.NumericUpDownGiorni = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxBackupEliminaOldFiles = New System.Windows.Forms.CheckBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.GroupBoxCom.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxImpostazioniAvanzate.SuspendLayout()
        CType(Me.NumericUpDownGiorni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBoxAggiornaFast
        '
        Me.CheckBoxAggiornaFast.AutoSize = True
        Me.CheckBoxAggiornaFast.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxAggiornaFast.Location = New System.Drawing.Point(6, 139)
        Me.CheckBoxAggiornaFast.Name = "CheckBoxAggiornaFast"
        Me.CheckBoxAggiornaFast.Size = New System.Drawing.Size(184, 20)
        Me.CheckBoxAggiornaFast.TabIndex = 0
        Me.CheckBoxAggiornaFast.Text = "Aggiorna firmware a 38400"
        Me.CheckBoxAggiornaFast.UseVisualStyleBackColor = True
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButtonAnnulla.Location = New System.Drawing.Point(209, 394)
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        Me.ButtonAnnulla.Size = New System.Drawing.Size(130, 31)
        Me.ButtonAnnulla.TabIndex = 7
        Me.ButtonAnnulla.Text = "ANNULLA"
        Me.ButtonAnnulla.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButtonOk.Location = New System.Drawing.Point(73, 394)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(130, 31)
        Me.ButtonOk.TabIndex = 6
        Me.ButtonOk.Text = "OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'CheckBoxEnLog
        '
        Me.CheckBoxEnLog.AutoSize = True
        Me.CheckBoxEnLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxEnLog.Location = New System.Drawing.Point(6, 84)
        Me.CheckBoxEnLog.Name = "CheckBoxEnLog"
        Me.CheckBoxEnLog.Size = New System.Drawing.Size(99, 20)
        Me.CheckBoxEnLog.TabIndex = 8
        Me.CheckBoxEnLog.Text = "Log: Enable"
        Me.CheckBoxEnLog.UseVisualStyleBackColor = True
        '
        'GroupBoxCom
        '
        Me.GroupBoxCom.Controls.Add(Me.RadioButtonComSetManually)
        Me.GroupBoxCom.Controls.Add(Me.RadioButtonComAutoFind)
        Me.GroupBoxCom.Controls.Add(Me.ComboBoxCom)
        Me.GroupBoxCom.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxCom.Name = "GroupBoxCom"
        Me.GroupBoxCom.Size = New System.Drawing.Size(388, 78)
        Me.GroupBoxCom.TabIndex = 11
        Me.GroupBoxCom.TabStop = False
        Me.GroupBoxCom.Text = "Port"
        '
        'RadioButtonComSetManually
        '
        Me.RadioButtonComSetManually.AutoSize = True
        Me.RadioButtonComSetManually.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonComSetManually.Location = New System.Drawing.Point(6, 42)
        Me.RadioButtonComSetManually.Name = "RadioButtonComSetManually"
        Me.RadioButtonComSetManually.Size = New System.Drawing.Size(189, 20)
        Me.RadioButtonComSetManually.TabIndex = 10
        Me.RadioButtonComSetManually.Text = "Com imposta manualmente"
        Me.RadioButtonComSetManually.UseVisualStyleBackColor = True
        '
        'RadioButtonComAutoFind
        '
        Me.RadioButtonComAutoFind.AutoSize = True
        Me.RadioButtonComAutoFind.Checked = True
        Me.RadioButtonComAutoFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonComAutoFind.Location = New System.Drawing.Point(6, 19)
        Me.RadioButtonComAutoFind.Name = "RadioButtonComAutoFind"
        Me.RadioButtonComAutoFind.Size = New System.Drawing.Size(171, 20)
        Me.RadioButtonComAutoFind.TabIndex = 9
        Me.RadioButtonComAutoFind.TabStop = True
        Me.RadioButtonComAutoFind.Text = "Ricerca automatica com"
        Me.RadioButtonComAutoFind.UseVisualStyleBackColor = True
        '
        'ComboBoxCom
        '
        Me.ComboBoxCom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCom.FormattingEnabled = True
        Me.ComboBoxCom.Location = New System.Drawing.Point(270, 43)
        Me.ComboBoxCom.Name = "ComboBoxCom"
        Me.ComboBoxCom.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxCom.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxEnAutoStart)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(388, 70)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dati"
        '
        'CheckBoxEnAutoStart
        '
        Me.CheckBoxEnAutoStart.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxEnAutoStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxEnAutoStart.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxEnAutoStart.Name = "CheckBoxEnAutoStart"
        Me.CheckBoxEnAutoStart.Size = New System.Drawing.Size(376, 42)
        Me.CheckBoxEnAutoStart.TabIndex = 10
        Me.CheckBoxEnAutoStart.Text = "Abilita lettura dati automatica all'avvio"
        Me.CheckBoxEnAutoStart.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxEnAutoStart.UseVisualStyleBackColor = True
        '
        'CheckBoxEnLogCctalk
        '
        Me.CheckBoxEnLogCctalk.AutoSize = True
        Me.CheckBoxEnLogCctalk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxEnLogCctalk.Location = New System.Drawing.Point(26, 106)
        Me.CheckBoxEnLogCctalk.Name = "CheckBoxEnLogCctalk"
        Me.CheckBoxEnLogCctalk.Size = New System.Drawing.Size(254, 20)
        Me.CheckBoxEnLogCctalk.TabIndex = 9
        Me.CheckBoxEnLogCctalk.Text = "Log: Enable ccTalk comnunication log"
        Me.CheckBoxEnLogCctalk.UseVisualStyleBackColor = True
        '
        'CheckBoxEnBackup
        '
        Me.CheckBoxEnBackup.AutoSize = True
        Me.CheckBoxEnBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxEnBackup.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxEnBackup.Name = "CheckBoxEnBackup"
        Me.CheckBoxEnBackup.Size = New System.Drawing.Size(302, 20)
        Me.CheckBoxEnBackup.TabIndex = 11
        Me.CheckBoxEnBackup.Text = "Backup: Enable backup automatico gettoniere"
        Me.CheckBoxEnBackup.UseVisualStyleBackColor = True
        '
        'GroupBoxImpostazioniAvanzate
        '
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.LabelGiorni)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.CheckBoxEnLogCctalk)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.NumericUpDownGiorni)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.CheckBoxEnLog)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.CheckBoxBackupEliminaOldFiles)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.CheckBoxEnBackup)
        Me.GroupBoxImpostazioniAvanzate.Controls.Add(Me.CheckBoxAggiornaFast)
        Me.GroupBoxImpostazioniAvanzate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBoxImpostazioniAvanzate.Location = New System.Drawing.Point(12, 197)
        Me.GroupBoxImpostazioniAvanzate.Name = "GroupBoxImpostazioniAvanzate"
        Me.GroupBoxImpostazioniAvanzate.Size = New System.Drawing.Size(388, 177)
        Me.GroupBoxImpostazioniAvanzate.TabIndex = 13
        Me.GroupBoxImpostazioniAvanzate.TabStop = False
        Me.GroupBoxImpostazioniAvanzate.Text = "Impostazioni Avanzate"
        '
        'LabelGiorni
        '
        Me.LabelGiorni.AutoSize = True
        Me.LabelGiorni.Location = New System.Drawing.Point(314, 43)
        Me.LabelGiorni.Name = "LabelGiorni"
        Me.LabelGiorni.Size = New System.Drawing.Size(32, 13)
        Me.LabelGiorni.TabIndex = 14
        Me.LabelGiorni.Text = "giorni"
        '
        'NumericUpDownGiorni
        '
        Me.NumericUpDownGiorni.Location = New System.Drawing.Point(255, 41)
        Me.NumericUpDownGiorni.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownGiorni.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownGiorni.Name = "NumericUpDownGiorni"
        Me.NumericUpDownGiorni.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDownGiorni.TabIndex = 13
        Me.NumericUpDownGiorni.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'CheckBoxBackupEliminaOldFiles
        '
        Me.CheckBoxBackupEliminaOldFiles.AutoSize = True
        Me.CheckBoxBackupEliminaOldFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxBackupEliminaOldFiles.Location = New System.Drawing.Point(26, 41)
        Me.CheckBoxBackupEliminaOldFiles.Name = "CheckBoxBackupEliminaOldFiles"
        Me.CheckBoxBackupEliminaOldFiles.Size = New System.Drawing.Size(223, 20)
        Me.CheckBoxBackupEliminaOldFiles.TabIndex = 12
        Me.CheckBoxBackupEliminaOldFiles.Text = "Backup: Elimina file più vecchi di "
        Me.CheckBoxBackupEliminaOldFiles.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LinkLabel1.Location = New System.Drawing.Point(188, 181)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(206, 19)
        Me.LinkLabel1.TabIndex = 14
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Mostra Impostazioni Avanzate"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormGettoModOpzioni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 437)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.GroupBoxImpostazioniAvanzate)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxCom)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormGettoModOpzioni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormOpzioni"
        Me.GroupBoxCom.ResumeLayout(False)
        Me.GroupBoxCom.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBoxImpostazioniAvanzate.ResumeLayout(False)
        Me.GroupBoxImpostazioniAvanzate.PerformLayout()
        CType(Me.NumericUpDownGiorni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBoxAggiornaFast As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents CheckBoxEnLog As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxCom As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxCom As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonComSetManually As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonComAutoFind As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxEnLogCctalk As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnBackup As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxImpostazioniAvanzate As System.Windows.Forms.GroupBox
    Friend WithEvents LabelGiorni As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownGiorni As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxBackupEliminaOldFiles As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
