<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGettoModProgMonete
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rdoNuovo = New System.Windows.Forms.RadioButton()
        Me.rdoModifica = New System.Windows.Forms.RadioButton()
        Me.ComboBoxTolleranze = New System.Windows.Forms.ComboBox()
        Me.grpBottoni = New System.Windows.Forms.GroupBox()
        Me.ButtonEliminaTutteLetture = New System.Windows.Forms.Button()
        Me.ButtonChiudi = New System.Windows.Forms.Button()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.ButtonEliminaLettura = New System.Windows.Forms.Button()
        Me.grpLetture = New System.Windows.Forms.GroupBox()
        Me.dgvLetture = New System.Windows.Forms.DataGridView()
        Me.colConta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpInfo = New System.Windows.Forms.GroupBox()
        Me.tlpInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProgrammata = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblIDMoneta = New System.Windows.Forms.Label()
        Me.lblEscludi = New System.Windows.Forms.Label()
        Me.lblValuta = New System.Windows.Forms.Label()
        Me.lblValore = New System.Windows.Forms.Label()
        Me.lblCanale = New System.Windows.Forms.Label()
        Me.chkEsclusa = New System.Windows.Forms.CheckBox()
        Me.txtValuta = New System.Windows.Forms.TextBox()
        Me.txtValore = New System.Windows.Forms.TextBox()
        Me.txtCanale = New System.Windows.Forms.TextBox()
        Me.ComboBoxListCoins = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpRanges = New System.Windows.Forms.GroupBox()
        Me.tlpRanges = New System.Windows.Forms.TableLayoutPanel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Range1 = New System.Windows.Forms.Label()
        Me.lblTolleranza = New System.Windows.Forms.Label()
        Me.grpOpzioni = New System.Windows.Forms.GroupBox()
        Me.tlpOpzioni = New System.Windows.Forms.TableLayoutPanel()
        Me.grpTolleranza = New System.Windows.Forms.GroupBox()
        Me.grpProgrammazione = New System.Windows.Forms.GroupBox()
        Me.rdoAuto = New System.Windows.Forms.RadioButton()
        Me.rdoManuale = New System.Windows.Forms.RadioButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.grpBottoni.SuspendLayout()
        Me.grpLetture.SuspendLayout()
        CType(Me.dgvLetture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInfo.SuspendLayout()
        Me.tlpInfo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRanges.SuspendLayout()
        Me.tlpRanges.SuspendLayout()
        Me.grpOpzioni.SuspendLayout()
        Me.tlpOpzioni.SuspendLayout()
        Me.grpTolleranza.SuspendLayout()
        Me.grpProgrammazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdoNuovo
        '
        Me.rdoNuovo.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoNuovo.Checked = True
        Me.rdoNuovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoNuovo.Location = New System.Drawing.Point(6, 19)
        Me.rdoNuovo.Name = "rdoNuovo"
        Me.rdoNuovo.Size = New System.Drawing.Size(174, 24)
        Me.rdoNuovo.TabIndex = 0
        Me.rdoNuovo.TabStop = True
        Me.rdoNuovo.Text = "Crea nuovi valori"
        Me.rdoNuovo.UseVisualStyleBackColor = True
        '
        'rdoModifica
        '
        Me.rdoModifica.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoModifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoModifica.Location = New System.Drawing.Point(6, 43)
        Me.rdoModifica.Name = "rdoModifica"
        Me.rdoModifica.Size = New System.Drawing.Size(174, 24)
        Me.rdoModifica.TabIndex = 1
        Me.rdoModifica.Text = "Modifica valori"
        Me.rdoModifica.UseVisualStyleBackColor = True
        '
        'ComboBoxTolleranze
        '
        Me.ComboBoxTolleranze.FormattingEnabled = True
        Me.ComboBoxTolleranze.Location = New System.Drawing.Point(72, 32)
        Me.ComboBoxTolleranze.Name = "ComboBoxTolleranze"
        Me.ComboBoxTolleranze.Size = New System.Drawing.Size(84, 21)
        Me.ComboBoxTolleranze.TabIndex = 0
        '
        'grpBottoni
        '
        Me.grpBottoni.Controls.Add(Me.ButtonEliminaTutteLetture)
        Me.grpBottoni.Controls.Add(Me.ButtonChiudi)
        Me.grpBottoni.Controls.Add(Me.ButtonSalva)
        Me.grpBottoni.Controls.Add(Me.ButtonEliminaLettura)
        Me.grpBottoni.Location = New System.Drawing.Point(758, 541)
        Me.grpBottoni.Name = "grpBottoni"
        Me.grpBottoni.Size = New System.Drawing.Size(504, 54)
        Me.grpBottoni.TabIndex = 4
        Me.grpBottoni.TabStop = False
        '
        'ButtonEliminaTutteLetture
        '
        Me.ButtonEliminaTutteLetture.Location = New System.Drawing.Point(312, 12)
        Me.ButtonEliminaTutteLetture.Name = "ButtonEliminaTutteLetture"
        Me.ButtonEliminaTutteLetture.Size = New System.Drawing.Size(90, 36)
        Me.ButtonEliminaTutteLetture.TabIndex = 3
        Me.ButtonEliminaTutteLetture.Text = "Elimina tutte le letture"
        Me.ButtonEliminaTutteLetture.UseVisualStyleBackColor = True
        '
        'ButtonChiudi
        '
        Me.ButtonChiudi.Location = New System.Drawing.Point(408, 12)
        Me.ButtonChiudi.Name = "ButtonChiudi"
        Me.ButtonChiudi.Size = New System.Drawing.Size(90, 36)
        Me.ButtonChiudi.TabIndex = 0
        Me.ButtonChiudi.Text = "Chiudi"
        Me.ButtonChiudi.UseVisualStyleBackColor = True
        '
        'ButtonSalva
        '
        Me.ButtonSalva.Location = New System.Drawing.Point(6, 12)
        Me.ButtonSalva.Name = "ButtonSalva"
        Me.ButtonSalva.Size = New System.Drawing.Size(90, 36)
        Me.ButtonSalva.TabIndex = 1
        Me.ButtonSalva.Text = "Salva Canale"
        Me.ButtonSalva.UseVisualStyleBackColor = True
        '
        'ButtonEliminaLettura
        '
        Me.ButtonEliminaLettura.Location = New System.Drawing.Point(216, 12)
        Me.ButtonEliminaLettura.Name = "ButtonEliminaLettura"
        Me.ButtonEliminaLettura.Size = New System.Drawing.Size(90, 36)
        Me.ButtonEliminaLettura.TabIndex = 2
        Me.ButtonEliminaLettura.Text = "Elimina Lettura"
        Me.ButtonEliminaLettura.UseVisualStyleBackColor = True
        '
        'grpLetture
        '
        Me.grpLetture.Controls.Add(Me.dgvLetture)
        Me.grpLetture.Location = New System.Drawing.Point(758, 7)
        Me.grpLetture.Name = "grpLetture"
        Me.grpLetture.Size = New System.Drawing.Size(504, 528)
        Me.grpLetture.TabIndex = 3
        Me.grpLetture.TabStop = False
        Me.grpLetture.Text = "Letture"
        '
        'dgvLetture
        '
        Me.dgvLetture.AllowUserToAddRows = False
        Me.dgvLetture.AllowUserToDeleteRows = False
        Me.dgvLetture.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLetture.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colConta, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11, Me.Column12, Me.Column13})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLetture.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLetture.Location = New System.Drawing.Point(6, 25)
        Me.dgvLetture.Name = "dgvLetture"
        Me.dgvLetture.ReadOnly = True
        Me.dgvLetture.RowHeadersVisible = False
        Me.dgvLetture.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLetture.Size = New System.Drawing.Size(492, 497)
        Me.dgvLetture.TabIndex = 3
        '
        'colConta
        '
        Me.colConta.HeaderText = "N."
        Me.colConta.Name = "colConta"
        Me.colConta.ReadOnly = True
        Me.colConta.Width = 35
        '
        'Column1
        '
        Me.Column1.HeaderText = "1"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 35
        '
        'Column2
        '
        Me.Column2.HeaderText = "2"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 35
        '
        'Column3
        '
        Me.Column3.HeaderText = "3"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 35
        '
        'Column4
        '
        Me.Column4.HeaderText = "4"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 35
        '
        'Column5
        '
        Me.Column5.HeaderText = "5"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 35
        '
        'Column6
        '
        Me.Column6.HeaderText = "6"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 35
        '
        'Column7
        '
        Me.Column7.HeaderText = "7"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 35
        '
        'Column8
        '
        Me.Column8.HeaderText = "8"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 35
        '
        'Column9
        '
        Me.Column9.HeaderText = "9"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Width = 35
        '
        'Column10
        '
        Me.Column10.HeaderText = "10"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Width = 35
        '
        'Column11
        '
        Me.Column11.HeaderText = "11"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.Width = 35
        '
        'Column12
        '
        Me.Column12.HeaderText = "12"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Width = 35
        '
        'Column13
        '
        Me.Column13.HeaderText = "13"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Width = 35
        '
        'grpInfo
        '
        Me.grpInfo.Controls.Add(Me.tlpInfo)
        Me.grpInfo.Location = New System.Drawing.Point(3, 3)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Size = New System.Drawing.Size(749, 77)
        Me.grpInfo.TabIndex = 0
        Me.grpInfo.TabStop = False
        Me.grpInfo.Text = "Info"
        '
        'tlpInfo
        '
        Me.tlpInfo.AutoSize = True
        Me.tlpInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpInfo.ColumnCount = 6
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpInfo.Controls.Add(Me.lblProgrammata, 5, 0)
        Me.tlpInfo.Controls.Add(Me.PictureBox1, 5, 1)
        Me.tlpInfo.Controls.Add(Me.lblIDMoneta, 0, 0)
        Me.tlpInfo.Controls.Add(Me.lblEscludi, 4, 0)
        Me.tlpInfo.Controls.Add(Me.lblValuta, 3, 0)
        Me.tlpInfo.Controls.Add(Me.lblValore, 2, 0)
        Me.tlpInfo.Controls.Add(Me.lblCanale, 1, 0)
        Me.tlpInfo.Controls.Add(Me.chkEsclusa, 4, 1)
        Me.tlpInfo.Controls.Add(Me.txtValuta, 3, 1)
        Me.tlpInfo.Controls.Add(Me.txtValore, 2, 1)
        Me.tlpInfo.Controls.Add(Me.txtCanale, 1, 1)
        Me.tlpInfo.Controls.Add(Me.ComboBoxListCoins, 0, 1)
        Me.tlpInfo.Location = New System.Drawing.Point(3, 16)
        Me.tlpInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpInfo.Name = "tlpInfo"
        Me.tlpInfo.RowCount = 2
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpInfo.Size = New System.Drawing.Size(616, 45)
        Me.tlpInfo.TabIndex = 0
        '
        'lblProgrammata
        '
        Me.lblProgrammata.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblProgrammata.Location = New System.Drawing.Point(491, 3)
        Me.lblProgrammata.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblProgrammata.Name = "lblProgrammata"
        Me.lblProgrammata.Size = New System.Drawing.Size(120, 13)
        Me.lblProgrammata.TabIndex = 10
        Me.lblProgrammata.Text = "Programmed"
        Me.lblProgrammata.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Image = My.Resources.Resources.Ok_16
        Me.PictureBox1.Location = New System.Drawing.Point(543, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 52
        Me.PictureBox1.TabStop = False
        '
        'lblIDMoneta
        '
        Me.lblIDMoneta.AutoSize = True
        Me.lblIDMoneta.Location = New System.Drawing.Point(3, 3)
        Me.lblIDMoneta.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblIDMoneta.Name = "lblIDMoneta"
        Me.lblIDMoneta.Size = New System.Drawing.Size(40, 13)
        Me.lblIDMoneta.TabIndex = 5
        Me.lblIDMoneta.Text = "Canale"
        '
        'lblEscludi
        '
        Me.lblEscludi.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblEscludi.AutoSize = True
        Me.lblEscludi.Location = New System.Drawing.Point(432, 3)
        Me.lblEscludi.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblEscludi.Name = "lblEscludi"
        Me.lblEscludi.Size = New System.Drawing.Size(32, 13)
        Me.lblEscludi.TabIndex = 9
        Me.lblEscludi.Text = "Falso"
        '
        'lblValuta
        '
        Me.lblValuta.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblValuta.AutoSize = True
        Me.lblValuta.Location = New System.Drawing.Point(352, 3)
        Me.lblValuta.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblValuta.Name = "lblValuta"
        Me.lblValuta.Size = New System.Drawing.Size(37, 13)
        Me.lblValuta.TabIndex = 8
        Me.lblValuta.Text = "Valuta"
        '
        'lblValore
        '
        Me.lblValore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblValore.AutoSize = True
        Me.lblValore.Location = New System.Drawing.Point(275, 3)
        Me.lblValore.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblValore.Name = "lblValore"
        Me.lblValore.Size = New System.Drawing.Size(37, 13)
        Me.lblValore.TabIndex = 7
        Me.lblValore.Text = "Valore"
        '
        'lblCanale
        '
        Me.lblCanale.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCanale.AutoSize = True
        Me.lblCanale.Location = New System.Drawing.Point(184, 3)
        Me.lblCanale.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblCanale.Name = "lblCanale"
        Me.lblCanale.Size = New System.Drawing.Size(68, 13)
        Me.lblCanale.TabIndex = 6
        Me.lblCanale.Text = "Coin Position"
        '
        'chkEsclusa
        '
        Me.chkEsclusa.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkEsclusa.AutoSize = True
        Me.chkEsclusa.Enabled = False
        Me.chkEsclusa.Location = New System.Drawing.Point(441, 23)
        Me.chkEsclusa.Name = "chkEsclusa"
        Me.chkEsclusa.Size = New System.Drawing.Size(15, 14)
        Me.chkEsclusa.TabIndex = 4
        Me.chkEsclusa.UseVisualStyleBackColor = True
        '
        'txtValuta
        '
        Me.txtValuta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtValuta.Location = New System.Drawing.Point(346, 20)
        Me.txtValuta.Name = "txtValuta"
        Me.txtValuta.ReadOnly = True
        Me.txtValuta.Size = New System.Drawing.Size(50, 20)
        Me.txtValuta.TabIndex = 3
        Me.txtValuta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtValore
        '
        Me.txtValore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtValore.Location = New System.Drawing.Point(268, 20)
        Me.txtValore.Name = "txtValore"
        Me.txtValore.ReadOnly = True
        Me.txtValore.Size = New System.Drawing.Size(50, 20)
        Me.txtValore.TabIndex = 2
        Me.txtValore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCanale
        '
        Me.txtCanale.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtCanale.Location = New System.Drawing.Point(193, 20)
        Me.txtCanale.Name = "txtCanale"
        Me.txtCanale.ReadOnly = True
        Me.txtCanale.Size = New System.Drawing.Size(50, 20)
        Me.txtCanale.TabIndex = 1
        Me.txtCanale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBoxListCoins
        '
        Me.ComboBoxListCoins.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ComboBoxListCoins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxListCoins.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxListCoins.FormattingEnabled = True
        Me.ComboBoxListCoins.Location = New System.Drawing.Point(3, 19)
        Me.ComboBoxListCoins.Name = "ComboBoxListCoins"
        Me.ComboBoxListCoins.Size = New System.Drawing.Size(175, 23)
        Me.ComboBoxListCoins.TabIndex = 0
        '
        'Timer1
        '
        '
        'grpRanges
        '
        Me.grpRanges.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpRanges.Controls.Add(Me.tlpRanges)
        Me.grpRanges.Location = New System.Drawing.Point(3, 183)
        Me.grpRanges.Name = "grpRanges"
        Me.grpRanges.Size = New System.Drawing.Size(749, 412)
        Me.grpRanges.TabIndex = 2
        Me.grpRanges.TabStop = False
        Me.grpRanges.Text = "Range"
        '
        'tlpRanges
        '
        Me.tlpRanges.AutoSize = True
        Me.tlpRanges.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpRanges.ColumnCount = 2
        Me.tlpRanges.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpRanges.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpRanges.Controls.Add(Me.Label19, 0, 12)
        Me.tlpRanges.Controls.Add(Me.Label18, 0, 11)
        Me.tlpRanges.Controls.Add(Me.Label17, 0, 10)
        Me.tlpRanges.Controls.Add(Me.Label16, 0, 9)
        Me.tlpRanges.Controls.Add(Me.Label15, 0, 8)
        Me.tlpRanges.Controls.Add(Me.Label14, 0, 7)
        Me.tlpRanges.Controls.Add(Me.Label13, 0, 6)
        Me.tlpRanges.Controls.Add(Me.Label12, 0, 5)
        Me.tlpRanges.Controls.Add(Me.Label11, 0, 4)
        Me.tlpRanges.Controls.Add(Me.Label10, 0, 3)
        Me.tlpRanges.Controls.Add(Me.Label9, 0, 2)
        Me.tlpRanges.Controls.Add(Me.Label8, 0, 1)
        Me.tlpRanges.Controls.Add(Me.Range1, 0, 0)
        Me.tlpRanges.Location = New System.Drawing.Point(3, 19)
        Me.tlpRanges.Name = "tlpRanges"
        Me.tlpRanges.RowCount = 13
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpRanges.Size = New System.Drawing.Size(30, 169)
        Me.tlpRanges.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(5, 156)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "13"
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(5, 143)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "12"
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 130)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "11"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 117)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(19, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "10"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "9"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(13, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "8"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "7"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "6"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "5"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "4"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "3"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "2"
        '
        'Range1
        '
        Me.Range1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Range1.AutoSize = True
        Me.Range1.Location = New System.Drawing.Point(8, 0)
        Me.Range1.Name = "Range1"
        Me.Range1.Size = New System.Drawing.Size(13, 13)
        Me.Range1.TabIndex = 13
        Me.Range1.Text = "1"
        '
        'lblTolleranza
        '
        Me.lblTolleranza.Location = New System.Drawing.Point(6, 35)
        Me.lblTolleranza.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblTolleranza.Name = "lblTolleranza"
        Me.lblTolleranza.Size = New System.Drawing.Size(60, 13)
        Me.lblTolleranza.TabIndex = 55
        Me.lblTolleranza.Text = "Tolleranza"
        Me.lblTolleranza.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpOpzioni
        '
        Me.grpOpzioni.Controls.Add(Me.rdoModifica)
        Me.grpOpzioni.Controls.Add(Me.rdoNuovo)
        Me.grpOpzioni.Location = New System.Drawing.Point(3, 3)
        Me.grpOpzioni.Name = "grpOpzioni"
        Me.grpOpzioni.Size = New System.Drawing.Size(186, 75)
        Me.grpOpzioni.TabIndex = 1
        Me.grpOpzioni.TabStop = False
        Me.grpOpzioni.Text = "Options"
        '
        'tlpOpzioni
        '
        Me.tlpOpzioni.ColumnCount = 3
        Me.tlpOpzioni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.tlpOpzioni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.tlpOpzioni.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.tlpOpzioni.Controls.Add(Me.grpTolleranza, 2, 0)
        Me.tlpOpzioni.Controls.Add(Me.grpProgrammazione, 1, 0)
        Me.tlpOpzioni.Controls.Add(Me.grpOpzioni, 0, 0)
        Me.tlpOpzioni.Location = New System.Drawing.Point(3, 86)
        Me.tlpOpzioni.Name = "tlpOpzioni"
        Me.tlpOpzioni.RowCount = 1
        Me.tlpOpzioni.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOpzioni.Size = New System.Drawing.Size(567, 80)
        Me.tlpOpzioni.TabIndex = 1
        '
        'grpTolleranza
        '
        Me.grpTolleranza.Controls.Add(Me.ComboBoxTolleranze)
        Me.grpTolleranza.Controls.Add(Me.lblTolleranza)
        Me.grpTolleranza.Location = New System.Drawing.Point(382, 3)
        Me.grpTolleranza.Name = "grpTolleranza"
        Me.grpTolleranza.Size = New System.Drawing.Size(182, 75)
        Me.grpTolleranza.TabIndex = 2
        Me.grpTolleranza.TabStop = False
        '
        'grpProgrammazione
        '
        Me.grpProgrammazione.Controls.Add(Me.rdoAuto)
        Me.grpProgrammazione.Controls.Add(Me.rdoManuale)
        Me.grpProgrammazione.Location = New System.Drawing.Point(195, 3)
        Me.grpProgrammazione.Name = "grpProgrammazione"
        Me.grpProgrammazione.Size = New System.Drawing.Size(181, 75)
        Me.grpProgrammazione.TabIndex = 1
        Me.grpProgrammazione.TabStop = False
        Me.grpProgrammazione.Text = "Programmation"
        '
        'rdoAuto
        '
        Me.rdoAuto.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoAuto.Checked = True
        Me.rdoAuto.Location = New System.Drawing.Point(6, 19)
        Me.rdoAuto.Name = "rdoAuto"
        Me.rdoAuto.Size = New System.Drawing.Size(169, 24)
        Me.rdoAuto.TabIndex = 0
        Me.rdoAuto.TabStop = True
        Me.rdoAuto.Text = "Auto"
        Me.rdoAuto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoAuto.UseVisualStyleBackColor = True
        '
        'rdoManuale
        '
        Me.rdoManuale.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoManuale.Location = New System.Drawing.Point(6, 43)
        Me.rdoManuale.Name = "rdoManuale"
        Me.rdoManuale.Size = New System.Drawing.Size(169, 24)
        Me.rdoManuale.TabIndex = 1
        Me.rdoManuale.Text = "Manual"
        Me.rdoManuale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoManuale.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        '
        'FormGettoModProgMonete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 621)
        Me.Controls.Add(Me.tlpOpzioni)
        Me.Controls.Add(Me.grpInfo)
        Me.Controls.Add(Me.grpRanges)
        Me.Controls.Add(Me.grpLetture)
        Me.Controls.Add(Me.grpBottoni)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormGettoModProgMonete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Programmazione Monete"
        Me.grpBottoni.ResumeLayout(False)
        Me.grpLetture.ResumeLayout(False)
        CType(Me.dgvLetture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInfo.ResumeLayout(False)
        Me.grpInfo.PerformLayout()
        Me.tlpInfo.ResumeLayout(False)
        Me.tlpInfo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRanges.ResumeLayout(False)
        Me.grpRanges.PerformLayout()
        Me.tlpRanges.ResumeLayout(False)
        Me.tlpRanges.PerformLayout()
        Me.grpOpzioni.ResumeLayout(False)
        Me.tlpOpzioni.ResumeLayout(False)
        Me.grpTolleranza.ResumeLayout(False)
        Me.grpProgrammazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBottoni As System.Windows.Forms.GroupBox
    Friend WithEvents grpLetture As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSalva As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents ComboBoxTolleranze As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonEliminaLettura As System.Windows.Forms.Button
    Friend WithEvents ButtonEliminaTutteLetture As System.Windows.Forms.Button
    Friend WithEvents grpInfo As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNuovo As System.Windows.Forms.RadioButton
    Friend WithEvents rdoModifica As System.Windows.Forms.RadioButton
    Friend WithEvents grpRanges As System.Windows.Forms.GroupBox
    Friend WithEvents tlpRanges As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvLetture As System.Windows.Forms.DataGridView
    Friend WithEvents lblTolleranza As System.Windows.Forms.Label
    Friend WithEvents tlpInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProgrammata As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblIDMoneta As System.Windows.Forms.Label
    Friend WithEvents ComboBoxListCoins As System.Windows.Forms.ComboBox
    Friend WithEvents lblEscludi As System.Windows.Forms.Label
    Friend WithEvents lblValuta As System.Windows.Forms.Label
    Friend WithEvents lblValore As System.Windows.Forms.Label
    Friend WithEvents lblCanale As System.Windows.Forms.Label
    Friend WithEvents chkEsclusa As System.Windows.Forms.CheckBox
    Friend WithEvents txtValuta As System.Windows.Forms.TextBox
    Friend WithEvents txtValore As System.Windows.Forms.TextBox
    Friend WithEvents txtCanale As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Range1 As System.Windows.Forms.Label
    Friend WithEvents grpOpzioni As System.Windows.Forms.GroupBox
    Friend WithEvents tlpOpzioni As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpTolleranza As System.Windows.Forms.GroupBox
    Friend WithEvents grpProgrammazione As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rdoManuale As System.Windows.Forms.RadioButton
    Friend WithEvents colConta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
