''' <summary>
''' Dialog for choosing what to write: everything, only the channel configuration or only the I/O
''' configuration, along with one checkbox per coin. Load builds the checkboxes and restores the
''' tree's check state from the saved Scrittura code. Scrivi turns the tree back into a Tipo and
''' that code, and copies the checkboxes into Checks. Tipo starts as Annulla, so closing the form
''' any other way counts as a cancel.
''' </summary>
Public Class ScriviForm
#Region "Coins"
    Dim _coins() As Moneta
    Dim _tutti, _canali, _uscite As TreeNode
    Public Sub New(ByVal channels() As Moneta, ByVal checks() As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        _coins = channels
        ' Arrays are reference types, so Checks is the caller's own array and Scrivi's updates
        ' reach the caller; it needs at least one element per coin.
        Me.Checks = checks

    End Sub

    Private Sub ScriviForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        _tutti = TreeView1.Nodes(0)
        _canali = _tutti.Nodes(0)
        Dim t As CheckBox

        ' Checkboxes go into the panel in coin index order, which is what lets Scrivi map panel
        ' control j back to Checks(j).
        For j As Integer = 0 To _coins.Length - 1
            t = New CheckBox
            t.Text = "Ch " & _coins(j).Canale & " - " & _coins(j).Valuta & " " & _coins(j).Valore
            t.Checked = Me.Checks(j)
            FlowLayoutPanel1.Controls.Add(t)
        Next

        _uscite = _tutti.Nodes(1)
        _tutti.Text = Utility.Label("tutti")
        _canali.Text = Utility.Label("config_canali")
        _uscite.Text = Utility.Label("config_io")
        Me.btnAnnulla.Text = Utility.Label("annulla")
        Me.btnScrivi.Text = Utility.Label("scrivi")
        Me.Text = Utility.Label("scrivi")

        TreeView1.ExpandAll()

        ' These codes match the ones Scrivi saves; any other value leaves the nodes as the
        ' designer set them.
        Select Case My.Settings.Scrittura
            Case 0
                _tutti.Checked = False
                _canali.Checked = False
                _uscite.Checked = False
            Case 1
                _tutti.Checked = True
                _canali.Checked = True
                _uscite.Checked = True
            Case 2
                _tutti.Checked = False
                _canali.Checked = True
                _uscite.Checked = False
            Case 3
                _tutti.Checked = False
                _canali.Checked = False
                _uscite.Checked = True
        End Select

        Me.Tipo = ModalitaScrittura.Annulla
    End Sub

    Public Property Tipo As ModalitaScrittura
    Public Property Checks As Boolean()

#End Region

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        Me.Tipo = ModalitaScrittura.Annulla
        Me.Close()
    End Sub

    Private Sub btnScrivi_Click(sender As Object, e As EventArgs) Handles btnScrivi.Click
        ' The root takes priority over its children; for example, channels checked and outputs
        ' unchecked gives Canali and saves code 2.
        If _tutti.Checked Then
            Me.Tipo = ModalitaScrittura.Tutti
            My.Settings.Scrittura = 1

        ElseIf _canali.Checked Then
            Me.Tipo = ModalitaScrittura.Canali
            My.Settings.Scrittura = 2

        ElseIf _uscite.Checked Then
            Me.Tipo = ModalitaScrittura.Uscite
            My.Settings.Scrittura = 3

        Else
            Me.Tipo = ModalitaScrittura.Annulla
            My.Settings.Scrittura = 0

        End If
        My.Settings.Save()

        Dim c As CheckBox
        For j As Integer = 0 To FlowLayoutPanel1.Controls.Count - 1
            c = CType(FlowLayoutPanel1.Controls(j), CheckBox)
            Me.Checks(j) = c.Checked
        Next

        Me.Close()
    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Select Case e.Node.Level
            Case 0
                e.Node.Nodes(0).Checked = e.Node.Checked
                e.Node.Nodes(1).Checked = e.Node.Checked
            Case 1
                ' A click on a child node leaves the root checked only when both children are
                ' checked.
                TreeView1.Nodes(0).Checked = TreeView1.Nodes(0).Nodes(0).Checked And TreeView1.Nodes(0).Nodes(1).Checked
        End Select
    End Sub
End Class
