''' <summary>
''' Translates between text and the display's one-byte character codes. SetMap fills docDisplayMap,
''' GetBuffer encodes text with it, and GetString decodes through a reverse lookup.
''' GetBufferDaStringAscii bypasses the map entirely.
''' </summary>
Module DisplayMap
    Public Property docDisplayMap As Dictionary(Of Integer, Byte) = New Dictionary(Of Integer, Byte)

    Sub SetMap()
        ' Printable codes 32 to 122 map to themselves and are inserted before the Cyrillic
        ' letters.
        For c = 32 To 122
            docDisplayMap(c) = c
        Next
        ' Each Cyrillic code point gets a display byte; look-alike letters reuse Latin bytes, e.g.
        ' U+0410 gives &H41, the same as "A".
        docDisplayMap(&H401) = &HA2
        docDisplayMap(&H410) = &H41
        docDisplayMap(&H411) = &HA0
        docDisplayMap(&H412) = &H42
        docDisplayMap(&H413) = &HA1
        docDisplayMap(&H414) = &HE0
        docDisplayMap(&H415) = &H45
        docDisplayMap(&H416) = &HA3
        docDisplayMap(&H417) = &HA4
        docDisplayMap(&H418) = &HA5
        docDisplayMap(&H419) = &HA6
        docDisplayMap(&H41A) = &H4B
        docDisplayMap(&H41B) = &HA7
        docDisplayMap(&H41C) = &H4D
        docDisplayMap(&H41D) = &H48
        docDisplayMap(&H41E) = &H4F
        docDisplayMap(&H41F) = &HA8
        docDisplayMap(&H420) = &H50
        docDisplayMap(&H421) = &H43
        docDisplayMap(&H422) = &H54
        docDisplayMap(&H423) = &HA9
        docDisplayMap(&H424) = &HAA
        docDisplayMap(&H425) = &H58
        docDisplayMap(&H426) = &HE1
        docDisplayMap(&H427) = &HAB
        docDisplayMap(&H428) = &HAC
        docDisplayMap(&H429) = &HE2
        docDisplayMap(&H42A) = &HAD
        docDisplayMap(&H42B) = &HAE
        docDisplayMap(&H42C) = &H62
        docDisplayMap(&H42D) = &HAF
        docDisplayMap(&H42E) = &HB0
        docDisplayMap(&H42F) = &HB1
        docDisplayMap(&H430) = &H61
        docDisplayMap(&H431) = &HB2
        docDisplayMap(&H432) = &HB3
        docDisplayMap(&H433) = &HB4
        docDisplayMap(&H434) = &HE3
        docDisplayMap(&H435) = &H65
        docDisplayMap(&H436) = &HB6
        docDisplayMap(&H437) = &HB7
        docDisplayMap(&H438) = &HB8
        docDisplayMap(&H439) = &HB9
        docDisplayMap(&H43A) = &HBA
        docDisplayMap(&H43B) = &HBB
        docDisplayMap(&H43C) = &HBC
        docDisplayMap(&H43D) = &HBD
        docDisplayMap(&H43E) = &H6F
        docDisplayMap(&H43F) = &HBE
        docDisplayMap(&H440) = &H70
        docDisplayMap(&H441) = &H63
        docDisplayMap(&H442) = &HBF
        docDisplayMap(&H443) = &H79
        docDisplayMap(&H444) = &HE4
        docDisplayMap(&H445) = &H78
        docDisplayMap(&H446) = &HE5
        docDisplayMap(&H447) = &HC0
        docDisplayMap(&H448) = &HC1
        docDisplayMap(&H449) = &HE6
        docDisplayMap(&H44A) = &HC2
        docDisplayMap(&H44B) = &HC3
        docDisplayMap(&H44C) = &HC4
        docDisplayMap(&H44D) = &HC5
        docDisplayMap(&H44E) = &HC6
        docDisplayMap(&H44F) = &HC7
    End Sub

    Function GetBuffer(text As String, Optional pad As Integer = 16) As Byte()
        Dim rc As Byte()

        ' Text shorter than pad is space-filled to 16 by default; longer text is not cut, so the
        ' buffer is as long as the text.
        text = text.PadRight(pad)

        ReDim rc(text.Length - 1)
        For c = 0 To rc.Length - 1
            Dim ascii As Integer = AscW(text.Chars(c))
            ' Characters missing from the map stay 0 in the buffer.
            If docDisplayMap.ContainsKey(ascii) Then
                rc(c) = docDisplayMap(ascii)
            End If
        Next

        Return rc
    End Function

    Function GetString(buffer As IEnumerable(Of Byte))
        Dim rc As String
        rc = ""
        For Each ce As Byte In buffer
            ' Each byte scans the whole dictionary and takes the first key enumerated with that
            ' value, so a shared byte such as &H41 decodes to one letter only. Unmapped bytes,
            ' including 0, become spaces.
            If docDisplayMap.ContainsValue(ce) Then
                rc = rc & ChrW(docDisplayMap.First(Function(x) x.Value = ce).Key)
            Else
                rc = rc & " "
            End If
        Next
        Return rc
    End Function

    Function GetBufferDaStringAscii(text As String) As Byte()
        Dim rc As Byte()

        ReDim rc(text.Length - 1)
        For c = 0 To rc.Length - 1
            ' Codes come from Asc, the code-page value, not from the display map, and no padding
            ' is added.
            Dim ascii As Integer = Asc(text.Chars(c))
            rc(c) = ascii
        Next

        Return rc
    End Function

End Module
