<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangeControl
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.numMin = New System.Windows.Forms.NumericUpDown()
        Me.numMax = New System.Windows.Forms.NumericUpDown()
        Me.numValore = New System.Windows.Forms.NumericUpDown()
        Me.TimerMin = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMax = New System.Windows.Forms.Timer(Me.components)
        Me.crsMax = New System.Windows.Forms.Button()
        Me.crsMin = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.crsCoin = New System.Windows.Forms.Button()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'numMin
        '
        Me.numMin.Location = New System.Drawing.Point(542, 1)
        Me.numMin.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numMin.Name = "numMin"
        Me.numMin.Size = New System.Drawing.Size(50, 20)
        Me.numMin.TabIndex = 6
        '
        'numMax
        '
        Me.numMax.Location = New System.Drawing.Point(598, 1)
        Me.numMax.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numMax.Name = "numMax"
        Me.numMax.Size = New System.Drawing.Size(50, 20)
        Me.numMax.TabIndex = 7
        '
        'numValore
        '
        Me.numValore.Enabled = False
        Me.numValore.Location = New System.Drawing.Point(654, 1)
        Me.numValore.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numValore.Name = "numValore"
        Me.numValore.Size = New System.Drawing.Size(50, 20)
        Me.numValore.TabIndex = 8
        '
        'TimerMin
        '
        Me.TimerMin.Interval = 1
        '
        'TimerMax
        '
        Me.TimerMax.Interval = 1
        '
        'crsMax
        '
        Me.crsMax.BackColor = System.Drawing.SystemColors.ControlLight
        Me.crsMax.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.crsMax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.crsMax.Location = New System.Drawing.Point(475, 0)
        Me.crsMax.Margin = New System.Windows.Forms.Padding(0)
        Me.crsMax.Name = "crsMax"
        Me.crsMax.Size = New System.Drawing.Size(11, 24)
        Me.crsMax.TabIndex = 29
        Me.crsMax.UseVisualStyleBackColor = False
        '
        'crsMin
        '
        Me.crsMin.BackColor = System.Drawing.SystemColors.ControlLight
        Me.crsMin.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.crsMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.crsMin.Location = New System.Drawing.Point(8, 0)
        Me.crsMin.Margin = New System.Windows.Forms.Padding(0)
        Me.crsMin.Name = "crsMin"
        Me.crsMin.Size = New System.Drawing.Size(11, 24)
        Me.crsMin.TabIndex = 26
        Me.crsMin.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel1.Location = New System.Drawing.Point(5, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 4)
        Me.Panel1.TabIndex = 35
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gold
        Me.Panel2.Location = New System.Drawing.Point(71, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(410, 4)
        Me.Panel2.TabIndex = 36
        '
        'crsCoin
        '
        Me.crsCoin.BackColor = System.Drawing.Color.Black
        Me.crsCoin.FlatAppearance.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.crsCoin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.crsCoin.Location = New System.Drawing.Point(345, 0)
        Me.crsCoin.Margin = New System.Windows.Forms.Padding(0)
        Me.crsCoin.Name = "crsCoin"
        Me.crsCoin.Size = New System.Drawing.Size(5, 24)
        Me.crsCoin.TabIndex = 37
        Me.crsCoin.UseVisualStyleBackColor = False
        '
        'RangeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.crsCoin)
        Me.Controls.Add(Me.crsMax)
        Me.Controls.Add(Me.crsMin)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.numValore)
        Me.Controls.Add(Me.numMax)
        Me.Controls.Add(Me.numMin)
        Me.Name = "RangeControl"
        Me.Size = New System.Drawing.Size(707, 24)
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents numMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numValore As System.Windows.Forms.NumericUpDown
    Friend WithEvents TimerMin As System.Windows.Forms.Timer
    Friend WithEvents TimerMax As System.Windows.Forms.Timer
    Friend WithEvents crsMax As System.Windows.Forms.Button
    Friend WithEvents crsMin As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents crsCoin As System.Windows.Forms.Button

End Class
