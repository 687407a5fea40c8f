<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScriviForm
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Canali")
Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configurazioni Uscite")
Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tutti", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
Me.TreeView1 = New System.Windows.Forms.TreeView
Me.btnScrivi = New System.Windows.Forms.Button
Me.btnAnnulla = New System.Windows.Forms.Button
Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
Me.SuspendLayout()
'
'TreeView1
'
Me.TreeView1.CheckBoxes = True
Me.TreeView1.Location = New System.Drawing.Point(12, 12)
Me.TreeView1.Name = "TreeView1"
TreeNode1.Name = "ChannelsNode"
TreeNode1.Text = "Canali"
TreeNode2.Name = "IONode"
TreeNode2.Text = "Configurazioni Uscite"
TreeNode3.Name = "Nodo0"
TreeNode3.Text = "Tutti"
Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3})
Me.TreeView1.Size = New System.Drawing.Size(293, 305)
Me.TreeView1.TabIndex = 2
'
'btnScrivi
'
Me.btnScrivi.Location = New System.Drawing.Point(482, 398)
Me.btnScrivi.Name = "btnScrivi"
Me.btnScrivi.Size = New System.Drawing.Size(75, 23)
Me.btnScrivi.TabIndex = 3
Me.btnScrivi.Text = "Scrivi"
Me.btnScrivi.UseVisualStyleBackColor = True
'
'btnAnnulla
'
Me.btnAnnulla.Location = New System.Drawing.Point(563, 398)
Me.btnAnnulla.Name = "btnAnnulla"
Me.btnAnnulla.Size = New System.Drawing.Size(75, 23)
Me.btnAnnulla.TabIndex = 4
Me.btnAnnulla.Text = "Annulla"
Me.btnAnnulla.UseVisualStyleBackColor = True
'
'FlowLayoutPanel1
'
Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
Me.FlowLayoutPanel1.Location = New System.Drawing.Point(311, 12)
Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
Me.FlowLayoutPanel1.Size = New System.Drawing.Size(327, 305)
Me.FlowLayoutPanel1.TabIndex = 5
'
'ScriviForm
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(649, 433)
Me.Controls.Add(Me.FlowLayoutPanel1)
Me.Controls.Add(Me.btnAnnulla)
Me.Controls.Add(Me.btnScrivi)
Me.Controls.Add(Me.TreeView1)
Me.Name = "ScriviForm"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Write Data"
Me.ResumeLayout(False)

End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents btnScrivi As Button
    Friend WithEvents btnAnnulla As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
End Class
