<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlGettoModConfigCanali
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
        Me.LabelIndice = New System.Windows.Forms.Label()
        Me.NumericUpDownCoinPosition1_16 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxStatoBitEnable = New System.Windows.Forms.CheckBox()
        Me.CheckBoxStatoBitFake = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownValore = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxSiglaValuta = New System.Windows.Forms.ComboBox()
        CType(Me.NumericUpDownCoinPosition1_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownValore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelIndice
        '
        Me.LabelIndice.AutoSize = True
        Me.LabelIndice.Location = New System.Drawing.Point(13, 5)
        Me.LabelIndice.Name = "LabelIndice"
        Me.LabelIndice.Size = New System.Drawing.Size(14, 15)
        Me.LabelIndice.TabIndex = 12
        Me.LabelIndice.Text = "0"
        '
        'NumericUpDownCoinPosition1_16
        '
        Me.NumericUpDownCoinPosition1_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownCoinPosition1_16.Location = New System.Drawing.Point(76, 3)
        Me.NumericUpDownCoinPosition1_16.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericUpDownCoinPosition1_16.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownCoinPosition1_16.Name = "NumericUpDownCoinPosition1_16"
        Me.NumericUpDownCoinPosition1_16.Size = New System.Drawing.Size(61, 22)
        Me.NumericUpDownCoinPosition1_16.TabIndex = 7
        Me.NumericUpDownCoinPosition1_16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDownCoinPosition1_16.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBoxStatoBitEnable
        '
        Me.CheckBoxStatoBitEnable.AutoSize = True
        Me.CheckBoxStatoBitEnable.Location = New System.Drawing.Point(420, 7)
        Me.CheckBoxStatoBitEnable.Name = "CheckBoxStatoBitEnable"
        Me.CheckBoxStatoBitEnable.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxStatoBitEnable.TabIndex = 8
        Me.CheckBoxStatoBitEnable.UseVisualStyleBackColor = True
        '
        'CheckBoxStatoBitFake
        '
        Me.CheckBoxStatoBitFake.AutoSize = True
        Me.CheckBoxStatoBitFake.Location = New System.Drawing.Point(470, 7)
        Me.CheckBoxStatoBitFake.Name = "CheckBoxStatoBitFake"
        Me.CheckBoxStatoBitFake.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxStatoBitFake.TabIndex = 9
        Me.CheckBoxStatoBitFake.UseVisualStyleBackColor = True
        '
        'NumericUpDownValore
        '
        Me.NumericUpDownValore.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownValore.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownValore.Location = New System.Drawing.Point(176, 3)
        Me.NumericUpDownValore.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDownValore.Name = "NumericUpDownValore"
        Me.NumericUpDownValore.Size = New System.Drawing.Size(85, 22)
        Me.NumericUpDownValore.TabIndex = 10
        Me.NumericUpDownValore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBoxSiglaValuta
        '
        Me.ComboBoxSiglaValuta.FormattingEnabled = True
        Me.ComboBoxSiglaValuta.Location = New System.Drawing.Point(273, 3)
        Me.ComboBoxSiglaValuta.MaxLength = 2
        Me.ComboBoxSiglaValuta.Name = "ComboBoxSiglaValuta"
        Me.ComboBoxSiglaValuta.Size = New System.Drawing.Size(77, 23)
        Me.ComboBoxSiglaValuta.TabIndex = 11
        '
        'UserControlGettoModConfigCanali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelIndice)
        Me.Controls.Add(Me.NumericUpDownCoinPosition1_16)
        Me.Controls.Add(Me.CheckBoxStatoBitEnable)
        Me.Controls.Add(Me.CheckBoxStatoBitFake)
        Me.Controls.Add(Me.NumericUpDownValore)
        Me.Controls.Add(Me.ComboBoxSiglaValuta)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UserControlGettoModConfigCanali"
        Me.Size = New System.Drawing.Size(737, 32)
        CType(Me.NumericUpDownCoinPosition1_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownValore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelIndice As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownCoinPosition1_16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxStatoBitEnable As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxStatoBitFake As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownValore As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxSiglaValuta As System.Windows.Forms.ComboBox

End Class
