''' <summary>
''' Error of an action, carrying its result code (CODICI_RESULT_COLLAUDO) and a message for the user.
''' </summary>
Public Class Eccezione
    Inherits Exception

    Public Property Errore As Integer
    Public Property Messaggio As String

    Public Sub New(ByVal errore As Integer, Optional ByVal messaggio As String = "")
        MyBase.New("Errore " & errore & If(messaggio = "", "", ": " & messaggio))
        Me.Errore = errore
        Me.Messaggio = messaggio
    End Sub
End Class
