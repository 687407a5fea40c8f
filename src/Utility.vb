Imports System.Xml.Linq
Module Utility

    Public Const NUM_CANALI As Integer = 16
    Public PATH_LICENZA As String = Application.StartupPath & "\license.dat"
    Public Function Label(ByVal id As String) As String
        Try
            ' The resource is parsed on every call, and the language element is the lower-cased
            ' Lingua setting. Any failure, such as a missing language or id, is logged and returns
            ' "*****".
            Dim elem As XElement = XElement.Parse(My.Resources.etichette)
            Dim telem As XElement = elem.Element(My.Settings.Lingua.ToLower)
            Return telem.Elements.First(Function(x) x.FirstAttribute.Value = id).Value.Trim
        Catch ex As Exception
            log.Err("Traduzione non trovata. " & ex.Message)
            Return "*****"
        End Try
    End Function

    Public Function ReadXML(ByVal file As String, ByVal value As String) As List(Of XElement)
        Dim result As New List(Of XElement)
        Dim xdoc As XElement = XElement.Parse(file)
        ' Only direct children with that name are returned, not deeper descendants.
        For Each xd As XElement In xdoc.Elements(value)
            result.Add(xd)
        Next
        Return result
    End Function

    Public Function GetXMLElement(ByVal file As String, ByVal value As String) As XElement
        Dim xdoc As XElement = XElement.Parse(file)
        ' Searches descendants at any depth by the value of their first attribute. First throws
        ' when nothing matches, and GetLabelTranslation does the same without a catch.
        Dim q = xdoc.Descendants.Where(Function(x) x.FirstAttribute = value).First
        Return q
    End Function

    Public Function GetLabelTranslation(ByVal name As String) As String
        Dim xdoc As XElement = XElement.Parse(My.Resources.LabelLang)
        Dim q = xdoc.Descendants.Where(Function(x) x.FirstAttribute = name).First
        Return q.Element(My.Settings.Lingua.ToLower).Value.Trim
    End Function

    Function LeggiNumero(ByVal bytes() As Byte, Optional ByVal inverti As Boolean = False) As Integer
        If inverti Then
            ' Array.Reverse reverses the caller's array in place.
            Array.Reverse(bytes)
        End If
        Dim valore As Integer = 0
        ' Reads the bytes big-endian, with the first byte taking the largest shift. For example,
        ' {&H01, &H2C} gives 300, and with inverti it gives &H2C01 = 11265.
        Dim shift As Integer = 8 * (bytes.Length - 1)
        For Each v As Integer In bytes
            valore += v << shift
            shift -= 8
        Next
        Return valore
    End Function

    Public Function LeggiBytes(ByVal valore As Integer, ByVal numBytes As Integer) As List(Of Byte)
        Dim result As New List(Of Byte)(numBytes)
        ' Inverse of LeggiNumero, most significant byte first: LeggiBytes(300, 2) gives &H01,
        ' &H2C.
        Dim shift As Integer = 8 * (numBytes - 1)
        For i As Integer = 0 To numBytes - 1
            Dim mask As Integer = &HFF << shift
            Dim ris As Integer = valore And mask
            result.Add(CByte((ris >> shift) And &HFF))
            shift -= 8
        Next
        Return result
    End Function

End Module
