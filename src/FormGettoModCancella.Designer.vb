<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGettoModCancella
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxCanali = New System.Windows.Forms.GroupBox()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'GroupBoxCanali
        '
        Me.GroupBoxCanali.Location = New System.Drawing.Point(3, 3)
        Me.GroupBoxCanali.Name = "GroupBoxCanali"
        Me.GroupBoxCanali.Size = New System.Drawing.Size(222, 420)
        Me.GroupBoxCanali.TabIndex = 0
        Me.GroupBoxCanali.TabStop = False
        Me.GroupBoxCanali.Text = "Canali da cancellare"
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(19, 429)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(90, 36)
        Me.ButtonOk.TabIndex = 3
        Me.ButtonOk.Text = "Cancella"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(115, 429)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(90, 36)
        Me.ButtonChiudi.TabIndex = 2
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'FormGettoModCancella
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(227, 477)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonChiudi)
        Me.Controls.Add(Me.GroupBoxCanali)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormGettoModCancella"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cancella"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxCanali As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
End Class
