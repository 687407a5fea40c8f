''' <summary>
''' Exposes one shared constant, the address value 2, for other code.
''' </summary>
Public Class CoinSelector
    Public Const ADDRESS As Integer = &H2
End Class
