''' <summary>
''' About box: product and version of the program.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    Private lblProdotto As New Label With {.AutoSize = True, .Location = New Point(12, 12), .Font = New Font(SystemFonts.DefaultFont.FontFamily, 12.0!, FontStyle.Bold)}
    Private lblVersione As New Label With {.AutoSize = True, .Location = New Point(12, 44)}
    Private lblCopyright As New Label With {.AutoSize = True, .Location = New Point(12, 66)}
    ''' <summary>
    ''' Because DialogResult is OK, a click closes the form when it is shown with ShowDialog, with
    ''' no Click handler needed.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(216, 96), .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(303, 131)
        ' Pressing Enter activates btnOK and so also closes the dialog.
        Me.AcceptButton = btnOK
        Controls.AddRange({lblProdotto, lblVersione, lblCopyright, btnOK})
    End Sub

    ''' <summary>
    ''' The texts come from the assembly's attributes at load time, not from the constructor.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        lblProdotto.Text = My.Application.Info.ProductName
        lblVersione.Text = "Version " & My.Application.Info.Version.ToString
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub
End Class
