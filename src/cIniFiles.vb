' Reads and writes an INI configuration file through the Windows private-profile API, defaulting
' to Config.ini in the startup folder. GetString is the single read path: the integer, boolean and
' list readers parse its trimmed text and fall back to their defaults, while the typed writers
' format values as text and hand them to WriteString, which flushes the system's cached copy after
' each write. Lists are stored as one value joined by a separator, a semicolon unless another is
' given. GetListOfKey instead scans the file text directly to collect the key names of one
' section.
Partial Public Class cIniFiles

    Private strFilename As String

#If WINDOWS Then
    ''' <summary>
    ''' The ANSI entry points are used, so text is converted to and from the system code page.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" _
(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, _
ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" _
(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" _
(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal _
nDefault As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Second name for WritePrivateProfileStringA taking Integers, so Flush can pass 0 as a null
    ''' section, key and value; that call makes Windows write its cached copy of the file to disk.
    ''' </summary>
    Private Declare Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" _
(ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer
#End If

    Public ReadOnly Property FileName() As String    ' read-only property
        Get
            FileName = strFilename
        End Get
    End Property


    Sub New(Optional ByVal PathNameFile As String = "")
        If PathNameFile.Length <= 0 Then
            strFilename = Application.StartupPath & "\Config.ini"
        Else
            strFilename = PathNameFile
        End If
    End Sub


    Public Function GetString(ByVal Section As String, ByVal Key As String, Optional ByVal [Default] As String = "") As String
        On Error Resume Next

        Dim Size As Integer
        Dim b_rtn As System.Text.StringBuilder = New System.Text.StringBuilder(256)
        ' The API copies the stored value, or Default when the key is missing, and returns the
        ' character count without the terminator; with a 256-character buffer, longer values come
        ' back cut to 255 characters.
        Size = GetPrivateProfileString(Section, Key, [Default], b_rtn, b_rtn.Capacity, strFilename)

        ' A zero count, such as a missing key with an empty Default, returns Default.
        If Size > 0 Then GetString = Left(b_rtn.ToString, Size).Trim Else GetString = [Default]
    End Function


    Public Function GetInteger(ByVal Section As String, ByVal Key As String, Optional ByVal [Default] As Integer = 0) As Integer
        On Error Resume Next

        ' Read without a default, so a missing key gives an empty string, which fails IsNumeric
        ' and yields Default; "12" gives 12.
        Dim s As String = Me.GetString(Section, Key)
        If s Is Nothing Then s = ""
        If IsNumeric(s) Then
            GetInteger = CInt(s)
        Else
            GetInteger = [Default]
        End If

    End Function

    Public Function GetBoolean(ByVal Section As String, ByVal Key As String, Optional ByVal [Default] As Boolean = False) As Boolean
        On Error Resume Next

        Dim str As String = Me.GetString(Section, Key)
        ' Default stands in, as "True" or "False", only when the value is missing or blank.
        If IsNothing(str) Then str = [Default].ToString
        If str.Trim.Length <= 0 Then str = [Default].ToString
        str = str.ToLower
        ' Matching is case-insensitive after lowering; anything else, such as "no" or "2", reads
        ' as False.
        Select Case str
            Case "y", "yes", "s", "si", "sì", "1", "t", "true", "v", "vero", "ya"
                Return True
        End Select
        Return False
    End Function


    Public Function GetBufferInteger(ByVal Section As String, ByVal Key As String, ByRef int_buffer() As Integer, Optional ByVal sep() As Char = Nothing) As Boolean
        On Error Resume Next

        If IsEmpty(sep) Then sep = New Char() {";"}

        Dim str_buffer As String = GetString(Section, Key)
        If IsEmpty(str_buffer) Then Return False

        Dim str_array() As String = str_buffer.Split(sep)
        If IsEmpty(str_array) Then Return False

        ' The caller's array is cleared only after a value was found, so a False return leaves it
        ' as it was.
        int_buffer = Nothing
        For i As Integer = 0 To UBound(str_array)
            ReDim Preserve int_buffer(i)
            ' Non-numeric items become 0, so "1; x ;3" gives {1, 0, 3}.
            If IsNumeric(str_array(i).Trim) Then int_buffer(i) = CInt(str_array(i).Trim) Else int_buffer(i) = 0
        Next

        Return True
    End Function


    Public Function GetBufferString(ByVal Section As String, ByVal Key As String, ByRef string_buffer() As String, Optional ByVal sep() As Char = Nothing) As Boolean
        On Error Resume Next

        If IsEmpty(sep) Then sep = New Char() {";"}

        Dim str_buffer As String = GetString(Section, Key)
        If IsEmpty(str_buffer) Then Return False

        Dim str_array() As String = str_buffer.Split(sep)
        If IsEmpty(str_array) Then Return False

        string_buffer = Nothing
        For i As Integer = 0 To UBound(str_array)
            ReDim Preserve string_buffer(i)
            ' Blank items are left Nothing, so "a;;b" gives {"a", Nothing, "b"}.
            If Not IsEmpty(str_array(i).Trim) Then string_buffer(i) = str_array(i).Trim
        Next

        Return True
    End Function

    Public Sub WriteBufferInteger(ByVal Section As String, ByVal Key As String, ByVal int_buffer() As Integer, Optional ByVal sep() As Char = Nothing)
        'usare punto e virgola come default se non viene passato il carattere separatore
        On Error Resume Next

        If IsEmpty(sep) Then sep = New Char() {";"}

        'calcolare la stringa
        Dim str_rtn As String = ""
        ' {1, 2, 3} is written as "1;2;3", which GetBufferInteger splits back into the same
        ' numbers.
        If Not IsEmpty(int_buffer) Then
            For i As Integer = 0 To UBound(int_buffer)
                If i > 0 Then str_rtn &= sep
                str_rtn &= int_buffer(i)
            Next
        End If

        'scrivere la stringa
        Me.WriteString(Section, Key, str_rtn)

    End Sub

    Public Sub WriteBufferString(ByVal Section As String, ByVal Key As String, ByVal string_buffer() As String, Optional ByVal sep() As Char = Nothing)
        'usare punto e virgola come default se non viene passato il carattere separatore
        On Error Resume Next

        If IsEmpty(sep) Then sep = New Char() {";"}

        'calcolare la stringa
        Dim str_rtn As String = ""
        If Not IsEmpty(string_buffer) Then
            For i As Integer = 0 To UBound(string_buffer)
                If i > 0 Then str_rtn &= sep
                str_rtn &= string_buffer(i)
            Next
        End If

        'scrivere la stringa
        Me.WriteString(Section, Key, str_rtn)

    End Sub


    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        WritePrivateProfileString(Section, Key, Value, strFilename)
        Flush()
    End Sub


    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        WriteString(Section, Key, Value.ToString("0"))
        Flush()
    End Sub


    Public Sub WriteBoolean(ByVal Section As String, ByVal Key As String, ByVal Value As Boolean)
        ' "y" and "n" match the tokens GetBoolean checks, so a written True reads back as True.
        WriteString(Section, Key, IIf(Value = True, "y", "n"))
        Flush()
    End Sub


    Private Sub Flush()
        'Stores all the cached changes to the INIFile to the hard drive
        FlushPrivateProfileString(0, 0, 0, strFilename)
    End Sub


    Public Sub DeleteSection(ByVal Section As String)
        ' A null key makes the API remove the whole section with all its keys.
        WritePrivateProfileString(Section, Nothing, Nothing, strFilename)
    End Sub


    Public Sub DeleteKey(ByVal Section As String, ByVal Key As String)
        ' A null value makes the API remove just this key.
        WritePrivateProfileString(Section, Key, Nothing, strFilename)
    End Sub


    Public Function GetListOfKey(ByVal Section As String, ByRef ListKey() As String) As Integer
        On Error Resume Next

        ' Cleared up front, so the result is Nothing with a return of 0 when the file or the
        ' section is absent.
        ListKey = Nothing

        '...Se il file non esiste non ho valori
        If Not System.IO.File.Exists(strFilename) Then
            Return 0
        End If

        Dim str() As String = Nothing
        str = System.IO.File.ReadAllLines(strFilename)

        Dim first_row As Integer = -1
        Dim location As Integer = 0
        For i As Integer = 0 To UBound(str)
            ' Only lines whose first character is a semicolon count as comments; an indented one
            ' is not skipped.
            If str(i).StartsWith(";") Then Continue For
            If first_row < 0 Then
                ' The section is matched case-insensitively on its whole name, so "Com" does not
                ' match "[Comm1]".
                Dim hdr As String = str(i).Trim
                If hdr.StartsWith("[") AndAlso hdr.EndsWith("]") AndAlso String.Compare(hdr.Substring(1, hdr.Length - 2).Trim, Section.Trim, True) = 0 Then
                    first_row = i
                End If
            Else
                ' Any later line that starts with [ and ends with ] closes the section.
                If str(i).ToLower.Trim Like "[[]*[]]" Then
                    '...Nuova sezione, esco
                    Exit For
                Else
                    If Not IsEmpty(str(i)) Then
                        ReDim Preserve ListKey(location)
                        ' The key is the trimmed text before the first equals sign; a line without
                        ' one is taken whole.
                        Dim s() As String = str(i).Split("=")
                        ListKey(location) = s(0).Trim
                        location += 1
                    End If
                End If
            End If
        Next
        ' The count equals the number of names stored in ListKey.
        Return location

    End Function

End Class
