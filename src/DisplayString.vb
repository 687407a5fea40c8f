''' <summary>
''' Wraps one phrase in a mutable object so list entries can be edited.
''' </summary>
Public Class DisplayString
    Public Property Text As String

    Public Sub New(text As String)
        Me.Text = text
    End Sub


End Class
