''' <summary>
''' Holds one language's phrases as editable DisplayString objects under a slot index. The three
''' constructors read every phrase from the device, clone the first length phrases of a base
''' language, or deep-copy another language, so edits never reach the source.
''' </summary>
Public Class DisplayLanguage
    Public ReadOnly Property Index As Integer
    Public ReadOnly Property Texts As List(Of DisplayString)

    Public ReadOnly Property Name As String
        Get
            ' For example, index 3 gives "Language 3".
            Return "Language " & Index
        End Get
    End Property

    Public Sub New(index As Integer, length As Integer, baseLanguage As DisplayLanguage)
        _Index = index
        _Texts = New List(Of DisplayString)(length)
        For c = 0 To length - 1
            ' baseLanguage must hold at least length texts, or the indexing throws.
            Me.Texts.Add(New DisplayString(baseLanguage.Texts(c).Text))
        Next
    End Sub

    Public Sub New(index As Integer, length As Integer)
        _Index = index
        _Texts = New List(Of DisplayString)(length)
        For c = 0 To length - 1
            ' Each phrase costs one device read, decoded by GetString.
            Dim buffer As List(Of Byte) = FFD001_ReadDisplayPhrase(index, c)
            Me.Texts.Add(New DisplayString(GetString(buffer)))
        Next
    End Sub

    Public Sub New(language As DisplayLanguage)
        _Index = language.Index
        _Texts = New List(Of DisplayString)(language.Texts.Count)
        For c = 0 To language.Texts.Count - 1
            Me.Texts.Add(New DisplayString(language.Texts(c).Text))
        Next
    End Sub

End Class
