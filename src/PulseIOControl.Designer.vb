<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PulseIOControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PulseIOControl))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.numTimeOn = New System.Windows.Forms.NumericUpDown()
        Me.numTimeOff = New System.Windows.Forms.NumericUpDown()
        Me.numValore = New System.Windows.Forms.NumericUpDown()
        Me.cbxTipo = New System.Windows.Forms.ComboBox()
        Me.lblValore = New System.Windows.Forms.Label()
        Me.pnlMask = New System.Windows.Forms.Panel()
        Me.lblTimeOn = New System.Windows.Forms.Label()
        Me.pnlHeaderMask = New System.Windows.Forms.Panel()
        Me.lblMask = New System.Windows.Forms.Label()
        Me.chkPolarita = New System.Windows.Forms.CheckBox()
        Me.lblPolarita = New System.Windows.Forms.Label()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.lblTimeOff = New System.Windows.Forms.Label()
        Me.cbxWarning = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHex2 = New System.Windows.Forms.Label()
        Me.lblHex1 = New System.Windows.Forms.Label()
        Me.Mask2 = New SolvoTor.UserControlCheckBoxByte()
        Me.Mask1 = New SolvoTor.UserControlCheckBoxByte()
        Me.PulseIOBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numTimeOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTimeOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMask.SuspendLayout()
        Me.pnlHeaderMask.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PulseIOBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.numTimeOn, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numTimeOff, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numValore, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxTipo, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblValore, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlMask, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTimeOn, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlHeaderMask, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkPolarita, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPolarita, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNome, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTimeOff, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbxWarning, 7, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'numTimeOn
        '
        resources.ApplyResources(Me.numTimeOn, "numTimeOn")
        Me.numTimeOn.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numTimeOn.Maximum = New Decimal(New Integer() {1275, 0, 0, 0})
        Me.numTimeOn.Name = "numTimeOn"
        '
        'numTimeOff
        '
        resources.ApplyResources(Me.numTimeOff, "numTimeOff")
        Me.numTimeOff.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numTimeOff.Maximum = New Decimal(New Integer() {1275, 0, 0, 0})
        Me.numTimeOff.Name = "numTimeOff"
        '
        'numValore
        '
        resources.ApplyResources(Me.numValore, "numValore")
        Me.numValore.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numValore.Name = "numValore"
        '
        'cbxTipo
        '
        resources.ApplyResources(Me.cbxTipo, "cbxTipo")
        Me.cbxTipo.FormattingEnabled = True
        Me.cbxTipo.Name = "cbxTipo"
        '
        'lblValore
        '
        resources.ApplyResources(Me.lblValore, "lblValore")
        Me.lblValore.Name = "lblValore"
        '
        'pnlMask
        '
        resources.ApplyResources(Me.pnlMask, "pnlMask")
        Me.pnlMask.Controls.Add(Me.Mask2)
        Me.pnlMask.Controls.Add(Me.Mask1)
        Me.pnlMask.Name = "pnlMask"
        '
        'lblTimeOn
        '
        resources.ApplyResources(Me.lblTimeOn, "lblTimeOn")
        Me.lblTimeOn.Name = "lblTimeOn"
        '
        'pnlHeaderMask
        '
        resources.ApplyResources(Me.pnlHeaderMask, "pnlHeaderMask")
        Me.pnlHeaderMask.Controls.Add(Me.lblMask)
        Me.pnlHeaderMask.Name = "pnlHeaderMask"
        '
        'lblMask
        '
        resources.ApplyResources(Me.lblMask, "lblMask")
        Me.lblMask.Name = "lblMask"
        '
        'chkPolarita
        '
        resources.ApplyResources(Me.chkPolarita, "chkPolarita")
        Me.chkPolarita.Name = "chkPolarita"
        Me.chkPolarita.UseVisualStyleBackColor = True
        '
        'lblPolarita
        '
        resources.ApplyResources(Me.lblPolarita, "lblPolarita")
        Me.lblPolarita.Name = "lblPolarita"
        '
        'lblNome
        '
        resources.ApplyResources(Me.lblNome, "lblNome")
        Me.lblNome.Name = "lblNome"
        '
        'lblTimeOff
        '
        resources.ApplyResources(Me.lblTimeOff, "lblTimeOff")
        Me.lblTimeOff.Name = "lblTimeOff"
        '
        'cbxWarning
        '
        resources.ApplyResources(Me.cbxWarning, "cbxWarning")
        Me.cbxWarning.FormattingEnabled = True
        Me.cbxWarning.Name = "cbxWarning"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblHex2)
        Me.Panel1.Controls.Add(Me.lblHex1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblHex2
        '
        resources.ApplyResources(Me.lblHex2, "lblHex2")
        Me.lblHex2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHex2.Name = "lblHex2"
        '
        'lblHex1
        '
        resources.ApplyResources(Me.lblHex1, "lblHex1")
        Me.lblHex1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblHex1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHex1.Name = "lblHex1"
        '
        'Mask2
        '
        resources.ApplyResources(Me.Mask2, "Mask2")
        Me.Mask2.Name = "Mask2"
        '
        'Mask1
        '
        resources.ApplyResources(Me.Mask1, "Mask1")
        Me.Mask1.Name = "Mask1"
        '
        'PulseIOBindingSource
        '
        Me.PulseIOBindingSource.DataSource = GetType(SolvoTor.PulseIO)
        '
        'PulseIOControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "PulseIOControl"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.numTimeOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTimeOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numValore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMask.ResumeLayout(False)
        Me.pnlMask.PerformLayout()
        Me.pnlHeaderMask.ResumeLayout(False)
        Me.pnlHeaderMask.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PulseIOBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numTimeOn As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTimeOff As System.Windows.Forms.NumericUpDown
    Friend WithEvents numValore As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbxTipo As System.Windows.Forms.ComboBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblPolarita As System.Windows.Forms.Label
    Friend WithEvents lblTimeOn As System.Windows.Forms.Label
    Friend WithEvents lblValore As System.Windows.Forms.Label
    Friend WithEvents pnlMask As System.Windows.Forms.Panel
    Friend WithEvents Mask2 As SolvoTor.UserControlCheckBoxByte
    Friend WithEvents Mask1 As SolvoTor.UserControlCheckBoxByte
    Friend WithEvents pnlHeaderMask As System.Windows.Forms.Panel
    Friend WithEvents lblMask As System.Windows.Forms.Label
    Friend WithEvents chkPolarita As System.Windows.Forms.CheckBox
    Friend WithEvents lblTimeOff As System.Windows.Forms.Label
    Friend WithEvents cbxWarning As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHex1 As System.Windows.Forms.Label
    Friend WithEvents lblHex2 As System.Windows.Forms.Label
    Friend WithEvents PulseIOBindingSource As System.Windows.Forms.BindingSource

End Class
