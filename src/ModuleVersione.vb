''' <summary>
''' Holds the fixed application name and a shared, writable version string.
''' </summary>
Module ModuleVersione

    Public Const NOME_APPLICAZIONE As String = "BRATEVIA"

    Public VERSIONE_SW As String

  
End Module
