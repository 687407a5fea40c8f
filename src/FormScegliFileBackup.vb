''' <summary>
''' Lets the user pick one of the backup files of the connected device: fLista in, fNameScelto out
''' ("" when cancelled).
''' </summary>
Public Class FormScegliFileBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before ShowDialog and read only in Load. Nothing gives an empty list, and
    ''' OK then leaves fNameScelto as "".
    ''' </summary>
    Public fLista As String()
    ''' <summary>
    ''' Cleared on every Load and set only by OK with a row selected, so Cancel, Escape or the title
    ''' bar close all leave it "".
    ''' </summary>
    Public fNameScelto As String = ""

    Private WithEvents lstFile As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    ''' <summary>
    ''' A DialogResult on the button makes the click close the dialog, but btnOK_Click still runs
    ''' first, so fNameScelto is set before ShowDialog returns.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private WithEvents btnAnnulla As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Backup"
        Me.ClientSize = New Size(480, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        barra.Controls.AddRange({btnAnnulla, btnOK})
        Controls.Add(lstFile)
        Controls.Add(barra)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnAnnulla
    End Sub

    Private Sub FormScegliFileBackup_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        fNameScelto = ""
        btnAnnulla.Text = Utility.Label("annulla")
        lstFile.Items.Clear()
        If fLista IsNot Nothing Then
            ' Newest first by last write time. GetLastWriteTime does not throw for a path that no
            ' longer exists; it returns a fixed date in 1601, so such a path sorts last.
            lstFile.Items.AddRange(fLista.OrderByDescending(Function(f) IO.File.GetLastWriteTime(f)).ToArray)
        End If
        ' Preselects the newest file, so Enter (AcceptButton) alone picks it.
        If lstFile.Items.Count > 0 Then lstFile.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If lstFile.SelectedItem IsNot Nothing Then fNameScelto = CStr(lstFile.SelectedItem)
    End Sub

    Private Sub lstFile_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstFile.DoubleClick
        ' Goes through the OK button, so a double-click both records the selection and closes the
        ' dialog with DialogResult.OK.
        btnOK.PerformClick()
    End Sub
End Class
