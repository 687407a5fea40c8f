''' <summary>
''' Pairs an integer index with a list of phrase strings, without behaviour.
''' </summary>
Public Class Language
    Public Property Index As Integer
    Public Property Phrases As List(Of String)
End Class
