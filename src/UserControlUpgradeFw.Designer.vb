<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlUpgradeFw
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelBaud = New System.Windows.Forms.Label()
        Me.ButtonAbort = New System.Windows.Forms.Button()
        Me.LabelMsg = New System.Windows.Forms.Label()
        Me.LabelCounter = New System.Windows.Forms.Label()
        Me.LabelNomeFile = New System.Windows.Forms.Label()
        Me.ProgressBarUpgrade = New System.Windows.Forms.ProgressBar()
        Me.LabelTitolo = New System.Windows.Forms.Label()
        Me.LabelCrc = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelBaud
        '
        Me.LabelBaud.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelBaud.Location = New System.Drawing.Point(391, 155)
        Me.LabelBaud.Name = "LabelBaud"
        Me.LabelBaud.Size = New System.Drawing.Size(73, 13)
        Me.LabelBaud.TabIndex = 70
        Me.LabelBaud.Text = "..."
        Me.LabelBaud.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ButtonAbort
        '
        Me.ButtonAbort.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAbort.Location = New System.Drawing.Point(148, 108)
        Me.ButtonAbort.Name = "ButtonAbort"
        Me.ButtonAbort.Size = New System.Drawing.Size(190, 40)
        Me.ButtonAbort.TabIndex = 69
        Me.ButtonAbort.Text = "ANNULLA"
        Me.ButtonAbort.UseVisualStyleBackColor = True
        '
        'LabelMsg
        '
        Me.LabelMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMsg.ForeColor = System.Drawing.Color.Black
        Me.LabelMsg.Location = New System.Drawing.Point(14, 87)
        Me.LabelMsg.Name = "LabelMsg"
        Me.LabelMsg.Size = New System.Drawing.Size(450, 20)
        Me.LabelMsg.TabIndex = 68
        Me.LabelMsg.Text = "..."
        Me.LabelMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCounter
        '
        Me.LabelCounter.Location = New System.Drawing.Point(373, 61)
        Me.LabelCounter.Name = "LabelCounter"
        Me.LabelCounter.Size = New System.Drawing.Size(91, 13)
        Me.LabelCounter.TabIndex = 67
        Me.LabelCounter.Text = "..."
        Me.LabelCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelNomeFile
        '
        Me.LabelNomeFile.AutoSize = True
        Me.LabelNomeFile.Location = New System.Drawing.Point(14, 61)
        Me.LabelNomeFile.Name = "LabelNomeFile"
        Me.LabelNomeFile.Size = New System.Drawing.Size(16, 13)
        Me.LabelNomeFile.TabIndex = 66
        Me.LabelNomeFile.Text = "..."
        '
        'ProgressBarUpgrade
        '
        Me.ProgressBarUpgrade.Location = New System.Drawing.Point(14, 33)
        Me.ProgressBarUpgrade.Maximum = 3
        Me.ProgressBarUpgrade.Name = "ProgressBarUpgrade"
        Me.ProgressBarUpgrade.Size = New System.Drawing.Size(450, 25)
        Me.ProgressBarUpgrade.Step = 1
        Me.ProgressBarUpgrade.TabIndex = 65
        '
        'LabelTitolo
        '
        Me.LabelTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitolo.ForeColor = System.Drawing.Color.Black
        Me.LabelTitolo.Location = New System.Drawing.Point(14, 7)
        Me.LabelTitolo.Name = "LabelTitolo"
        Me.LabelTitolo.Size = New System.Drawing.Size(450, 20)
        Me.LabelTitolo.TabIndex = 71
        Me.LabelTitolo.Text = "..."
        Me.LabelTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCrc
        '
        Me.LabelCrc.AutoSize = True
        Me.LabelCrc.ForeColor = System.Drawing.Color.Gray
        Me.LabelCrc.Location = New System.Drawing.Point(14, 155)
        Me.LabelCrc.Name = "LabelCrc"
        Me.LabelCrc.Size = New System.Drawing.Size(16, 13)
        Me.LabelCrc.TabIndex = 72
        Me.LabelCrc.Text = "..."
        '
        'UserControlUpgradeFw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.LabelCrc)
        Me.Controls.Add(Me.LabelTitolo)
        Me.Controls.Add(Me.LabelBaud)
        Me.Controls.Add(Me.ButtonAbort)
        Me.Controls.Add(Me.LabelMsg)
        Me.Controls.Add(Me.LabelCounter)
        Me.Controls.Add(Me.LabelNomeFile)
        Me.Controls.Add(Me.ProgressBarUpgrade)
        Me.Name = "UserControlUpgradeFw"
        Me.Size = New System.Drawing.Size(478, 180)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelBaud As System.Windows.Forms.Label
    Friend WithEvents ButtonAbort As System.Windows.Forms.Button
    Friend WithEvents LabelMsg As System.Windows.Forms.Label
    Friend WithEvents LabelCounter As System.Windows.Forms.Label
    Friend WithEvents LabelNomeFile As System.Windows.Forms.Label
    Friend WithEvents ProgressBarUpgrade As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelTitolo As System.Windows.Forms.Label
    Friend WithEvents LabelCrc As System.Windows.Forms.Label

End Class
