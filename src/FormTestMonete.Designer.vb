<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTestMonete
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.btnEsci = New System.Windows.Forms.ToolStripButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnlMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpChannels = New System.Windows.Forms.GroupBox()
        Me.lblContatore = New System.Windows.Forms.Label()
        Me.lblSeparatore = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCoinID = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpEvents = New System.Windows.Forms.GroupBox()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.CounterDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCTalkIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SorterDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EventoBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Led1 = New SolvoTor.UserControlLed()
        Me.ToolStrip1.SuspendLayout()
        Me.grpChannels.SuspendLayout()
        Me.grpEvents.SuspendLayout()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventoBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClear, Me.btnEsci})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(784, 73)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClear
        '
        Me.btnClear.AutoSize = False
        Me.btnClear.Image = My.Resources.Resources.icons8_Delete_View_30px
        Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClear.Name = "btnClear"
        Me.btnClear.RightToLeftAutoMirrorImage = True
        Me.btnClear.Size = New System.Drawing.Size(55, 70)
        Me.btnClear.Text = "Clear Events"
        Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnEsci
        '
        Me.btnEsci.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEsci.AutoSize = False
        Me.btnEsci.Image = My.Resources.Resources.icons8_close_window_30
        Me.btnEsci.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(55, 70)
        Me.btnEsci.Text = "Exit"
        Me.btnEsci.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'pnlMain
        '
        Me.pnlMain.ColumnCount = 4
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.pnlMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlMain.Location = New System.Drawing.Point(6, 38)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.RowCount = 16
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.pnlMain.Size = New System.Drawing.Size(280, 419)
        Me.pnlMain.TabIndex = 3
        '
        'grpChannels
        '
        Me.grpChannels.Controls.Add(Me.lblContatore)
        Me.grpChannels.Controls.Add(Me.pnlMain)
        Me.grpChannels.Controls.Add(Me.lblSeparatore)
        Me.grpChannels.Controls.Add(Me.Label1)
        Me.grpChannels.Controls.Add(Me.lblCoinID)
        Me.grpChannels.Location = New System.Drawing.Point(472, 76)
        Me.grpChannels.Name = "grpChannels"
        Me.grpChannels.Size = New System.Drawing.Size(300, 460)
        Me.grpChannels.TabIndex = 4
        Me.grpChannels.TabStop = False
        Me.grpChannels.Text = "Sorter Paths"
        '
        'lblContatore
        '
        Me.lblContatore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblContatore.AutoSize = True
        Me.lblContatore.Location = New System.Drawing.Point(237, 19)
        Me.lblContatore.Name = "lblContatore"
        Me.lblContatore.Size = New System.Drawing.Size(53, 13)
        Me.lblContatore.TabIndex = 3
        Me.lblContatore.Text = "Contatore"
        '
        'lblSeparatore
        '
        Me.lblSeparatore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSeparatore.AutoSize = True
        Me.lblSeparatore.Location = New System.Drawing.Point(166, 19)
        Me.lblSeparatore.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblSeparatore.Name = "lblSeparatore"
        Me.lblSeparatore.Size = New System.Drawing.Size(60, 13)
        Me.lblSeparatore.TabIndex = 2
        Me.lblSeparatore.Text = "Sorter Path"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ID"
        '
        'lblCoinID
        '
        Me.lblCoinID.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCoinID.AutoSize = True
        Me.lblCoinID.Location = New System.Drawing.Point(77, 19)
        Me.lblCoinID.Name = "lblCoinID"
        Me.lblCoinID.Size = New System.Drawing.Size(42, 13)
        Me.lblCoinID.TabIndex = 1
        Me.lblCoinID.Text = "Coin ID"
        '
        'Timer1
        '
        '
        'grpEvents
        '
        Me.grpEvents.Controls.Add(Me.dgvMain)
        Me.grpEvents.Location = New System.Drawing.Point(12, 76)
        Me.grpEvents.Name = "grpEvents"
        Me.grpEvents.Size = New System.Drawing.Size(454, 460)
        Me.grpEvents.TabIndex = 6
        Me.grpEvents.TabStop = False
        Me.grpEvents.Text = "Events"
        '
        'dgvMain
        '
        Me.dgvMain.AllowUserToAddRows = False
        Me.dgvMain.AllowUserToDeleteRows = False
        Me.dgvMain.AutoGenerateColumns = False
        Me.dgvMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMain.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CounterDataGridViewTextBoxColumn, Me.CCTalkIDDataGridViewTextBoxColumn, Me.IDDataGridViewTextBoxColumn, Me.SorterDataGridViewTextBoxColumn})
        Me.dgvMain.DataSource = Me.EventoBindingSource
        Me.dgvMain.Location = New System.Drawing.Point(6, 19)
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.ReadOnly = True
        Me.dgvMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMain.Size = New System.Drawing.Size(442, 435)
        Me.dgvMain.TabIndex = 2
        '
        'CounterDataGridViewTextBoxColumn
        '
        Me.CounterDataGridViewTextBoxColumn.DataPropertyName = "Counter"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CounterDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.CounterDataGridViewTextBoxColumn.HeaderText = "Counter"
        Me.CounterDataGridViewTextBoxColumn.Name = "CounterDataGridViewTextBoxColumn"
        Me.CounterDataGridViewTextBoxColumn.ReadOnly = True
        Me.CounterDataGridViewTextBoxColumn.Width = 75
        '
        'CCTalkIDDataGridViewTextBoxColumn
        '
        Me.CCTalkIDDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CCTalkIDDataGridViewTextBoxColumn.DataPropertyName = "CCTalkID"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCTalkIDDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.CCTalkIDDataGridViewTextBoxColumn.HeaderText = "Coin ID"
        Me.CCTalkIDDataGridViewTextBoxColumn.Name = "CCTalkIDDataGridViewTextBoxColumn"
        Me.CCTalkIDDataGridViewTextBoxColumn.ReadOnly = True
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.IDDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.ReadOnly = True
        Me.IDDataGridViewTextBoxColumn.Width = 75
        '
        'SorterDataGridViewTextBoxColumn
        '
        Me.SorterDataGridViewTextBoxColumn.DataPropertyName = "Sorter"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SorterDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.SorterDataGridViewTextBoxColumn.HeaderText = "Sorter Path"
        Me.SorterDataGridViewTextBoxColumn.Name = "SorterDataGridViewTextBoxColumn"
        Me.SorterDataGridViewTextBoxColumn.ReadOnly = True
        Me.SorterDataGridViewTextBoxColumn.Width = 75
        '
        'EventoBindingSource
        '
        Me.EventoBindingSource.DataSource = GetType(SolvoTor.FormTestMonete.Evento)
        '
        'Led1
        '
        Me.Led1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Led1.Location = New System.Drawing.Point(0, 539)
        Me.Led1.Name = "Led1"
        Me.Led1.Size = New System.Drawing.Size(784, 22)
        Me.Led1.TabIndex = 5
        '
        'FormTestMonete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.grpEvents)
        Me.Controls.Add(Me.Led1)
        Me.Controls.Add(Me.grpChannels)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "FormTestMonete"
        Me.Text = "COIN TEST"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpChannels.ResumeLayout(False)
        Me.grpChannels.PerformLayout()
        Me.grpEvents.ResumeLayout(False)
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventoBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnEsci As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents EventoBindingSource As BindingSource
    Friend WithEvents pnlMain As TableLayoutPanel
    Friend WithEvents grpChannels As GroupBox
    Friend WithEvents Led1 As UserControlLed
    Friend WithEvents Timer1 As Timer
    Friend WithEvents grpEvents As GroupBox
    Friend WithEvents dgvMain As DataGridView
    Friend WithEvents CounterDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents CCTalkIDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents SorterDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents lblContatore As Label
    Friend WithEvents lblSeparatore As Label
    Friend WithEvents lblCoinID As Label
    Friend WithEvents Label1 As Label
End Class
