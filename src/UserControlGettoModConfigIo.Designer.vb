<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControlGettoModConfigIo
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControlGettoModConfigIo))
        Me.LabelValore = New System.Windows.Forms.Label()
        Me.NumericUpDownCfgIOActValue = New System.Windows.Forms.NumericUpDown()
        Me.LabelMask1 = New System.Windows.Forms.Label()
        Me.ComboBoxConfigOut = New System.Windows.Forms.ComboBox()
        Me.LabelTimeOff = New System.Windows.Forms.Label()
        Me.LabelTimeOn = New System.Windows.Forms.Label()
        Me.NumericUpDownCfgTimeOff = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownCfgTimeOn = New System.Windows.Forms.NumericUpDown()
        Me.LabelOutDesc = New System.Windows.Forms.Label()
        Me.CheckBoxHL = New System.Windows.Forms.CheckBox()
        Me.LabelHL = New System.Windows.Forms.Label()
        Me.TextBoxDebugActiveMode = New System.Windows.Forms.TextBox()
        Me.LabelDbg = New System.Windows.Forms.Label()
        Me.ComboBoxWarning = New System.Windows.Forms.ComboBox()
        Me.LabelWarning = New System.Windows.Forms.Label()
        Me.UserControlCheckBoxMask2 = New SolvoTor.UserControlCheckBoxByte()
        Me.UserControlCheckBoxMask1 = New SolvoTor.UserControlCheckBoxByte()
        CType(Me.NumericUpDownCfgIOActValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownCfgTimeOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownCfgTimeOn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelValore
        '
        Me.LabelValore.AutoSize = True
        Me.LabelValore.Location = New System.Drawing.Point(447, 3)
        Me.LabelValore.Name = "LabelValore"
        Me.LabelValore.Size = New System.Drawing.Size(37, 13)
        Me.LabelValore.TabIndex = 53
        Me.LabelValore.Text = "Valore"
        '
        'NumericUpDownCfgIOActValue
        '
        Me.NumericUpDownCfgIOActValue.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDownCfgIOActValue.Location = New System.Drawing.Point(447, 19)
        Me.NumericUpDownCfgIOActValue.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.NumericUpDownCfgIOActValue.Name = "NumericUpDownCfgIOActValue"
        Me.NumericUpDownCfgIOActValue.Size = New System.Drawing.Size(68, 20)
        Me.NumericUpDownCfgIOActValue.TabIndex = 52
        Me.NumericUpDownCfgIOActValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelMask1
        '
        Me.LabelMask1.AutoSize = True
        Me.LabelMask1.Location = New System.Drawing.Point(517, -1)
        Me.LabelMask1.Name = "LabelMask1"
        Me.LabelMask1.Size = New System.Drawing.Size(36, 13)
        Me.LabelMask1.TabIndex = 51
        Me.LabelMask1.Text = "Canali"
        '
        'ComboBoxConfigOut
        '
        Me.ComboBoxConfigOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxConfigOut.FormattingEnabled = True
        Me.ComboBoxConfigOut.Location = New System.Drawing.Point(80, 17)
        Me.ComboBoxConfigOut.Name = "ComboBoxConfigOut"
        Me.ComboBoxConfigOut.Size = New System.Drawing.Size(166, 21)
        Me.ComboBoxConfigOut.TabIndex = 50
        '
        'LabelTimeOff
        '
        Me.LabelTimeOff.AutoSize = True
        Me.LabelTimeOff.Location = New System.Drawing.Point(365, 3)
        Me.LabelTimeOff.Name = "LabelTimeOff"
        Me.LabelTimeOff.Size = New System.Drawing.Size(79, 13)
        Me.LabelTimeOff.TabIndex = 47
        Me.LabelTimeOff.Text = "Tempo Off (ms)"
        '
        'LabelTimeOn
        '
        Me.LabelTimeOn.AutoSize = True
        Me.LabelTimeOn.Location = New System.Drawing.Point(288, 3)
        Me.LabelTimeOn.Name = "LabelTimeOn"
        Me.LabelTimeOn.Size = New System.Drawing.Size(79, 13)
        Me.LabelTimeOn.TabIndex = 46
        Me.LabelTimeOn.Text = "Tempo On (ms)"
        '
        'NumericUpDownCfgTimeOff
        '
        Me.NumericUpDownCfgTimeOff.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownCfgTimeOff.Location = New System.Drawing.Point(368, 19)
        Me.NumericUpDownCfgTimeOff.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownCfgTimeOff.Name = "NumericUpDownCfgTimeOff"
        Me.NumericUpDownCfgTimeOff.Size = New System.Drawing.Size(73, 20)
        Me.NumericUpDownCfgTimeOff.TabIndex = 45
        Me.NumericUpDownCfgTimeOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDownCfgTimeOn
        '
        Me.NumericUpDownCfgTimeOn.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownCfgTimeOn.Location = New System.Drawing.Point(291, 19)
        Me.NumericUpDownCfgTimeOn.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownCfgTimeOn.Name = "NumericUpDownCfgTimeOn"
        Me.NumericUpDownCfgTimeOn.Size = New System.Drawing.Size(73, 20)
        Me.NumericUpDownCfgTimeOn.TabIndex = 44
        Me.NumericUpDownCfgTimeOn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelOutDesc
        '
        Me.LabelOutDesc.AutoSize = True
        Me.LabelOutDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOutDesc.Location = New System.Drawing.Point(2, 20)
        Me.LabelOutDesc.Name = "LabelOutDesc"
        Me.LabelOutDesc.Size = New System.Drawing.Size(20, 16)
        Me.LabelOutDesc.TabIndex = 43
        Me.LabelOutDesc.Text = "...."
        '
        'CheckBoxHL
        '
        Me.CheckBoxHL.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxHL.Image = CType(resources.GetObject("CheckBoxHL.Image"), System.Drawing.Image)
        Me.CheckBoxHL.Location = New System.Drawing.Point(256, 17)
        Me.CheckBoxHL.Name = "CheckBoxHL"
        Me.CheckBoxHL.Size = New System.Drawing.Size(26, 22)
        Me.CheckBoxHL.TabIndex = 55
        Me.CheckBoxHL.UseVisualStyleBackColor = True
        '
        'LabelHL
        '
        Me.LabelHL.Location = New System.Drawing.Point(246, 3)
        Me.LabelHL.Name = "LabelHL"
        Me.LabelHL.Size = New System.Drawing.Size(45, 13)
        Me.LabelHL.TabIndex = 56
        Me.LabelHL.Text = "Polarità"
        Me.LabelHL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextBoxDebugActiveMode
        '
        Me.TextBoxDebugActiveMode.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDebugActiveMode.Location = New System.Drawing.Point(206, 34)
        Me.TextBoxDebugActiveMode.MaxLength = 4
        Me.TextBoxDebugActiveMode.Name = "TextBoxDebugActiveMode"
        Me.TextBoxDebugActiveMode.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxDebugActiveMode.TabIndex = 57
        Me.TextBoxDebugActiveMode.Text = "0000"
        Me.TextBoxDebugActiveMode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelDbg
        '
        Me.LabelDbg.AutoSize = True
        Me.LabelDbg.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDbg.ForeColor = System.Drawing.Color.Gray
        Me.LabelDbg.Location = New System.Drawing.Point(78, 4)
        Me.LabelDbg.Name = "LabelDbg"
        Me.LabelDbg.Size = New System.Drawing.Size(20, 12)
        Me.LabelDbg.TabIndex = 58
        Me.LabelDbg.Text = "..."
        '
        'ComboBoxWarning
        '
        Me.ComboBoxWarning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxWarning.FormattingEnabled = True
        Me.ComboBoxWarning.Location = New System.Drawing.Point(521, 17)
        Me.ComboBoxWarning.Name = "ComboBoxWarning"
        Me.ComboBoxWarning.Size = New System.Drawing.Size(209, 21)
        Me.ComboBoxWarning.TabIndex = 59
        '
        'LabelWarning
        '
        Me.LabelWarning.AutoSize = True
        Me.LabelWarning.Location = New System.Drawing.Point(572, 4)
        Me.LabelWarning.Name = "LabelWarning"
        Me.LabelWarning.Size = New System.Drawing.Size(78, 13)
        Me.LabelWarning.TabIndex = 60
        Me.LabelWarning.Text = "Alarm/Warning"
        '
        'UserControlCheckBoxMask2
        '
        Me.UserControlCheckBoxMask2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UserControlCheckBoxMask2.Location = New System.Drawing.Point(672, 12)
        Me.UserControlCheckBoxMask2.Name = "UserControlCheckBoxMask2"
        Me.UserControlCheckBoxMask2.Size = New System.Drawing.Size(153, 38)
        Me.UserControlCheckBoxMask2.TabIndex = 49
        '
        'UserControlCheckBoxMask1
        '
        Me.UserControlCheckBoxMask1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UserControlCheckBoxMask1.Location = New System.Drawing.Point(520, 12)
        Me.UserControlCheckBoxMask1.Name = "UserControlCheckBoxMask1"
        Me.UserControlCheckBoxMask1.Size = New System.Drawing.Size(153, 38)
        Me.UserControlCheckBoxMask1.TabIndex = 48
        '
        'UserControlGettoModConfigIo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.LabelWarning)
        Me.Controls.Add(Me.ComboBoxWarning)
        Me.Controls.Add(Me.LabelDbg)
        Me.Controls.Add(Me.LabelHL)
        Me.Controls.Add(Me.CheckBoxHL)
        Me.Controls.Add(Me.LabelValore)
        Me.Controls.Add(Me.NumericUpDownCfgIOActValue)
        Me.Controls.Add(Me.LabelMask1)
        Me.Controls.Add(Me.ComboBoxConfigOut)
        Me.Controls.Add(Me.UserControlCheckBoxMask2)
        Me.Controls.Add(Me.UserControlCheckBoxMask1)
        Me.Controls.Add(Me.LabelTimeOff)
        Me.Controls.Add(Me.LabelTimeOn)
        Me.Controls.Add(Me.NumericUpDownCfgTimeOff)
        Me.Controls.Add(Me.NumericUpDownCfgTimeOn)
        Me.Controls.Add(Me.LabelOutDesc)
        Me.Controls.Add(Me.TextBoxDebugActiveMode)
        Me.Name = "UserControlGettoModConfigIo"
        Me.Size = New System.Drawing.Size(833, 53)
        CType(Me.NumericUpDownCfgIOActValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownCfgTimeOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownCfgTimeOn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxHL As System.Windows.Forms.CheckBox
    Friend WithEvents LabelValore As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownCfgIOActValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMask1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxConfigOut As System.Windows.Forms.ComboBox
    Friend WithEvents UserControlCheckBoxMask2 As UserControlCheckBoxByte
    Friend WithEvents UserControlCheckBoxMask1 As UserControlCheckBoxByte
    Friend WithEvents LabelTimeOff As System.Windows.Forms.Label
    Friend WithEvents LabelTimeOn As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownCfgTimeOff As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownCfgTimeOn As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelOutDesc As System.Windows.Forms.Label
    Friend WithEvents LabelHL As System.Windows.Forms.Label
    Friend WithEvents TextBoxDebugActiveMode As System.Windows.Forms.TextBox
    Friend WithEvents LabelDbg As System.Windows.Forms.Label
    Friend WithEvents ComboBoxWarning As System.Windows.Forms.ComboBox
    Friend WithEvents LabelWarning As System.Windows.Forms.Label

End Class
