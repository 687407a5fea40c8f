''' <summary>
''' Stateless helper routines used across the program: hex and byte conversion, decimal separator
''' lists, big- and little-endian numbers in byte buffers, FAT-style packed date-times,
''' version-string comparison, pulling one field out of JSON text, listing serial ports, and
''' finding, counting or killing processes. Several pairs are inverses that share a format:
''' Stringa_Hex_Da_Buffer with RicostruisciArrayDaStringaHexSenzaSeparatori, the Byte form of
''' Stringa_Da_Buffer_Con_Separatore with RicostruisciArrayDaStringa, and ConvertiDateToFattime with
''' ConvertiFattimeToDate. The NumeroDaBuffer overloads and NumeroDaBufferStartNumByte all pass
''' their work to the overload that takes the byte-order flag second. Many routines catch errors
''' through Try or On Error Resume Next and return 0, "", False or a default value instead of
''' throwing, so a caller cannot always tell a failure from a real zero or empty result.
''' </summary>
Module ModuloUtility

    ''' <summary>
    ''' The serial ports by their COMn names: on Windows those of the system, elsewhere the COMn
    ''' entries (e.g. links to a tty) of the working folder, where SerialPort opens "COMn".
    ''' </summary>
    Public Function ElencoPorteSeriali() As String()
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return IO.Ports.SerialPort.GetPortNames
        ' Keeps only entry names made of "COM" followed by one or more characters that are all
        ' digits, so "COM3" and "COM12" pass while "COM", "COMX" and "COM1a" are dropped; each
        ' full path is first cut down to its file name, because the pattern search returns paths.
        Return IO.Directory.GetFileSystemEntries(IO.Directory.GetCurrentDirectory, "COM*").Select(Function(f) IO.Path.GetFileName(f)).Where(Function(n) n.Length > 3 AndAlso n.Substring(3).All(AddressOf Char.IsDigit)).ToArray
    End Function

    ''' <summary>
    ''' Formats Val as upper-case hex of exactly MyLen digits, padding with leading zeros or keeping
    ''' only the rightmost digits: 255 with MyLen 4 gives "00FF", and &amp;H1234 with MyLen 2 gives
    ''' "34". A negative Long comes out of Hex in its 16-digit two's-complement form, so truncation
    ''' keeps its low digits (-1 with MyLen 2 gives "FF"). With Inverted the digit pairs are
    ''' reversed, turning "00FF" into "FF00".
    ''' </summary>
    Public Function HexConv(ByVal Val As Long, ByVal MyLen As Short, Optional ByVal Inverted As Boolean = False) As String

        Dim s As String = Hex(Val)

        ' Clamping to 1 means the result always has at least one digit; with a negative length the
        ' shrinking branch would keep running on an empty string forever.
        If MyLen < 1 Then MyLen = 1

        Do While True

            If s.Length < MyLen Then
                s = "0" + s
            ElseIf s.Length > MyLen Then
                ' Mid is 1-based, so starting at Length-(MyLen-1) keeps the last MyLen characters:
                ' a length of 5 with MyLen 2 starts at 4 and keeps characters 4 and 5.
                s = Mid(s, s.Length - (MyLen - 1))
            Else
                Exit Do
            End If

        Loop

        If Inverted Then
            Return InvertHexString(s)
        Else
            Return s
        End If


    End Function

    ''' <summary>
    ''' Reverses the order of two-character groups while keeping each group intact, so "A1B2C3"
    ''' becomes "C3B2A1"; for hex bytes this swaps the byte order. The index walks down from
    ''' Length-2 in steps of 2 and adds 1 because Mid is 1-based; with an odd length the first
    ''' character is never copied ("ABC" gives "BC").
    ''' </summary>
    Public Function InvertHexString(ByVal Hex As String) As String

        Dim o As String = ""

        For i As Short = (Hex.Length - 2) To 0 Step -2
            o += Mid(Hex, i + 1, 2)
        Next

        Return o

    End Function

    ''' <summary>
    ''' Swaps the two nibbles: for &amp;H3C the high part shifted right is 3 and the byte shifted
    ''' left is &amp;HC0, and together they give &amp;HC3. Shifting a Byte left discards the bits
    ''' pushed past bit 7, which is what removes the old high nibble. The Byte result is returned
    ''' through implicit conversion as decimal text, so &amp;HC3 comes back as "195".
    ''' </summary>
    Public Function SwapNibble(ByRef inputByte As Byte) As String

        'serve ad invertire i nibbles all'interno del byte

        On Error Resume Next

        Dim xxx As Byte = inputByte And &HFF
        Dim yyy As Byte = inputByte And &HF0
        yyy = yyy >> 4
        Dim zzz As Byte = xxx << 4
        zzz = zzz Or yyy

        Return zzz

    End Function

    ''' <summary>
    ''' Waits until the CMyCrono timer reports expiry, with t_out in whatever units its Timeout
    ''' takes. DoEvents runs on every pass, so the form keeps processing messages and event handlers
    ''' can run, and re-enter code, while the caller waits. Zero or negative values return at once.
    ''' </summary>
    Public Sub Aspetta(ByVal t_out As Long)

        If t_out <= 0 Then Exit Sub

        Dim MyTimer As New CMyCrono

        MyTimer.Timeout(t_out)

        Do While Not (MyTimer.TimeoutExpired)

            System.Windows.Forms.Application.DoEvents()


        Loop

    End Sub
    ''' <summary>
    ''' True for text that, after trimming, has an even length of at least 2 and contains only hex
    ''' digits in either case: " 0a1F " passes, "ABC" fails on its odd length and "0G" fails the
    ''' digit test. Each character is tested by asking IsNumeric whether "&amp;H" plus that
    ''' character parses as a hex literal. Nothing makes Trim throw, and the catch turns that into
    ''' False.
    ''' </summary>
    Public Function IsValidHex(ByVal sHexString As String) As Boolean

        Try

            sHexString = sHexString.Trim()

            If sHexString.Length < 2 Or ((sHexString.Length Mod 2 <> 0)) Then
                Return False
            End If

            For index As Integer = 0 To sHexString.Length - 1
                Dim symbol As String = sHexString.Substring(index, 1)
                If Not IsNumeric("&H" & symbol) Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A VB string compared with Nothing using = counts as equal when it is empty, so Nothing and
    ''' "" both skip the check and count as empty; text made only of white space is also empty after
    ''' Trim, so "  " gives True and " a " gives False.
    ''' </summary>
    Public Function IsEmpty(ByVal s As String) As Boolean
        Try
            If Not s = Nothing Then
                If s.Trim.Length > 0 Then Return False
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Any object other than Nothing counts as present, including an empty array. Byte(), Integer()
    ''' and Long() arrays bind to this overload rather than the Object() one, because arrays of
    ''' value types do not convert to Object(); for them only Nothing is empty.
    ''' </summary>
    Public Function IsEmpty(ByVal obj As Object) As Boolean
        Try
            If Not IsNothing(obj) Then Return False
        Catch ex As Exception
            log.Err(ex.ToString)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Treats both Nothing and a zero-length array of reference-type elements, such as String(), as
    ''' empty.
    ''' </summary>
    Public Function IsEmpty(ByVal array() As Object) As Boolean
        Try
            If IsNothing(array) Then Return True
            If array.Length <= 0 Then Return True
            Return False
        Catch ex As Exception
            log.Err(ex.ToString)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Turns unseparated hex text into bytes, two digits per byte: "0A1F" gives {&amp;H0A,
    ''' &amp;H1F}. The input must pass IsValidHex, and a nonzero numero_byte also requires exactly
    ''' that many bytes, so "0A1F" with numero_byte 3 returns False. When it returns False on a
    ''' count mismatch, b has already been overwritten.
    ''' </summary>
    Public Function RicostruisciArrayDaStringaHexSenzaSeparatori(ByVal sDati As String, ByRef b() As Byte, Optional ByVal numero_byte As Integer = 0) As Boolean

        Try

            If Not (IsValidHex(sDati)) Then
                log.Err("RicostruisciArrayDaStringaHexSenzaSeparatori: sDati=" & sDati)
                Return False
            End If

            Dim c As Byte = 0

            For i As Integer = 0 To (sDati.Length - 1) Step 2
                ' Growing b by one element per pair, starting at index 0, leaves it exactly as
                ' long as the pair count whatever it held before, and it also works when b starts
                ' as Nothing.
                ReDim Preserve b(c)
                b(c) = System.Convert.ToByte(sDati.Substring(i, 2), 16)
                c += 1
            Next

            If (numero_byte > 0) And (c <> numero_byte) Then
                log.Err("RicostruisciArrayDaStringaHexSenzaSeparatori: contatore=" & c)
                Return False
            End If

            Return True

        Catch ex As Exception
            log.Ex("RicostruisciArrayDaStringaHexSenzaSeparatori", ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Splits on semicolon, space, comma or tab and stores each non-blank token as a Byte through
    ''' VB's implicit string conversion, so tokens are decimal text: "10;20;30" gives {10, 20, 30}.
    ''' The trailing ";" written by Stringa_Da_Buffer_Con_Separatore adds no element. A token VB
    ''' cannot convert to a Byte, such as "300" or "x", or a Nothing input failing at Trim, ends in
    ''' the catch and returns False. A nonzero numero_byte must equal the number of non-blank
    ''' tokens.
    ''' </summary>
    Public Function RicostruisciArrayDaStringa(ByVal dati_stringa As String, ByRef destinazione() As Byte, Optional ByVal numero_byte As Integer = 0) As Boolean

        Try

            Dim s As String = dati_stringa
            Dim separatori As Char() = {";", " ", ",", vbTab}
            Dim n As Byte = 0

            If Not (s.Trim.Length > 0) Then
                log.Err("RicostruisciArrayDaStringa: dati_stringa=" & dati_stringa)
                Return False
            End If

            Dim m() As String = s.Split(separatori)

            For i As Integer = 0 To UBound(m)
                If m(i).Trim.Length > 0 Then
                    ReDim Preserve destinazione(i)
                    destinazione(i) = m(i)
                    n += 1
                End If
            Next

            If (numero_byte > 0) And (n <> numero_byte) Then
                log.Err("RicostruisciArrayDaStringa: contatore=" & n)
                Return False
            End If

            Return True

        Catch ex As Exception
            log.Ex("RicostruisciArrayDaStringa", ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Parses the same way as RicostruisciArrayDaStringa but into UShort elements, so each token
    ''' must be decimal 0..65535; here the expected count is a required Byte, and 0 turns the check
    ''' off.
    ''' </summary>
    Public Function RicostruisciArrayDaStringaW(ByVal dati_stringa As String, ByRef destinazione() As UShort, ByVal numero_byte As Byte) As Boolean

        Try

            Dim s As String = dati_stringa
            Dim separatori As Char() = {";", " ", ",", vbTab}
            Dim n As Byte = 0

            If Not (s.Trim.Length > 0) Then
                log.Err("RicostruisciArrayDaStringaW: dati_stringa=" & dati_stringa)
                Return False
            End If

            Dim m() As String = s.Split(separatori)

            For i As Integer = 0 To UBound(m)
                If m(i).Trim.Length > 0 Then
                    ReDim Preserve destinazione(i)
                    destinazione(i) = m(i)
                    n += 1
                End If
            Next

            If (numero_byte > 0) And (n <> numero_byte) Then
                log.Err("RicostruisciArrayDaStringaW: contatore=" & n)
                Return False
            End If

            Return True

        Catch ex As Exception
            log.Ex("RicostruisciArrayDaStringaW", ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Keeps only the characters that match Like "#" (a single decimal digit), in their original
    ''' order: "V1.2a3" gives "123". With Nothing, reading Length fails, On Error Resume Next leaves
    ''' n at 0, and the result is "".
    ''' </summary>
    Public Function EstraiNumeri(ByVal Txt As String) As String

        On Error Resume Next
        Dim i As Integer
        Dim Myret As String
        Dim Ch As String = ""
        Dim n As Integer

        Myret = ""
        n = Txt.Length

        For i = 1 To n
            Ch = Mid(Txt, i, 1)
            If Ch Like "#" Then
                Myret = Myret & Ch
            End If

        Next i

        Return Myret

    End Function

    ''' <summary>
    ''' Takes a start index and a byte count instead of an inclusive end: index_from 2 with num_byte
    ''' 3 reads indices 2 to 4.
    ''' </summary>
    Public Function NumeroDaBufferStartNumByte(ByVal bufferIn() As Byte, ByVal index_from As Integer, ByVal num_byte As Integer, Optional ByVal flagMSBFirst As Boolean = True) As Double

        Try

            Dim i2 As Integer = index_from + num_byte - 1
            ' With the Boolean in second place, this call binds to the NumeroDaBuffer overload
            ' whose second parameter is the byte-order flag, and that overload does the
            ' conversion.
            Return NumeroDaBuffer(bufferIn, flagMSBFirst, index_from, i2)
        Catch ex As Exception
            log.Err("NumeroDaBuffer: " & ex.ToString)
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Same as the start/count form but with an inclusive end index; the call below only puts the
    ''' arguments in a different order.
    ''' </summary>
    Public Function NumeroDaBuffer(ByVal bufferIn() As Byte, ByVal index_from As Integer, ByVal index_to As Integer, Optional ByVal flagMSBFirst As Boolean = True) As Double

        Try

            Return NumeroDaBuffer(bufferIn, flagMSBFirst, index_from, index_to)
        Catch ex As Exception
            log.Err("NumeroDaBuffer: " & ex.ToString)
        End Try
        Return 0

    End Function
    ''' <summary>
    ''' Combines the bytes from index_from to index_to inclusive into one unsigned base-256 number.
    ''' With flagMSBFirst the first byte is the most significant, so {&amp;H01, &amp;H02} gives 258;
    ''' otherwise the walk starts at index_to and the same bytes give 513. The result is a Double,
    ''' exact below 2^53, so spans of up to 6 bytes always convert exactly and longer ones can lose
    ''' low-order bits. Nothing, or an index outside the array, returns 0, the same as a real zero.
    ''' </summary>
    Public Function NumeroDaBuffer(ByVal bufferIn() As Byte, Optional ByVal flagMSBFirst As Boolean = True, Optional ByVal index_from As Integer = 0, Optional ByVal index_to As Integer = -1) As Double

        Try

            If IsEmpty(bufferIn) Then Return 0

            ' A negative end, which is the default, means "through the last element"; an empty
            ' array gives -1 here, both loops are skipped and the result is 0.
            If index_to < 0 Then index_to = UBound(bufferIn)

            Dim mynum As Double = 0


            If flagMSBFirst = True Then

                For i As Integer = index_from To index_to
                    mynum = mynum * 256
                    mynum += bufferIn(i)
                Next

            Else

                For i As Integer = index_to To index_from Step -1
                    mynum = mynum * 256
                    mynum += bufferIn(i)
                Next

            End If

            Return mynum

        Catch ex As Exception
            log.Err("NumeroDaBuffer: " & ex.ToString)
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Returns the text before the first space, which drops a time part that follows the date. Text
    ''' without a space comes back unchanged, and any text containing "/0001" (a year 0001 written
    ''' after a slash) gives "".
    ''' </summary>
    Public Function TogliOraDallaData(ByVal MyDate As String) As String

        On Error Resume Next
        If MyDate Like "*/0001*" Then Return ""

        Dim ReturnDate As String
        Dim i As Integer

        ReturnDate = MyDate

        If MyDate Like "* *" Then
        Else
            Return ReturnDate
        End If

        ' InStr is 1-based, so the position of the space minus 1 is the number of characters
        ' before it.
        i = InStr(MyDate, " ") - 1
        ReturnDate = Mid(MyDate, 1, i)

        Return ReturnDate
    End Function

    ''' <summary>
    ''' Checks for another running copy of this executable. Every process whose upper-cased name
    ''' contains the text in sname, apart from the current one, has its loaded modules compared with
    ''' Application.ExecutablePath, ignoring case, and a match marks another instance. No match
    ''' returns True with OK, and a match returns False with ERR_VERIFICA_ISTANZA_SINGOLA. An empty
    ''' process list, or any exception raised outside the module loop (for example reading Handle of
    ''' a process this one may not open), gives False with ERRORE.
    ''' </summary>
    Public Function Verifica_Istanza_Singola_(ByRef codice_ritorno_funzione As CODICI_RESULT_COLLAUDO) As Boolean

        Try

            ' ERRORE is set first so that every early return and the catch path report an error
            ' code unless the scan finishes.
            codice_ritorno_funzione = CODICI_RESULT_COLLAUDO.ERRORE
            Dim myExeName As String = Application.ExecutablePath
            Dim sname As String = "bratevia"

            Dim myProcessId As Integer = Process.GetCurrentProcess.Id

            log.Msg("Verifica_Istanza_Singola: myExeName=" & myExeName, True)
            log.Msg("Verifica_Istanza_Singola: myProcessId=" & myProcessId, True)

            Dim sList As String

            Dim AllProcess() As Process

            sList = ""

            AllProcess = Process.GetProcesses()

            If AllProcess.Length <= 0 Then
                codice_ritorno_funzione = CODICI_RESULT_COLLAUDO.ERRORE
                log.Err("Verifica_Istanza_Singola: Processes.Length=" & AllProcess.Length)
                Return False
            End If

            Dim flagTrovatoAltraIstanza As Boolean = False

            For Each P As Process In AllProcess

                ' Matching processes, the current one included, are logged before the current one
                ' is excluded by the test below.
                If (P.ProcessName.ToString.ToUpper) Like ("*" & sname.ToUpper) & "*" Then
                    log.Msg("P.ProcessName:" & P.ProcessName.ToString & "; P.Id=" & P.Id, True)
                End If

                If (P.ProcessName.ToString.ToUpper) Like ("*" & sname.ToUpper) & "*" And Not (myProcessId = P.Id) Then

                    sList = ""
                    sList += vbCrLf
                    sList += vbCrLf & "Nome processo: " & P.ProcessName.ToString
                    sList += vbCrLf & "  Handle: {0:X8}" & P.Handle.ToString
                    sList += vbCrLf & "  Handles usati: {0}" & P.HandleCount.ToString
                    sList += vbCrLf & "  Id: {0}" & P.Id.ToString
                    sList += vbCrLf & "  Nome macchina: {0}" & P.MachineName.ToString
                    sList += vbCrLf & "   Moduli:"

                    ' Listing the modules of another process can throw, for example when access is
                    ' denied; the empty catch means such a process brings no module match, and the
                    ' scan goes on.
                    Try

                        For Each Module1 As System.Diagnostics.ProcessModule In P.Modules

                            ' A module's FileName is a full path, so a match means the other
                            ' process loaded the very file this program runs from, not only a file
                            ' with the same name.
                            If Module1.FileVersionInfo.FileName.ToUpper = myExeName.ToUpper Then
                                flagTrovatoAltraIstanza = True
                            End If

                            sList += vbCrLf & "    Nome modulo: {0}" & Module1.ModuleName.ToString
                            sList += vbCrLf & "    Handle: {0:X8}" & Module1.BaseAddress.ToString
                            sList += vbCrLf & "    Handle del metodo principale: {0:X8}" & Module1.EntryPointAddress.ToString
                            sList += vbCrLf & "    Memoria occupata: {0:N0} bytes" & Module1.ModuleMemorySize.ToString
                            sList += vbCrLf & "    Informazioni versione del programma:"
                            sList += vbCrLf & "      Nome file: {0}" & Module1.FileVersionInfo.FileName.ToString
                            sList += vbCrLf & "      Versione file: {0}" & Module1.FileVersionInfo.FileVersion.ToString
                            sList += vbCrLf & "      Descrizione file: {0}" & Module1.FileVersionInfo.FileDescription.ToString
                            sList += vbCrLf & "      Versione prodotto: {0}" & Module1.FileVersionInfo.ProductVersion.ToString

                            Dim sCaratteristiche As String = "Nessuna"
                            If Module1.FileVersionInfo.IsDebug Then
                                sCaratteristiche = "Debug"
                            ElseIf Module1.FileVersionInfo.IsPatched Then
                                sCaratteristiche = "Patch"
                            ElseIf Module1.FileVersionInfo.IsPreRelease Then
                                sCaratteristiche = "Beta"
                            ElseIf Module1.FileVersionInfo.IsPrivateBuild Then
                                sCaratteristiche = "Release privata"
                            ElseIf Module1.FileVersionInfo.IsSpecialBuild Then
                                sCaratteristiche = "Release speciale"
                            End If
                            sList += vbCrLf & "      Caratteristiche: {0}" & sCaratteristiche
                            sList += vbCrLf & "      Copyright: {0}" & Module1.FileVersionInfo.LegalCopyright.ToString
                            sList += vbCrLf & "      Trademark: {0}" & Module1.FileVersionInfo.LegalTrademarks.ToString
                            sList += vbCrLf & "      Commenti: {0}" & Module1.FileVersionInfo.Comments.ToString
                            sList += vbCrLf & "      Nome compagnia: {0}" & Module1.FileVersionInfo.CompanyName.ToString

                        Next

                    Catch ex As Exception
                    End Try
                    sList += vbCrLf & "  Handle finestra principale: {0:X8}" & P.MainWindowHandle.ToString
                    sList += vbCrLf & "  Titolo finestra principale: {0}" & P.MainWindowTitle.ToString
                    sList += vbCrLf & "  Threads: {0}" & P.Threads.Count.ToString
                    sList += vbCrLf & "  Tempo di esecuzione su OS: {0}" & P.PrivilegedProcessorTime.ToString
                    sList += vbCrLf & "  Tempo di esecuzione user: {0}" & P.UserProcessorTime.ToString
                    sList += vbCrLf & "  Tempo di esecuzione totale: {0}" & P.TotalProcessorTime.ToString

                    ' Once one copy is found, the remaining processes are not examined.
                    If flagTrovatoAltraIstanza Then Exit For

                End If

            Next

            If (flagTrovatoAltraIstanza) Then
                codice_ritorno_funzione = CODICI_RESULT_COLLAUDO.ERR_VERIFICA_ISTANZA_SINGOLA
                log.Err("Verifica_Istanza_Singola: flagTrovatoAltraIstanza=" & flagTrovatoAltraIstanza)
            Else
                codice_ritorno_funzione = CODICI_RESULT_COLLAUDO.OK
                log.Msg("Verifica_Istanza_Singola: ok!", True)
            End If

            Return Not (flagTrovatoAltraIstanza)

        Catch ex As Exception
            log.Ex("Verifica_Istanza_Singola", ex)
        End Try

        codice_ritorno_funzione = CODICI_RESULT_COLLAUDO.ERRORE
        Return False

    End Function

    ''' <summary>
    ''' The argument is used as a Like pattern against upper-cased process names, so "ABC" matches
    ''' only that name, ignoring case, while "AB*" matches any name that starts with it. ProcessName
    ''' carries no ".exe" suffix, so a pattern that includes one finds nothing.
    ''' </summary>
    Public Function Process_Is_Running(ByVal ProcessName As String) As Boolean

        On Error Resume Next
        Dim sList As String
        Dim AllProcess() As Process

        sList = ""
        AllProcess = System.Diagnostics.Process.GetProcesses()
        If AllProcess.Length = 0 Then
            log.Err("Process_Is_Running: Processes.Length = 0")
            Return False
        End If
        For Each P As Process In AllProcess

            If (P.ProcessName.ToString.ToUpper) Like ProcessName.ToUpper Then
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Counts the processes whose name contains sName, ignoring case, and returns the count through
    ''' numero_processi. The current process is counted too when its name matches, so a single
    ''' running copy of itself gives 1. Returns True after a full scan, and False on an empty
    ''' process list or an exception.
    ''' </summary>
    Public Function Verifica_Quanti_Processi(ByRef numero_processi As Integer, ByVal sName As String) As Boolean

        Try

            numero_processi = 0
            Dim sList As String
            Dim AllProcess() As Process

            sList = ""
            AllProcess = System.Diagnostics.Process.GetProcesses()
            If AllProcess.Length = 0 Then
                log.Err("Verifica_Quanti_Processi: Processes.Length=" & AllProcess.Length)
                Return False
            End If
            For Each P As Process In AllProcess

                If (P.ProcessName.ToString.ToUpper) Like "*" & sName.ToUpper & "*" Then
                    numero_processi += 1
                End If

            Next

            log.Msg("Verifica_Quanti_Processi: " & sName & "; numero_processi=" & numero_processi, True)

            Return True

        Catch ex As Exception
            log.Ex("Verifica_Quanti_Processi", ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Kills every process whose upper-cased name matches Name as a Like pattern, with no wildcards
    ''' added: "ABC" matches only that name, while "ABC*" matches any name that starts with it. The
    ''' current process is not excluded. Each Kill has its own Try, so a process that cannot be
    ''' ended is skipped and the loop goes on.
    ''' </summary>
    Public Sub Close_Exe(ByVal Name As String)

        Dim sList As String
        Dim AllProcess() As Process

        sList = ""
        AllProcess = System.Diagnostics.Process.GetProcesses()
        If AllProcess.Length = 0 Then Exit Sub
        For Each P As Process In AllProcess

            If (P.ProcessName.ToString.ToUpper) Like (Name.ToUpper) Then

                ' Collecting process and module details can throw for processes this one cannot
                ' query; wrapping that work on its own keeps such failures from stopping the Kill
                ' below.
                Try
                    sList = ""
                    sList += vbCrLf
                    sList += vbCrLf & "Nome processo: " & P.ProcessName.ToString
                    sList += vbCrLf & "  Handle: {0:X8}" & P.Handle.ToString
                    sList += vbCrLf & "  Handles usati: {0}" & P.HandleCount.ToString
                    sList += vbCrLf & "  Id: {0}" & P.Id.ToString
                    sList += vbCrLf & "  Nome macchina: {0}" & P.MachineName.ToString
                    sList += vbCrLf & "   Moduli:"

                    Try

                        For Each Module1 As System.Diagnostics.ProcessModule In P.Modules

                            sList += vbCrLf & "    Nome modulo: {0}" & Module1.ModuleName.ToString
                            sList += vbCrLf & "    Handle: {0:X8}" & Module1.BaseAddress.ToString
                            sList += vbCrLf & "    Handle del metodo principale: {0:X8}" & Module1.EntryPointAddress.ToString
                            sList += vbCrLf & "    Memoria occupata: {0:N0} bytes" & Module1.ModuleMemorySize.ToString
                            sList += vbCrLf & "    Informazioni versione del programma:"
                            sList += vbCrLf & "      Nome file: {0}" & Module1.FileVersionInfo.FileName.ToString
                            sList += vbCrLf & "      Versione file: {0}" & Module1.FileVersionInfo.FileVersion.ToString
                            sList += vbCrLf & "      Descrizione file: {0}" & Module1.FileVersionInfo.FileDescription.ToString
                            sList += vbCrLf & "      Versione prodotto: {0}" & Module1.FileVersionInfo.ProductVersion.ToString

                            Dim sCaratteristiche As String = "Nessuna"
                            If Module1.FileVersionInfo.IsDebug Then
                                sCaratteristiche = "Debug"
                            ElseIf Module1.FileVersionInfo.IsPatched Then
                                sCaratteristiche = "Patch"
                            ElseIf Module1.FileVersionInfo.IsPreRelease Then
                                sCaratteristiche = "Beta"
                            ElseIf Module1.FileVersionInfo.IsPrivateBuild Then
                                sCaratteristiche = "Release privata"
                            ElseIf Module1.FileVersionInfo.IsSpecialBuild Then
                                sCaratteristiche = "Release speciale"
                            End If
                            sList += vbCrLf & "      Caratteristiche: {0}" & sCaratteristiche
                            sList += vbCrLf & "      Copyright: {0}" & Module1.FileVersionInfo.LegalCopyright.ToString
                            sList += vbCrLf & "      Trademark: {0}" & Module1.FileVersionInfo.LegalTrademarks.ToString
                            sList += vbCrLf & "      Commenti: {0}" & Module1.FileVersionInfo.Comments.ToString
                            sList += vbCrLf & "      Nome compagnia: {0}" & Module1.FileVersionInfo.CompanyName.ToString

                        Next

                Catch ex As Exception
                End Try
                sList += vbCrLf & "  Handle finestra principale: {0:X8}" & P.MainWindowHandle.ToString
                sList += vbCrLf & "  Titolo finestra principale: {0}" & P.MainWindowTitle.ToString
                sList += vbCrLf & "  Threads: {0}" & P.Threads.Count.ToString
                sList += vbCrLf & "  Tempo di esecuzione su OS: {0}" & P.PrivilegedProcessorTime.ToString
                sList += vbCrLf & "  Tempo di esecuzione user: {0}" & P.UserProcessorTime.ToString
                sList += vbCrLf & "  Tempo di esecuzione totale: {0}" & P.TotalProcessorTime.ToString
                Catch ex As Exception
                End Try

                Try
                    P.Kill()
                Catch ex As Exception
                End Try

            End If

        Next

    End Sub

    ''' <summary>
    ''' Parses a string of 0s and 1s as a base-2 Int32: "1010" gives 10, and a 32-digit string that
    ''' starts with 1 gives a negative number. Any other character raises an exception, which is
    ''' logged and turned into 0, the same result as "0".
    ''' </summary>
    Public Function BinToDec(ByVal bin As String) As Integer

        Try

            Dim MyDec As Integer = System.Convert.ToInt32(bin, 2)
            Return MyDec

        Catch ex As Exception
            log.Ex("BinToDec", ex)
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Writes the low 8 bits, most significant first, by testing each power of two from 128 down to
    ''' 1 and subtracting it when it fits: 200 takes 128, 64 and 8 and gives "11001000", and 5 gives
    ''' "00000101". Values of 255 or more give "11111111" and negative values give "00000000",
    ''' because nothing beyond the eight tested powers is ever subtracted.
    ''' </summary>
    Public Function GetBinStringFromDec(ByVal dec As Integer) As String

        On Error Resume Next

        Dim strBinInvertita As String = ""
        Dim i As Short

        For i = 8 To 1 Step -1

            If dec >= (2 ^ (i - 1)) Then
                strBinInvertita += "1"
                dec = dec - (2 ^ (i - 1))
            Else
                strBinInvertita += "0"
            End If

        Next

        Return strBinInvertita

    End Function

    ''' <summary>
    ''' Accepts text only if it has no semicolon or double quote and every character lies between
    ''' space and tilde, the printable ASCII range: "Test 1" passes, while a tab, a line break or an
    ''' accented letter fails. Nothing, "" and all-blank text pass.
    ''' </summary>
    Public Function Verifica_Caratteri_Validi_Testo_Per_Db(ByVal sTesto As String) As Boolean

        On Error Resume Next
        If InStr(sTesto, ";") > 0 Or InStr(sTesto, """") > 0 Then
            log.Err("Verifica_Caratteri_Validi_Testo_Per_Db: sTesto=" & sTesto)
            Return False
        End If

        If Not (IsEmpty(sTesto)) Then

            Dim buffer() As Char = sTesto.ToCharArray

            For i As Integer = 0 To UBound(buffer)

                If buffer(i) < " " OrElse buffer(i) > "~" Then
                    log.Err("Verifica_Caratteri_Validi_Testo_Per_Db: buffer(" & i & ")=" & buffer(i))
                    Return False
                End If
            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes each byte as exactly two upper-case hex digits with no separator, so {&amp;H0A,
    ''' &amp;HFF} gives "0AFF", which RicostruisciArrayDaStringaHexSenzaSeparatori reads back. Only
    ''' Nothing returns early here; an empty array skips the loop and also gives "".
    ''' </summary>
    Public Function Stringa_Hex_Da_Buffer(ByVal buffer() As Byte) As String

        On Error Resume Next
        If IsEmpty(buffer) Then Return ""

        Dim sret As String = ""

        For i As Integer = 0 To UBound(buffer)
            sret += HexConv(buffer(i), 2)
        Next

        Return sret

    End Function

    ''' <summary>
    ''' Writes each value in decimal followed by ";", the last one included: {1, 20, 300} gives
    ''' "1;20;300;". The Integer and Byte overloads below produce the same format.
    ''' </summary>
    Public Function Stringa_Da_Buffer_Con_Separatore(ByVal buffer() As Long) As String

        On Error Resume Next
        If IsEmpty(buffer) Then Return ""
        Dim sret As String = ""

        For i As Integer = 0 To UBound(buffer)
            sret &= buffer(i).ToString & ";"
        Next

        Return sret

    End Function

    Public Function Stringa_Da_Buffer_Con_Separatore(ByVal buffer() As Integer) As String

        On Error Resume Next
        If IsEmpty(buffer) Then Return ""
        Dim sret As String = ""

        For i As Integer = 0 To UBound(buffer)
            sret &= buffer(i).ToString & ";"
        Next

        Return sret

    End Function

    ''' <summary>
    ''' Output of this Byte form, such as "1;20;255;", is read back by RicostruisciArrayDaStringa,
    ''' where the empty token after the final ";" is blank and adds no element.
    ''' </summary>
    Public Function Stringa_Da_Buffer_Con_Separatore(ByVal buffer() As Byte) As String

        On Error Resume Next
        If IsEmpty(buffer) Then Return ""
        Dim sret As String = ""

        For i As Integer = 0 To UBound(buffer)
            sret &= buffer(i).ToString & ";"
        Next

        Return sret

    End Function


    ''' <summary>
    ''' The two wrappers choose which part of the version strings is compared: the text between "u"
    ''' and "p" here, and the text after "p" in the one below.
    ''' </summary>
    Public Function Confronta_Versioni_U_Monitor(ByVal sFw_1 As String, ByVal sOperatoreConfronto As String, ByVal sFw_2 As String) As Boolean
        Return Confronta_Versioni_Fw_U_oppure_P(sFw_1, sOperatoreConfronto, sFw_2, True)
    End Function

    Public Function Confronta_Versioni_P_Applicativo(ByVal sFw_1 As String, ByVal sOperatoreConfronto As String, ByVal sFw_2 As String) As Boolean
        Return Confronta_Versioni_Fw_U_oppure_P(sFw_1, sOperatoreConfronto, sFw_2, False)
    End Function


    ''' <summary>
    ''' Takes one component from each version string, normalizes both, compares them as text, and
    ''' returns True when the outcome is one that sOperatoreConfronto allows. Normalizing splits on
    ''' ".", left-pads each part to 3 digits and appends ".000" parts up to four, so "1.2.3" becomes
    ''' ".001.002.003.000", and "1.10" (".001.010.000.000") sorts above "1.9" (".001.009.000.000").
    ''' The operator is searched for characters: "&lt;" accepts less, "&gt;" greater and "=" equal,
    ''' so "&gt;=" accepts greater or equal and "&lt;&gt;" accepts any difference.
    ''' </summary>
    Private Function Confronta_Versioni_Fw_U_oppure_P(ByVal sFw_1 As String, ByVal sOperatoreConfronto As String, ByVal sFw_2 As String, ByVal flagConfrontaUelseP As Boolean) As Boolean

        On Error Resume Next

        Dim fw(1) As String

        'le versioni possono essere in questo formato
        ' GUI_PLATFORM_U_V1_0_41_P_V2_5_1
        ' oppure in questo
        ' GUI_PLATFORM_P_V2_5_1

        'servono solo le componenti "U" oppure "P" eventualmente padded con "0"

        fw(0) = sFw_1.ToLower()
        fw(1) = sFw_2.ToLower()

        For i As Integer = 0 To 1

            If Not (IsEmpty(fw(i))) Then

                Dim pos_p As Integer
                Dim pos_u As Integer
                Dim s As String = ""

                ' InStr gives 1-based positions of the first "p" and "u", and as 0-based Substring
                ' starts those positions point just past each letter: for "u1.2.3 p4.5", pos_u is
                ' 1 and pos_p is 8, so the U part is Substring(1, 6), which is "1.2.3 ", and the P
                ' part is Substring(8), which is "4.5".
                pos_p = InStr(fw(i), "p")
                pos_u = InStr(fw(i), "u")

                If flagConfrontaUelseP Then

                    ' Without a "p", the U part runs to the end of the string.
                    If pos_p <= 0 Then pos_p = fw(i).Length + 1

                    Dim len_estratto As Integer = pos_p - pos_u - 1
                    s = fw(i).Substring(pos_u, len_estratto).Trim

                Else

                    ' Without a "p", the whole string is taken as the P part.
                    If pos_p <= 0 Then pos_p = 0

                    s = fw(i).Substring(pos_p).Trim

                End If

                'padding con zeri dei numeri interni, per il confronto
                Dim ss() As String
                ss = s.Split(".")
                s = ""

                For j As Integer = 0 To UBound(ss)

                    s &= "." & ss(j).Trim.PadLeft(3, "0")

                Next

                Dim len_ss As Integer = UBound(ss) + 1

                'padding "0.000" sulla versione a sinistra se necessario
                For j As Integer = len_ss To 3
                    s &= ".000"
                Next

                fw(i) = s

            Else

                ' An empty version becomes "", which compares below every padded version.
                fw(i) = ""

            End If

        Next

        ' Plain string comparison follows numeric order here because the texts hold only dots and
        ' digits, and each part has been padded to the same width of 3.
        If fw(0) > fw(1) Then
            If sOperatoreConfronto Like "*>*" Then
                Return True
            End If
        ElseIf fw(0) < fw(1) Then
            If sOperatoreConfronto Like "*<*" Then
                Return True
            End If
        Else
            If sOperatoreConfronto Like "*=*" Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the raw text of the value that follows the first occurrence of the quoted key: in
    ''' {"a":"x","b":[1,2]}, key "b" gives "[1,2]" and key "a" gives "x" with its quotes, or without
    ''' them when flagTogliVirgolette is set. Quotes are removed only when no bracket was met, so
    ''' objects and arrays keep theirs. The value is not trimmed, so "a": 1, gives " 1". A missing
    ''' key or colon, or an exception, gives "".
    ''' </summary>
    Public Function EstraiCampoJson(ByVal sJsonTesto As String, ByVal sJsonChiave As String, Optional flagTogliVirgolette As Boolean = False) As String

        Try

            If Not IsEmpty(sJsonTesto) Then

                Dim pos1 As Integer = InStr(sJsonTesto, """" & sJsonChiave & """")

                If pos1 > 0 Then

                    Dim pos_from As Integer = -1
                    Dim pos_to As Integer = -1
                    Dim numNestedParentesi As Integer = 0
                    Dim flagVirgolette As Boolean = True
                    Dim c As String

                    ' pos1 is InStr's 1-based position of the opening quote, so pos1 plus the key
                    ' length, used as a 0-based index, lands on the closing quote; the scan starts
                    ' there and looks for the colon.
                    For i As Integer = pos1 + sJsonChiave.Length To (sJsonTesto.Length - 1)

                        c = sJsonTesto.Substring(i, 1)

                        If pos_from < 0 Then

                            If (c = ":") Then
                                pos_from = i + 1
                            End If

                        Else

                            pos_to = i

                            ' Brackets are counted so that commas inside a nested object or array
                            ' do not end the value; the value ends at a comma at depth 0, or at
                            ' the closing bracket that takes the depth below 0, which is the one
                            ' closing the object that holds the key.
                            If (c = "{") OrElse (c = "[") Then

                                numNestedParentesi += 1
                                flagVirgolette = False

                            ElseIf (c = "}") OrElse (c = "]") Then

                                numNestedParentesi -= 1

                                If (numNestedParentesi < 0) Then

                                    pos_to = i
                                    Exit For

                                End If

                            ElseIf (c = ",") Then

                                If numNestedParentesi <= 0 Then

                                    pos_to = i
                                    Exit For

                                End If

                            End If

                        End If

                    Next

                    If (pos_from >= 0) And (pos_to >= 0) Then

                        If pos_from < pos_to Then

                            Dim s As String = ""
                            s = sJsonTesto.Substring(pos_from, pos_to - pos_from)

                            If flagVirgolette And flagTogliVirgolette Then

                                s = s.Replace("""", "")

                            End If

                            Return s

                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            log.Ex("EstraiCampoJson", ex)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Reads at most numBytes bytes from indexFrom as characters through Chr and stops at the first
    ''' zero byte, like a C string: {&amp;H41, &amp;H42, 0, &amp;H43} read from 0 with 4 gives "AB".
    ''' Any exception, such as reading past the end of the buffer, throws away the partial text and
    ''' returns "".
    ''' </summary>
    Public Function StringaAsciiDaBufferByte(ByVal buffer() As Byte, ByVal indexFrom As Byte, ByVal numBytes As Byte) As String

        Dim s As String = ""

        Try

            For i As Integer = indexFrom To (indexFrom + numBytes - 1)
                If buffer(i) > 0 Then
                    s &= Chr(buffer(i))
                Else
                    Exit For
                End If
            Next

        Catch ex As Exception
            s = ""
        End Try

        Return s

    End Function

    ''' <summary>
    ''' Unpacks the layout listed below into a DateTime: a low half of &amp;H5A6A gives hour 11,
    ''' minute 19 and seconds 10*2 = 20. Because the field stores seconds divided by 2, the result
    ''' always has an even number of seconds.
    ''' </summary>
    Public Function ConvertiFattimeToDate(ByVal fattime As UInt32) As System.DateTime

        On Error Resume Next

        'FILE BIT OFFSET SIZE NUMBER Date
        '0x18 0-4 5 Day of the offace (1...31)
        '0x18 5-8 4 Month of the year (1...12)
        '0x18 / 0x19 9-15 7 Count of years since 1980 (0...127 = 1980...2107)
        '0x16 0-4 5 Second divided by 2 (0...29)
        '0x16 / 0x17 5-10 6 Minute(0...59)
        '0x17 11-15 5 Hour (0...23)
        Dim ss As Integer = CType(((fattime And &H1F) << 1), Int32) '0-4
        Dim mm As Integer = CType(((fattime >> 5) And &H3F), Int32) '5-10
        Dim hh As Integer = CType(((fattime >> 11) And &H1F), Int32) '11-15
        Dim gg As Integer = CType(((fattime >> 16) And &H1F), Int32) '16-20
        Dim mo As Integer = CType(((fattime >> 21) And &HF), Int32) '21-25
        Dim aa As Integer = CType(1980 + ((fattime >> 25) And &H7F), Int32) '25-31
        Dim d As DateTime

        ' Fields that form no valid date, such as day 0 from a fattime of 0, make the constructor
        ' fail, and the default DateTime is returned.
        d = New DateTime(aa, mo, gg, hh, mm, ss)

        Return d

    End Function

    ''' <summary>
    ''' Packs a DateTime into the layout that ConvertiFattimeToDate reads. The value is formatted as
    ''' yyyyMMddHHmmss, and each field is read back from a fixed offset through implicit
    ''' string-to-Integer conversion. Seconds are halved with a shift, so odd seconds round down:
    ''' 11:19:21 packs to the low half &amp;H5A6A (10 + 19&lt;&lt;5 + 11&lt;&lt;11 = 23146) and
    ''' unpacks as 11:19:20.
    ''' </summary>
    Public Function ConvertiDateToFattime(ByVal dataora As DateTime) As UInt32

        On Error Resume Next

        'FILE BIT OFFSET SIZE NUMBER Date
        '0x18 0-4 5 Day of the offace (1...31)
        '0x18 5-8 4 Month of the year (1...12)
        '0x18 / 0x19 9-15 7 Count of years since 1980 (0...127 = 1980...2107)
        '0x16 0-4 5 Second divided by 2 (0...29)
        '0x16 / 0x17 5-10 6 Minute(0...59)
        '0x17 11-15 5 Hour (0...23)
        Dim s As String = String.Format("{0:yyyyMMddHHmmss}", dataora)
        Dim Ss As Integer = s.Substring(12, 2)
        Dim mm As Integer = s.Substring(10, 2)
        Dim hh As Integer = s.Substring(8, 2)
        Dim gg As Integer = s.Substring(6, 2)
        Dim mo As Integer = s.Substring(4, 2)
        Dim aa As Integer = s.Substring(0, 4)
        Dim ff As UInt32 = 0

        aa = aa - 1980

        ff = CType((Ss >> 1), UInt32)
        ff += (mm << 5)
        ff += (hh << 11)
        ff += (gg << 16)
        ff += (mo << 21)
        ff += (aa << 25)

        Return CType(ff, UInt32)

    End Function


    ''' <summary>
    ''' Writes the low nByteLen bytes of numero into buffer starting at indexFrom, least significant
    ''' first by default: &amp;H1234 with 2 bytes at index 0 gives buffer(0)=&amp;H34 and
    ''' buffer(1)=&amp;H12, and with flagLsbFirst False the same call gives buffer(0)=&amp;H12 and
    ''' buffer(1)=&amp;H34. The buffer is not resized, so it must already hold indexFrom + nByteLen
    ''' elements.
    ''' </summary>
    Public Function PopolaBufferUint8daNumero(ByRef buffer() As Byte, ByVal indexFrom As UInt32, ByVal numero As UInt64, ByVal nByteLen As Integer, Optional flagLsbFirst As Boolean = True) As UInt32
        'inserisce i byte che compongono il numero partendo dalla posizione indexFrom senza incremento automatico
        'restituisce l'indice all'ultima posizione

        On Error Resume Next

        Dim i As UInt32 = 0

        For i = indexFrom To (indexFrom + nByteLen - 1)

            If (flagLsbFirst) Then

                buffer(i) = numero And &HFF

            Else

                ' Mirrors the position inside the span: the k-th byte taken from numero, counting
                ' from the least significant, goes to indexFrom + nByteLen - 1 - k, so the most
                ' significant byte ends up first.
                buffer(indexFrom + (indexFrom + nByteLen - 1 - i)) = numero And &HFF

            End If

            numero >>= 8

        Next

        ' After the loop, i is one past the last index written (indexFrom + nByteLen), so the
        ' result can be passed as indexFrom to the next call to pack fields back to back.
        Return i

    End Function

End Module
