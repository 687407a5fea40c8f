<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CoinControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPosizione = New System.Windows.Forms.Label()
        Me.chkAbilita = New System.Windows.Forms.CheckBox()
        Me.numCanale = New System.Windows.Forms.NumericUpDown()
        Me.numValore = New System.Windows.Forms.NumericUpDown()
        Me.cbxValuta = New System.Windows.Forms.ComboBox()
        Me.numSeparatore = New System.Windows.Forms.NumericUpDown()
        Me.chkEscludi = New System.Windows.Forms.CheckBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Reset = New System.Windows.Forms.Button()
        Me.Restore = New System.Windows.Forms.Button()
        Me.picProgrammata = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numCanale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSeparatore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.picProgrammata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 10
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPosizione, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAbilita, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numCanale, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numValore, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxValuta, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numSeparatore, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkEscludi, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtID, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 9, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.picProgrammata, 8, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1024, 30)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblPosizione
        '
        Me.lblPosizione.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblPosizione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosizione.Location = New System.Drawing.Point(3, 5)
        Me.lblPosizione.Name = "lblPosizione"
        Me.lblPosizione.Size = New System.Drawing.Size(44, 20)
        Me.lblPosizione.TabIndex = 10
        Me.lblPosizione.Text = "A"
        Me.lblPosizione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAbilita
        '
        Me.chkAbilita.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkAbilita.AutoSize = True
        Me.chkAbilita.Location = New System.Drawing.Point(92, 8)
        Me.chkAbilita.Name = "chkAbilita"
        Me.chkAbilita.Size = New System.Drawing.Size(15, 14)
        Me.chkAbilita.TabIndex = 2
        Me.chkAbilita.UseVisualStyleBackColor = True
        '
        'numCanale
        '
        Me.numCanale.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.numCanale.Location = New System.Drawing.Point(175, 5)
        Me.numCanale.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numCanale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCanale.Name = "numCanale"
        Me.numCanale.Size = New System.Drawing.Size(50, 20)
        Me.numCanale.TabIndex = 3
        Me.numCanale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCanale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numValore
        '
        Me.numValore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.numValore.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numValore.Location = New System.Drawing.Point(253, 5)
        Me.numValore.Maximum = New Decimal(New Integer() {50000, 0, 0, 0})
        Me.numValore.Name = "numValore"
        Me.numValore.Size = New System.Drawing.Size(94, 20)
        Me.numValore.TabIndex = 4
        Me.numValore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbxValuta
        '
        Me.cbxValuta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cbxValuta.FormattingEnabled = True
        Me.cbxValuta.Location = New System.Drawing.Point(375, 4)
        Me.cbxValuta.Name = "cbxValuta"
        Me.cbxValuta.Size = New System.Drawing.Size(50, 21)
        Me.cbxValuta.TabIndex = 5
        '
        'numSeparatore
        '
        Me.numSeparatore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.numSeparatore.Location = New System.Drawing.Point(475, 5)
        Me.numSeparatore.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numSeparatore.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSeparatore.Name = "numSeparatore"
        Me.numSeparatore.Size = New System.Drawing.Size(50, 20)
        Me.numSeparatore.TabIndex = 6
        Me.numSeparatore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSeparatore.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkEscludi
        '
        Me.chkEscludi.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkEscludi.AutoSize = True
        Me.chkEscludi.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEscludi.Location = New System.Drawing.Point(592, 8)
        Me.chkEscludi.Name = "chkEscludi"
        Me.chkEscludi.Size = New System.Drawing.Size(15, 14)
        Me.chkEscludi.TabIndex = 7
        Me.chkEscludi.UseVisualStyleBackColor = True
        '
        'txtID
        '
        Me.txtID.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtID.Location = New System.Drawing.Point(653, 5)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(94, 20)
        Me.txtID.TabIndex = 13
        Me.txtID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.FlowLayoutPanel1.Controls.Add(Me.Reset)
        Me.FlowLayoutPanel1.Controls.Add(Me.Restore)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(900, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(124, 30)
        Me.FlowLayoutPanel1.TabIndex = 12
        '
        'Reset
        '
        Me.Reset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Reset.Image = My.Resources.Resources.Cancel_16
        Me.Reset.Location = New System.Drawing.Point(97, 3)
        Me.Reset.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.Reset.Name = "Reset"
        Me.Reset.Size = New System.Drawing.Size(24, 24)
        Me.Reset.TabIndex = 12
        Me.Reset.Tag = ""
        Me.ToolTip1.SetToolTip(Me.Reset, "Reset")
        Me.Reset.UseVisualStyleBackColor = True
        '
        'Restore
        '
        Me.Restore.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Restore.Image = My.Resources.Resources.Refresh_16
        Me.Restore.Location = New System.Drawing.Point(73, 3)
        Me.Restore.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Restore.Name = "Restore"
        Me.Restore.Size = New System.Drawing.Size(24, 24)
        Me.Restore.TabIndex = 11
        Me.Restore.Tag = ""
        Me.Restore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Restore, "Restore")
        Me.Restore.UseVisualStyleBackColor = True
        '
        'picProgrammata
        '
        Me.picProgrammata.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picProgrammata.Image = My.Resources.Resources.Unavailable_16_grey
        Me.picProgrammata.Location = New System.Drawing.Point(792, 7)
        Me.picProgrammata.Name = "picProgrammata"
        Me.picProgrammata.Size = New System.Drawing.Size(16, 16)
        Me.picProgrammata.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picProgrammata.TabIndex = 14
        Me.picProgrammata.TabStop = False
        '
        'CoinControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CoinControl"
        Me.Size = New System.Drawing.Size(1024, 30)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.numCanale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSeparatore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.picProgrammata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numSeparatore As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAbilita As System.Windows.Forms.CheckBox
    Friend WithEvents numCanale As System.Windows.Forms.NumericUpDown
    Friend WithEvents numValore As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkEscludi As System.Windows.Forms.CheckBox
    Friend WithEvents cbxValuta As System.Windows.Forms.ComboBox
    Friend WithEvents lblPosizione As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Reset As System.Windows.Forms.Button
    Friend WithEvents Restore As System.Windows.Forms.Button
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents picProgrammata As System.Windows.Forms.PictureBox

End Class
