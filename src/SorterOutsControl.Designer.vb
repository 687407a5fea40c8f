<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SorterOutsControl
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

    'NOTA: l'importazione seguente è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpOut1 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox06 = New System.Windows.Forms.CheckBox
        Me.CheckBox05 = New System.Windows.Forms.CheckBox
        Me.CheckBox04 = New System.Windows.Forms.CheckBox
        Me.CheckBox03 = New System.Windows.Forms.CheckBox
        Me.CheckBox02 = New System.Windows.Forms.CheckBox
        Me.CheckBox01 = New System.Windows.Forms.CheckBox
        Me.CheckBox00 = New System.Windows.Forms.CheckBox
        Me.tlpOuts = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox66 = New System.Windows.Forms.CheckBox
        Me.CheckBox65 = New System.Windows.Forms.CheckBox
        Me.CheckBox64 = New System.Windows.Forms.CheckBox
        Me.CheckBox63 = New System.Windows.Forms.CheckBox
        Me.CheckBox62 = New System.Windows.Forms.CheckBox
        Me.CheckBox61 = New System.Windows.Forms.CheckBox
        Me.CheckBox60 = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox56 = New System.Windows.Forms.CheckBox
        Me.CheckBox55 = New System.Windows.Forms.CheckBox
        Me.CheckBox54 = New System.Windows.Forms.CheckBox
        Me.CheckBox53 = New System.Windows.Forms.CheckBox
        Me.CheckBox52 = New System.Windows.Forms.CheckBox
        Me.CheckBox51 = New System.Windows.Forms.CheckBox
        Me.CheckBox50 = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox46 = New System.Windows.Forms.CheckBox
        Me.CheckBox45 = New System.Windows.Forms.CheckBox
        Me.CheckBox44 = New System.Windows.Forms.CheckBox
        Me.CheckBox43 = New System.Windows.Forms.CheckBox
        Me.CheckBox42 = New System.Windows.Forms.CheckBox
        Me.CheckBox41 = New System.Windows.Forms.CheckBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox36 = New System.Windows.Forms.CheckBox
        Me.CheckBox35 = New System.Windows.Forms.CheckBox
        Me.CheckBox34 = New System.Windows.Forms.CheckBox
        Me.CheckBox33 = New System.Windows.Forms.CheckBox
        Me.CheckBox32 = New System.Windows.Forms.CheckBox
        Me.CheckBox31 = New System.Windows.Forms.CheckBox
        Me.CheckBox30 = New System.Windows.Forms.CheckBox
        Me.tlpOut3 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox26 = New System.Windows.Forms.CheckBox
        Me.CheckBox25 = New System.Windows.Forms.CheckBox
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.tlpOut2 = New System.Windows.Forms.TableLayoutPanel
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tlpOut1.SuspendLayout()
        Me.tlpOuts.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.tlpOut3.SuspendLayout()
        Me.tlpOut2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpOut1
        '
        Me.tlpOut1.AutoSize = True
        Me.tlpOut1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpOut1.ColumnCount = 7
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut1.Controls.Add(Me.CheckBox06, 6, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox05, 5, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox04, 4, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox03, 3, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox02, 2, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox01, 1, 0)
        Me.tlpOut1.Controls.Add(Me.CheckBox00, 0, 0)
        Me.tlpOut1.Location = New System.Drawing.Point(102, 1)
        Me.tlpOut1.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpOut1.Name = "tlpOut1"
        Me.tlpOut1.RowCount = 1
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut1.Size = New System.Drawing.Size(140, 40)
        Me.tlpOut1.TabIndex = 0
        '
        'CheckBox06
        '
        Me.CheckBox06.AutoSize = True
        Me.CheckBox06.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox06.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox06.Name = "CheckBox06"
        Me.CheckBox06.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox06.TabIndex = 13
        Me.CheckBox06.Text = "1"
        Me.CheckBox06.UseVisualStyleBackColor = True
        '
        'CheckBox05
        '
        Me.CheckBox05.AutoSize = True
        Me.CheckBox05.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox05.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox05.Name = "CheckBox05"
        Me.CheckBox05.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox05.TabIndex = 12
        Me.CheckBox05.Text = "2"
        Me.CheckBox05.UseVisualStyleBackColor = True
        '
        'CheckBox04
        '
        Me.CheckBox04.AutoSize = True
        Me.CheckBox04.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox04.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox04.Name = "CheckBox04"
        Me.CheckBox04.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox04.TabIndex = 11
        Me.CheckBox04.Text = "3"
        Me.CheckBox04.UseVisualStyleBackColor = True
        '
        'CheckBox03
        '
        Me.CheckBox03.AutoSize = True
        Me.CheckBox03.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox03.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox03.Name = "CheckBox03"
        Me.CheckBox03.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox03.TabIndex = 10
        Me.CheckBox03.Text = "4"
        Me.CheckBox03.UseVisualStyleBackColor = True
        '
        'CheckBox02
        '
        Me.CheckBox02.AutoSize = True
        Me.CheckBox02.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox02.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox02.Name = "CheckBox02"
        Me.CheckBox02.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox02.TabIndex = 9
        Me.CheckBox02.Text = "5"
        Me.CheckBox02.UseVisualStyleBackColor = True
        '
        'CheckBox01
        '
        Me.CheckBox01.AutoSize = True
        Me.CheckBox01.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox01.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox01.Name = "CheckBox01"
        Me.CheckBox01.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox01.TabIndex = 8
        Me.CheckBox01.Text = "6"
        Me.CheckBox01.UseVisualStyleBackColor = True
        '
        'CheckBox00
        '
        Me.CheckBox00.AutoSize = True
        Me.CheckBox00.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox00.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox00.Name = "CheckBox00"
        Me.CheckBox00.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox00.TabIndex = 7
        Me.CheckBox00.Text = "7"
        Me.CheckBox00.UseVisualStyleBackColor = True
        '
        'tlpOuts
        '
        Me.tlpOuts.AutoSize = True
        Me.tlpOuts.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpOuts.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpOuts.ColumnCount = 2
        Me.tlpOuts.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpOuts.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpOuts.Controls.Add(Me.TableLayoutPanel8, 1, 6)
        Me.tlpOuts.Controls.Add(Me.TableLayoutPanel7, 1, 5)
        Me.tlpOuts.Controls.Add(Me.TableLayoutPanel6, 1, 4)
        Me.tlpOuts.Controls.Add(Me.TableLayoutPanel5, 1, 3)
        Me.tlpOuts.Controls.Add(Me.tlpOut3, 1, 2)
        Me.tlpOuts.Controls.Add(Me.tlpOut2, 1, 1)
        Me.tlpOuts.Controls.Add(Me.Label8, 0, 0)
        Me.tlpOuts.Controls.Add(Me.tlpOut1, 1, 0)
        Me.tlpOuts.Controls.Add(Me.Label9, 0, 1)
        Me.tlpOuts.Controls.Add(Me.Label10, 0, 2)
        Me.tlpOuts.Controls.Add(Me.Label11, 0, 3)
        Me.tlpOuts.Controls.Add(Me.Label12, 0, 4)
        Me.tlpOuts.Controls.Add(Me.Label13, 0, 5)
        Me.tlpOuts.Controls.Add(Me.Label14, 0, 6)
        Me.tlpOuts.Location = New System.Drawing.Point(0, 13)
        Me.tlpOuts.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpOuts.Name = "tlpOuts"
        Me.tlpOuts.RowCount = 7
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tlpOuts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOuts.Size = New System.Drawing.Size(243, 288)
        Me.tlpOuts.TabIndex = 1
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.AutoSize = True
        Me.TableLayoutPanel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel8.ColumnCount = 7
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox66, 6, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox65, 5, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox64, 4, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox63, 3, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox62, 2, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox61, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox60, 0, 0)
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(102, 247)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(140, 40)
        Me.TableLayoutPanel8.TabIndex = 12
        '
        'CheckBox66
        '
        Me.CheckBox66.AutoSize = True
        Me.CheckBox66.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox66.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox66.Name = "CheckBox66"
        Me.CheckBox66.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox66.TabIndex = 13
        Me.CheckBox66.Text = "1"
        Me.CheckBox66.UseVisualStyleBackColor = True
        '
        'CheckBox65
        '
        Me.CheckBox65.AutoSize = True
        Me.CheckBox65.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox65.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox65.Name = "CheckBox65"
        Me.CheckBox65.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox65.TabIndex = 12
        Me.CheckBox65.Text = "2"
        Me.CheckBox65.UseVisualStyleBackColor = True
        '
        'CheckBox64
        '
        Me.CheckBox64.AutoSize = True
        Me.CheckBox64.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox64.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox64.Name = "CheckBox64"
        Me.CheckBox64.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox64.TabIndex = 11
        Me.CheckBox64.Text = "3"
        Me.CheckBox64.UseVisualStyleBackColor = True
        '
        'CheckBox63
        '
        Me.CheckBox63.AutoSize = True
        Me.CheckBox63.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox63.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox63.Name = "CheckBox63"
        Me.CheckBox63.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox63.TabIndex = 10
        Me.CheckBox63.Text = "4"
        Me.CheckBox63.UseVisualStyleBackColor = True
        '
        'CheckBox62
        '
        Me.CheckBox62.AutoSize = True
        Me.CheckBox62.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox62.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox62.Name = "CheckBox62"
        Me.CheckBox62.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox62.TabIndex = 9
        Me.CheckBox62.Text = "5"
        Me.CheckBox62.UseVisualStyleBackColor = True
        '
        'CheckBox61
        '
        Me.CheckBox61.AutoSize = True
        Me.CheckBox61.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox61.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox61.Name = "CheckBox61"
        Me.CheckBox61.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox61.TabIndex = 8
        Me.CheckBox61.Text = "6"
        Me.CheckBox61.UseVisualStyleBackColor = True
        '
        'CheckBox60
        '
        Me.CheckBox60.AutoSize = True
        Me.CheckBox60.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox60.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox60.Name = "CheckBox60"
        Me.CheckBox60.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox60.TabIndex = 7
        Me.CheckBox60.Text = "7"
        Me.CheckBox60.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel7.ColumnCount = 7
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox56, 6, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox55, 5, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox54, 4, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox53, 3, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox52, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox51, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CheckBox50, 0, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(102, 206)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(140, 40)
        Me.TableLayoutPanel7.TabIndex = 11
        '
        'CheckBox56
        '
        Me.CheckBox56.AutoSize = True
        Me.CheckBox56.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox56.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox56.TabIndex = 13
        Me.CheckBox56.Text = "1"
        Me.CheckBox56.UseVisualStyleBackColor = True
        '
        'CheckBox55
        '
        Me.CheckBox55.AutoSize = True
        Me.CheckBox55.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox55.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox55.Name = "CheckBox55"
        Me.CheckBox55.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox55.TabIndex = 12
        Me.CheckBox55.Text = "2"
        Me.CheckBox55.UseVisualStyleBackColor = True
        '
        'CheckBox54
        '
        Me.CheckBox54.AutoSize = True
        Me.CheckBox54.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox54.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox54.Name = "CheckBox54"
        Me.CheckBox54.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox54.TabIndex = 11
        Me.CheckBox54.Text = "3"
        Me.CheckBox54.UseVisualStyleBackColor = True
        '
        'CheckBox53
        '
        Me.CheckBox53.AutoSize = True
        Me.CheckBox53.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox53.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox53.Name = "CheckBox53"
        Me.CheckBox53.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox53.TabIndex = 10
        Me.CheckBox53.Text = "4"
        Me.CheckBox53.UseVisualStyleBackColor = True
        '
        'CheckBox52
        '
        Me.CheckBox52.AutoSize = True
        Me.CheckBox52.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox52.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox52.TabIndex = 9
        Me.CheckBox52.Text = "5"
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'CheckBox51
        '
        Me.CheckBox51.AutoSize = True
        Me.CheckBox51.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox51.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox51.TabIndex = 8
        Me.CheckBox51.Text = "6"
        Me.CheckBox51.UseVisualStyleBackColor = True
        '
        'CheckBox50
        '
        Me.CheckBox50.AutoSize = True
        Me.CheckBox50.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox50.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox50.Name = "CheckBox50"
        Me.CheckBox50.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox50.TabIndex = 7
        Me.CheckBox50.Text = "7"
        Me.CheckBox50.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.AutoSize = True
        Me.TableLayoutPanel6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel6.ColumnCount = 7
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox46, 6, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox45, 5, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox44, 4, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox43, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox42, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox41, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CheckBox40, 0, 0)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(102, 165)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(140, 40)
        Me.TableLayoutPanel6.TabIndex = 10
        '
        'CheckBox46
        '
        Me.CheckBox46.AutoSize = True
        Me.CheckBox46.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox46.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox46.TabIndex = 13
        Me.CheckBox46.Text = "1"
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox45.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox45.TabIndex = 12
        Me.CheckBox45.Text = "2"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox44.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox44.TabIndex = 11
        Me.CheckBox44.Text = "3"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox43.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox43.TabIndex = 10
        Me.CheckBox43.Text = "4"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox42.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox42.TabIndex = 9
        Me.CheckBox42.Text = "5"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox41
        '
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox41.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox41.TabIndex = 8
        Me.CheckBox41.Text = "6"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox40.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox40.TabIndex = 7
        Me.CheckBox40.Text = "7"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel5.ColumnCount = 7
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox36, 6, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox35, 5, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox34, 4, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox33, 3, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox32, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox31, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBox30, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(102, 124)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(140, 40)
        Me.TableLayoutPanel5.TabIndex = 9
        '
        'CheckBox36
        '
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox36.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox36.TabIndex = 13
        Me.CheckBox36.Text = "1"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox35.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox35.TabIndex = 12
        Me.CheckBox35.Text = "2"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox34.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox34.TabIndex = 11
        Me.CheckBox34.Text = "3"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox33.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox33.TabIndex = 10
        Me.CheckBox33.Text = "4"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox32.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox32.TabIndex = 9
        Me.CheckBox32.Text = "5"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'CheckBox31
        '
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox31.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox31.TabIndex = 8
        Me.CheckBox31.Text = "6"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'CheckBox30
        '
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox30.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox30.TabIndex = 7
        Me.CheckBox30.Text = "7"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'tlpOut3
        '
        Me.tlpOut3.AutoSize = True
        Me.tlpOut3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpOut3.ColumnCount = 7
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut3.Controls.Add(Me.CheckBox26, 6, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox25, 5, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox24, 4, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox23, 3, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox22, 2, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox21, 1, 0)
        Me.tlpOut3.Controls.Add(Me.CheckBox20, 0, 0)
        Me.tlpOut3.Location = New System.Drawing.Point(102, 83)
        Me.tlpOut3.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpOut3.Name = "tlpOut3"
        Me.tlpOut3.RowCount = 1
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut3.Size = New System.Drawing.Size(140, 40)
        Me.tlpOut3.TabIndex = 8
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox26.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox26.TabIndex = 13
        Me.CheckBox26.Text = "1"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox25.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox25.TabIndex = 12
        Me.CheckBox25.Text = "2"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox24.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox24.TabIndex = 11
        Me.CheckBox24.Text = "3"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox23.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox23.TabIndex = 10
        Me.CheckBox23.Text = "4"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox22.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox22.TabIndex = 9
        Me.CheckBox22.Text = "5"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox21.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox21.TabIndex = 8
        Me.CheckBox21.Text = "6"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox20.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox20.TabIndex = 7
        Me.CheckBox20.Text = "7"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'tlpOut2
        '
        Me.tlpOut2.AutoSize = True
        Me.tlpOut2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpOut2.ColumnCount = 7
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOut2.Controls.Add(Me.CheckBox16, 6, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox15, 5, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox14, 4, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox13, 3, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox12, 2, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox11, 1, 0)
        Me.tlpOut2.Controls.Add(Me.CheckBox10, 0, 0)
        Me.tlpOut2.Location = New System.Drawing.Point(102, 42)
        Me.tlpOut2.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpOut2.Name = "tlpOut2"
        Me.tlpOut2.RowCount = 1
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpOut2.Size = New System.Drawing.Size(140, 40)
        Me.tlpOut2.TabIndex = 7
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox16.Location = New System.Drawing.Point(123, 3)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox16.TabIndex = 13
        Me.CheckBox16.Text = "1"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox15.Location = New System.Drawing.Point(103, 3)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox15.TabIndex = 12
        Me.CheckBox15.Text = "2"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox14.Location = New System.Drawing.Point(83, 3)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox14.TabIndex = 11
        Me.CheckBox14.Text = "3"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox13.Location = New System.Drawing.Point(63, 3)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox13.TabIndex = 10
        Me.CheckBox13.Text = "4"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox12.Location = New System.Drawing.Point(43, 3)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox12.TabIndex = 9
        Me.CheckBox12.Text = "5"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox11.Location = New System.Drawing.Point(23, 3)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox11.TabIndex = 8
        Me.CheckBox11.Text = "6"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CheckBox10.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(14, 31)
        Me.CheckBox10.TabIndex = 7
        Me.CheckBox10.Text = "7"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "OUT1"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "OUT2"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 96)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(36, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "OUT3"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "OUT4"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "OUT5"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 219)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "OUT6"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(4, 260)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "OUT7"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Sorter Path"
        '
        'OutCCTalkControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tlpOuts)
        Me.Name = "OutCCTalkControl"
        Me.Size = New System.Drawing.Size(243, 301)
        Me.tlpOut1.ResumeLayout(False)
        Me.tlpOut1.PerformLayout()
        Me.tlpOuts.ResumeLayout(False)
        Me.tlpOuts.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.tlpOut3.ResumeLayout(False)
        Me.tlpOut3.PerformLayout()
        Me.tlpOut2.ResumeLayout(False)
        Me.tlpOut2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpOut1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox06 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox05 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox04 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox03 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox02 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox01 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox00 As System.Windows.Forms.CheckBox
    Friend WithEvents tlpOuts As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox66 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox65 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox64 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox63 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox62 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox61 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox60 As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox56 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox55 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox54 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox53 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox52 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox51 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox50 As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox46 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox45 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox44 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox41 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox40 As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox35 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox34 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox30 As System.Windows.Forms.CheckBox
    Friend WithEvents tlpOut3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox26 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox25 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents tlpOut2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
