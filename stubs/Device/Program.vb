' Stand-in for the real ccTalk coin acceptor (gettoniera) that SolvoTor talks to. Test aid only:
' not the device's firmware and not part of the program. It plays the device on the device end
' of a pseudo-terminal pair (see stubs/device.sh) and answers from its own state.
'
' Usage: mono DeviceStub.exe <device-end path> [-p fs|arm|lp|it|55] [-a address] [-s serial]
'                            [--no-sorter] [--fixed-password] [--pulse] [--software text]
'                            [--state file] [--input file] [-v]
' Standard input, and the file of --input (followed as it grows, like tail -F), take coin
' insertions, one per line:
'   coin N [count [ms]]   a coin of channel N (1-16), count times, ms apart (default 400)
'   error N               an error event (coin 0, code N) in the credit buffer
'   dump                  the state, to standard error
'   quit                  stop
' Unknown lines are ignored.

Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading

''' <summary>
''' Serves one end of a serial link. A background thread pushes every byte read from the port into a
''' blocking queue. The main loop takes each byte, echoes it straight back, and passes it to ccTalk
''' frame handling or to monitor handling, depending on disp.InMonitor. Text commands from standard
''' input and from an optionally followed file run on their own threads and inject coins, error
''' events, dumps, or a save-and-exit. These commands and the frame handlers call into disp under
''' SyncLock disp, and all port writes go through Scrivi under lockScrittura. The loop ends when the
''' reader thread calls CompleteAdding after the port closes or fails.
''' </summary>
Module Program

    Private porta As FileStream
    Private disp As Dispositivo
    Private ReadOnly coda As New BlockingCollection(Of Integer)
    Private ReadOnly lockScrittura As New Object
    Private verbose As Boolean
    Private ricevuti As New List(Of Byte)

    ' a pause longer than this between two bytes starts a new frame
    Private Const GAP_MS As Integer = 100

    Function Main(args As String()) As Integer
        Dim percorso As String = Nothing
        Dim nomeProfilo = "arm"
        Dim indirizzo = 2, seriale = -1
        Dim conSorter = True, pwdFissa = False, impulsi = False
        Dim fileStato As String = Nothing, fileComandi As String = Nothing, software As String = Nothing
        Dim i = 0
        While i < args.Length
            Select Case args(i)
                Case "-p", "--profile" : i += 1 : nomeProfilo = args(i)
                Case "-a", "--address" : i += 1 : indirizzo = CInt(args(i))
                Case "-s", "--serial" : i += 1 : seriale = CInt(args(i))
                Case "--no-sorter" : conSorter = False
                Case "--fixed-password" : pwdFissa = True
                Case "--pulse" : impulsi = True
                Case "--software" : i += 1 : software = args(i)
                Case "--state" : i += 1 : fileStato = args(i)
                Case "--input" : i += 1 : fileComandi = args(i)
                Case "-v", "--verbose" : verbose = True
                Case Else : percorso = args(i)
            End Select
            i += 1
        End While
        Dim prof = Profilo.Crea(nomeProfilo)
        If percorso Is Nothing Or prof Is Nothing Or indirizzo < 2 Or indirizzo > 254 Or indirizzo = 53 Then
            Console.Error.WriteLine("usage: DeviceStub.exe <pty path> [-p fs|arm|lp|it|55] [-a address] [-s serial] [--no-sorter] [--fixed-password] [--pulse] [--software text] [--state file] [--input file] [-v]")
            Return 2
        End If
        If seriale > 1 Then prof.Seriale = seriale
        If software IsNot Nothing Then prof.Software = software
        disp = New Dispositivo(prof) With {.Indirizzo = indirizzo, .ConSorter = conSorter,
                                          .AccettaPasswordFissa = pwdFissa, .FileStato = fileStato}
        If impulsi Then disp.Dip(1) = 0
        disp.CaricaStato()

        porta = New FileStream(percorso, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Log("stand-in ready on " & percorso & vbLf & disp.Riassunto(), True)

        Dim lettore As New Thread(AddressOf Leggi) With {.IsBackground = True}
        lettore.Start()
        Dim comandi As New Thread(AddressOf LeggiComandi) With {.IsBackground = True}
        comandi.Start()
        If fileComandi IsNot Nothing Then
            Dim segui As New Thread(Sub() SeguiFile(fileComandi)) With {.IsBackground = True}
            segui.Start()
        End If

        Try
            Do
                Dim b = Prendi(Timeout.Infinite)
                If b < 0 Then Exit Do
                If disp.InMonitor Then Monitor(b) Else CcTalk(b)
            Loop
        Catch ex As InvalidOperationException
            ' reader finished: the pty closed
        End Try
        Log("link closed", True)
        Return 0
    End Function

    Private Sub Leggi()
        Dim buf(255) As Byte
        Try
            Do
                Dim n = porta.Read(buf, 0, buf.Length)
                If n <= 0 Then Exit Do
                For k = 0 To n - 1 : coda.Add(buf(k)) : Next
            Loop
        Catch ex As Exception
            Log("read: " & ex.Message, True)
        End Try
        coda.CompleteAdding()
    End Sub

    Private Sub LeggiComandi()
        Do
            Dim riga = Console.In.ReadLine()
            If riga Is Nothing Then Exit Do          ' stdin closed: keep serving the link
            Comando(riga)
        Loop
    End Sub

    ''' <summary>Follows a text file as it grows (a rewritten or truncated file is read again).</summary>
    Private Sub SeguiFile(percorso As String)
        Dim pos As Long = 0, ultima As Date = Date.MinValue
        Dim resto = ""
        Do
            Try
                If File.Exists(percorso) Then
                    Using fs As New FileStream(percorso, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                        Dim scritto = File.GetLastWriteTimeUtc(percorso)
                        If fs.Length < pos OrElse (fs.Length = pos AndAlso pos > 0 AndAlso scritto <> ultima) Then pos = 0 : resto = ""
                        ultima = scritto
                        If fs.Length > pos Then
                            fs.Seek(pos, SeekOrigin.Begin)
                            Dim buf(CInt(fs.Length - pos) - 1) As Byte
                            Dim n = fs.Read(buf, 0, buf.Length)
                            pos += n
                            resto &= Text.Encoding.ASCII.GetString(buf, 0, n)
                        End If
                    End Using
                End If
            Catch ex As IOException
            End Try
            Dim k = resto.IndexOf(vbLf)
            While k >= 0
                Comando(resto.Substring(0, k))
                resto = resto.Substring(k + 1)
                k = resto.IndexOf(vbLf)
            End While
            Thread.Sleep(100)
        Loop
    End Sub

    Private Sub Comando(riga As String)
        Dim t = riga.Trim().ToLowerInvariant().Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If t.Length = 0 Then Return
        Dim n As Integer
        Select Case t(0)
            Case "coin"
                If t.Length < 2 OrElse Not Integer.TryParse(t(1), n) OrElse n < 1 OrElse n > 16 Then Return
                Dim volte = 1, pausa = 400
                If t.Length >= 3 Then Integer.TryParse(t(2), volte)
                If t.Length >= 4 Then Integer.TryParse(t(3), pausa)
                For k = 1 To Math.Max(1, volte)
                    If k > 1 Then Thread.Sleep(pausa)
                    Dim esito As String
                    SyncLock disp
                        esito = disp.InserisciMoneta(n)
                    End SyncLock
                    Log("coin " & n & ": " & esito, True)
                Next
            Case "error"
                If t.Length < 2 OrElse Not Integer.TryParse(t(1), n) Then Return
                SyncLock disp
                    Log(disp.Errore(n), True)
                End SyncLock
            Case "dump"
                SyncLock disp
                    Log(disp.Riassunto(), True)
                End SyncLock
            Case "quit", "exit"
                SyncLock disp
                    disp.SalvaStato()
                End SyncLock
                Environment.Exit(0)
        End Select
    End Sub

    ''' <summary>Next received byte, echoed at once (single-wire bus); -1 after timeoutMs.</summary>
    Private Function Prendi(timeoutMs As Integer) As Integer
        Dim b As Integer
        If Not coda.TryTake(b, timeoutMs) Then Return -1
        Scrivi({CByte(b)}, False)
        ricevuti.Add(b)
        Return b
    End Function

    Private Sub Scrivi(dati As Byte(), Optional risposta As Boolean = True)
        SyncLock lockScrittura
            porta.Write(dati, 0, dati.Length)
            porta.Flush()
        End SyncLock
        If risposta And verbose Then Log("  -> " & Esa(dati), False)
    End Sub

    ''' <summary>Reads the rest of a ccTalk frame; Nothing if the line goes quiet first.</summary>
    Private Function LeggiFrame(primo As Integer) As Byte()
        Dim f As New List(Of Byte) From {primo}
        Dim totale = 5
        While f.Count < totale
            Dim b = Prendi(GAP_MS)
            If b < 0 Then Return Nothing
            f.Add(b)
            If f.Count = 2 Then totale = 5 + b
        End While
        Return f.ToArray()
    End Function

    Private Sub CcTalk(primo As Integer)
        ricevuti.Clear() : ricevuti.Add(primo)
        Dim f = LeggiFrame(primo)
        If f Is Nothing Then
            If verbose Then Log("<- " & Esa(ricevuti.ToArray()) & " (incomplete, dropped)", False)
            Return
        End If
        If verbose Then Log("<- " & Esa(f), False)
        Dim s As Integer = 0
        For Each b In f : s += b : Next
        If (s And 255) <> 0 Then
            If verbose Then Log("  bad checksum, no reply", False)
            Return
        End If
        If f(0) <> 0 AndAlso f(0) <> disp.Indirizzo Then Return        ' another address
        Dim r As Byte()
        SyncLock disp
            r = disp.Elabora(f)
        End SyncLock
        If r Is Nothing Then
            If verbose Then Log("  (silent)", False)
        Else
            Scrivi(r)
        End If
        If verbose AndAlso disp.InMonitor Then Log("  now in monitor", False)
    End Sub

    Private Sub Monitor(primo As Integer)
        ricevuti.Clear() : ricevuti.Add(primo)
        Select Case primo
            Case &H58                                   ' X: leave the monitor
                Scrivi({Asc("0")})
                SyncLock disp
                    disp.EsciDalMonitor()
                End SyncLock
                If verbose Then Log("<- monitor 'X' -> '0'" & If(disp.InMonitor, " (no whole application: still in monitor)", " (back to the application)"), False)
            Case &H26                                   ' &: 38400 baud (nothing to do on a pty)
                Scrivi({Asc("0")})
                If verbose Then Log("<- monitor '&' -> '0'", False)
            Case &H56                                   ' V: monitor version
                Scrivi(Text.Encoding.ASCII.GetBytes("MON V1.02"))
            Case Is < &H20                              ' a ccTalk frame: the monitor answers 0x35
                Dim f = LeggiFrame(primo)
                If verbose Then Log("<- " & Esa(ricevuti.ToArray()) & " in monitor", False)
                If f IsNot Nothing Then Scrivi({&H35})
            Case &H41 To &H5A                           ' a firmware line: 2 letters, count, bytes
                Dim t2 = Prendi(300)
                Dim corpo As New List(Of Byte)
                Dim codice As Byte = Asc("5")
                If t2 >= 0 Then
                    Dim cnt = Prendi(300)
                    If cnt >= 0 Then
                        corpo.Add(cnt)
                        While corpo.Count < cnt + 1
                            Dim b = Prendi(300)
                            If b < 0 Then Exit While
                            corpo.Add(b)
                        End While
                        If corpo.Count = cnt + 1 Then
                            SyncLock disp
                                codice = disp.RigaFirmware(primo, t2, corpo)
                            End SyncLock
                        End If
                    End If
                End If
                Scrivi({codice}, False)
                If verbose Then Log("<- monitor line " & Chr(primo) & If(t2 >= 0, Chr(t2), "") & " (" & corpo.Count & " bytes) -> '" & Chr(codice) & "'", False)
            Case Else
                If verbose Then Log("<- monitor byte " & primo.ToString("X2") & " ignored", False)
        End Select
    End Sub

    Private Function Esa(b As IEnumerable(Of Byte)) As String
        Return String.Join(" ", b.Select(Function(x) x.ToString("X2")))
    End Function

    Private Sub Log(s As String, sempre As Boolean)
        If sempre Or verbose Then Console.Error.WriteLine(Date.Now.ToString("HH:mm:ss.fff") & " " & s)
    End Sub
End Module
