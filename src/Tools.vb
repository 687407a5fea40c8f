''' <summary>
''' Conversions between bytes and strings, plus the packet checksum.
''' </summary>
Module Tools

    Function BytesToString(buffer As IEnumerable(Of Byte))
        BytesToString = ""
        For Each b In buffer
            ' Each byte becomes the character with the same code.
            BytesToString = BytesToString & ChrW(b)
        Next
    End Function

    Function StringToBytes(value As String, Optional pad As Integer = 0) As Byte()
        If pad > 0 Then
            value = value.PadRight(pad)
        End If

        Dim rc As Byte()
        ReDim rc(value.Length - 1)
        For c = 0 To rc.Length - 1
            ' Assigning a code point above 255 to a Byte overflows.
            rc(c) = AscW(value.Chars(c))
        Next
        Return rc
    End Function

    Function GetChecksum(buffer As IEnumerable(Of Byte)) As Byte
        ' The last byte is excluded as the checksum slot. For {2, 0, 1, 0} the sum is 3, so the
        ' result is 253 and the whole packet totals 0 modulo 256. An empty buffer makes Last
        ' throw.
        Dim rc As Integer = buffer.Sum(Function(x) x) - buffer.Last()
        rc = &H100 - (rc And &HFF)
        ' A low byte of 0 would give 256, which is folded to 0.
        GetChecksum = If(rc = &H100, 0, rc)
    End Function

End Module
