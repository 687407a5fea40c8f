' Stand-in for the Windows kernel32.dll profile functions (GetPrivateProfileStringA,
' WritePrivateProfileStringA and its flush form) that cIniFiles declares. kernel32 does not exist
' on Linux/Mono, so this file is compiled into the program in place of those declarations
' (cIniFiles.vb keeps them under #If WINDOWS). It does their work on the INI file itself:
' sections and keys matched without regard to case, the default when a key is missing, the file
' and the section created on write, a key or a whole section deleted when its value is Nothing.

#If Not WINDOWS Then
Partial Public Class cIniFiles

    Private Shared ReadOnly ProfileLock As New Object

    Private Shared Function ProfileLines(ByVal lpFileName As String) As List(Of String)
        If Not System.IO.File.Exists(lpFileName) Then Return New List(Of String)
        Return System.IO.File.ReadAllLines(lpFileName).ToList
    End Function

    Private Shared Function ProfileSectionName(ByVal line As String) As String
        Dim t As String = line.Trim
        If t.StartsWith("[") AndAlso t.Contains("]") Then Return t.Substring(1, t.IndexOf("]"c) - 1).Trim
        Return Nothing
    End Function

    ''' <summary>
    ''' Index of the section header line and the index after its last line (-1, -1 when absent).
    ''' </summary>
    Private Shared Sub ProfileFindSection(ByVal lines As List(Of String), ByVal section As String, ByRef first As Integer, ByRef after As Integer)
        first = -1 : after = -1
        For i As Integer = 0 To lines.Count - 1
            Dim name As String = ProfileSectionName(lines(i))
            If name Is Nothing Then Continue For
            If first >= 0 Then after = i : Return
            If String.Equals(name, section, StringComparison.OrdinalIgnoreCase) Then first = i
        Next
        If first >= 0 Then after = lines.Count
    End Sub

    ''' <summary>
    ''' Index of the key's line inside the section, or -1.
    ''' </summary>
    Private Shared Function ProfileFindKey(ByVal lines As List(Of String), ByVal first As Integer, ByVal after As Integer, ByVal key As String) As Integer
        For i As Integer = first + 1 To after - 1
            Dim t As String = lines(i).Trim
            If t.StartsWith(";") OrElse Not t.Contains("=") Then Continue For
            If String.Equals(t.Substring(0, t.IndexOf("="c)).Trim, key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Shared Function ProfileKeys(ByVal lines As List(Of String), ByVal first As Integer, ByVal after As Integer) As List(Of String)
        Dim keys As New List(Of String)
        For i As Integer = first + 1 To after - 1
            Dim t As String = lines(i).Trim
            If t.StartsWith(";") OrElse Not t.Contains("=") Then Continue For
            keys.Add(t.Substring(0, t.IndexOf("="c)).Trim)
        Next
        Return keys
    End Function

    ''' <summary>
    ''' The value of the key, or lpDefault (trailing blanks removed) when the file, section or key is
    ''' missing; with no key, the section's key names, and with no section, the section names, each
    ''' ended by a null character. At most nSize - 1 characters are copied; returns their number.
    ''' </summary>
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
                                                    ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim result As String = Nothing
        SyncLock ProfileLock
            Dim lines As List(Of String) = ProfileLines(lpFileName)
            If lpApplicationName Is Nothing Then
                result = String.Concat(lines.Select(Function(l) ProfileSectionName(l)).Where(Function(n) n IsNot Nothing).Select(Function(n) n & vbNullChar))
            Else
                Dim first, after As Integer
                ProfileFindSection(lines, lpApplicationName, first, after)
                If first >= 0 AndAlso lpKeyName Is Nothing Then
                    result = String.Concat(ProfileKeys(lines, first, after).Select(Function(k) k & vbNullChar))
                ElseIf first >= 0 Then
                    Dim i As Integer = ProfileFindKey(lines, first, after, lpKeyName)
                    If i >= 0 Then
                        result = lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim
                        If result.Length >= 2 AndAlso (result(0) = """"c Or result(0) = "'"c) AndAlso result(result.Length - 1) = result(0) Then
                            result = result.Substring(1, result.Length - 2)
                        End If
                    End If
                End If
            End If
        End SyncLock
        If result Is Nothing Then result = If(lpDefault, "").TrimEnd(" "c)
        If result.Length > nSize - 1 Then result = result.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString.Length = 0
        lpReturnedString.Append(result)
        Return result.Length
    End Function

    ''' <summary>
    ''' Writes key=value in the section, creating the file and the section when missing; a Nothing
    ''' value deletes the key and a Nothing key the whole section. Returns non-zero on success.
    ''' </summary>
    Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Then Return 0
        Try
            SyncLock ProfileLock
                Dim lines As List(Of String) = ProfileLines(lpFileName)
                Dim first, after As Integer
                ProfileFindSection(lines, lpApplicationName, first, after)
                If lpKeyName Is Nothing Then
                    If first >= 0 Then lines.RemoveRange(first, after - first)
                ElseIf first < 0 Then
                    If lpString Is Nothing Then Return 1
                    lines.Add("[" & lpApplicationName & "]")
                    lines.Add(lpKeyName & "=" & lpString)
                Else
                    Dim i As Integer = ProfileFindKey(lines, first, after, lpKeyName)
                    If lpString Is Nothing Then
                        If i >= 0 Then lines.RemoveAt(i)
                    ElseIf i >= 0 Then
                        ' The key keeps the spelling it has in the file.
                        lines(i) = lines(i).Substring(0, lines(i).IndexOf("="c)).Trim & "=" & lpString
                    Else
                        ' After the section's last non-blank line.
                        Dim pos As Integer = after
                        While pos - 1 > first AndAlso lines(pos - 1).Trim = ""
                            pos -= 1
                        End While
                        lines.Insert(pos, lpKeyName & "=" & lpString)
                    End If
                End If
                System.IO.File.WriteAllText(lpFileName, String.Concat(lines.Select(Function(l) l & vbCrLf)))
            End SyncLock
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The flush form (all arguments null): every write above goes straight to the file, so there
    ''' is nothing to flush; like Windows, it returns 0.
    ''' </summary>
    Private Shared Function FlushPrivateProfileString(ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer
        Return 0
    End Function
End Class
#End If
