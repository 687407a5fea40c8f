' Stand-in for the real ccTalk coin acceptor (gettoniera): the device's state and its answer to
' each request. Test aid only, not the device's firmware; every reply is computed from the state
' below (memory image, counters, events, display, sorter, monitor).

Public Class Dispositivo

    Public ReadOnly P As Profilo
    Public Indirizzo As Byte = 2
    Public ConSorter As Boolean = True
    Public AccettaPasswordFissa As Boolean = False
    Public FileStato As String
    ' DIP switches (ED): dip2 bit 0 set = ccTalk mode, clear = pulse mode
    Public Dip As Byte() = {0, 1}

    ' The host's factory password bytes (Gettoniera.password): all zero in the program's code.
    Private ReadOnly Password As Byte() = {0, 0, 0, 0, 0, 0}
    Private ReadOnly PasswordFissa As Byte() = {&HEE, &H23, &HE9, &H11, &HEC, &H97}

    ' memory: working copy, flash (committed) and the factory copy used by the factory restore
    Public Ram As Byte(), Flash As Byte(), Fabbrica As Byte()

    ' session state (cleared by a reset)
    Public Sbloccato As Boolean
    Private Sfida As Byte()
    Public TestMode As Boolean
    Public MasterAbilitato As Boolean
    Public Inibizioni As Byte() = {0, 0}
    Public ContatoreEventi As Integer
    Public Eventi As New List(Of Byte())

    ' counters (kept across resets)
    Public Inserimenti As Integer
    Public Rifiuti As Integer
    Public Totali(15) As Integer, Parziali(15) As Integer
    Public ImportoTotale As Long, ImportoParziale As Long
    Public Letture(12) As Integer

    ' firmware / monitor
    Public InMonitor As Boolean
    Public AppValida As Boolean = True
    Public CrcApp As Integer
    Private NuovaImmagine As New List(Of Byte)

    ' display
    Public Lingue(4) As List(Of Byte())
    Private Pendenti(4) As List(Of Byte())
    Public LinguaCorrente As Integer
    Private Const DISPLAY_SW As Byte = &H11, DISPLAY_FW As Byte = &H7

    ' statistics reset info waiting for FF 51 FF
    Private StatTempo As Byte(), StatChi As Byte()

    ' low power
    Public LowPowerAttivo As Byte = 1

    ' sorter behind the tunnel (FF 0A)
    Public SorterInMonitor As Boolean
    Public SorterCrc As Integer
    Public SorterVersione As String = "SEP1.04"
    Public SorterVersioneMonitor As String = "SMON1.0"
    Private SorterImmagine As New SortedDictionary(Of Integer, Byte)
    Private SorterBaseEstesa As Integer

    Private ReadOnly Rnd As New Random()

    Public Sub New(p As Profilo)
        Me.P = p
        Fabbrica = p.MemoriaIniziale()
        Flash = CType(Fabbrica.Clone(), Byte())
        Ram = CType(Fabbrica.Clone(), Byte())
        ' counters that a used device would have
        Dim tot = {120, 85, 40}, par = {12, 8, 4}
        For k = 0 To 2
            Totali(k) = tot(k) : Parziali(k) = par(k)
            ImportoTotale += tot(k) * Profilo.MoneteIniziali(k, 2)
            ImportoParziale += par(k) * Profilo.MoneteIniziali(k, 2)
        Next
        Inserimenti = 250 : Rifiuti = 5
        CrcApp = Crc16(Text.Encoding.ASCII.GetBytes(p.Scheda & p.Software))
        SorterCrc = Crc16(Text.Encoding.ASCII.GetBytes(SorterVersione))
        If p.HaDisplay Then
            Lingue(0) = Frasi(Profilo.FrasiIngl)
            Lingue(1) = Frasi(Profilo.FrasiItal)
        End If
    End Sub

    Private Shared Function Frasi(t As String()) As List(Of Byte())
        Dim l As New List(Of Byte())
        For Each s In t
            l.Add(Text.Encoding.ASCII.GetBytes(s.PadRight(16)))
        Next
        Return l
    End Function

#Region "frames"
    Private Function Frame(header As Byte, dati As IList(Of Byte)) As Byte()
        Dim n = If(dati Is Nothing, 0, dati.Count)
        Dim f(4 + n) As Byte
        f(0) = 1 : f(1) = n : f(2) = Indirizzo : f(3) = header
        For i = 0 To n - 1 : f(4 + i) = dati(i) : Next
        Dim s As Integer = 0
        For i = 0 To 3 + n : s += f(i) : Next
        f(4 + n) = (256 - (s And 255)) And 255
        Return f
    End Function

    Private Function Ack() As Byte()
        Return Frame(0, Nothing)
    End Function

    Private Function Nack() As Byte()
        Return Frame(5, Nothing)
    End Function

    Private Function Dati(ParamArray b As Byte()) As Byte()
        Return Frame(0, b)
    End Function

    Private Function Testo(s As String) As Byte()
        Return Frame(0, Text.Encoding.ASCII.GetBytes(s))
    End Function

    Private Shared Function LE(v As Long, n As Integer) As Byte()
        Dim r(n - 1) As Byte
        For i = 0 To n - 1 : r(i) = (v >> (8 * i)) And 255 : Next
        Return r
    End Function
#End Region

    ''' <summary>
    ''' Answers one ccTalk frame [dest][n][src][header][data][chk] already checked. Returns the bytes
    ''' to send after the echo (a frame, or a raw byte for the address polls), or Nothing to stay
    ''' silent.
    ''' </summary>
    Public Function Elabora(f As Byte()) As Byte()
        Dim h As Byte = f(3)
        Dim d(f(1) - 1) As Byte
        Array.Copy(f, 4, d, 0, f(1))
        Select Case h
            Case &HFD, &HFC                       ' address poll / address clash: one raw byte
                Return {Indirizzo}
            Case &HFE : Return Ack()              ' simple poll
            Case 1                                ' reset
                Reset()
                Return Ack()
            Case &HF6 : Return Testo("Bratevia")
            Case &HF5 : Return Testo("Coin Acceptor")
            Case &HF4 : Return Testo(P.CodiceProdotto)
            Case &HF3 : Return Dati(1)            ' database version
            Case &HF2 : Return Dati(Ram(P.IndSeriale), Ram(P.IndSeriale + 1), Ram(P.IndSeriale + 2))
            Case &HF1 : Return Testo(P.Software)
            Case &HC0 : Return Testo("STD")       ' build code
            Case 4 : Return Dati(1, 4, 6)         ' comms revision
            Case &HED : Return Dati(Dip(0), Dip(1))
            ' Always answers fault code 0 in this stub. A ccTalk device answers header 232 with
            ' the fault it finds, and gives 0 only when there is none.
            Case &HE8 : Return Dati(0)            ' self test: no fault
            Case &HE6 : Return Dati(Inibizioni(0), Inibizioni(1))
            Case &HE7
                If d.Length < 2 Then Return Nack()
                Inibizioni(0) = d(0) : Inibizioni(1) = d(1)
                Return Ack()
            Case &HE3 : Return Dati(If(MasterAbilitato, 1, 0))
            Case &HE4
                If d.Length < 1 Then Return Nack()
                MasterAbilitato = (d(0) And 1) <> 0
                Return Ack()
            Case &HE5 : Return BufferEventi()
            Case &HE2 : Return Frame(0, LE(Inserimenti, 3))
            Case &HE1 : Return Contatori(d)
            Case &HC2 : Return Frame(0, LE(Rifiuti, 3))
            ' The fraud counter is always 0 in this stub, whereas a ccTalk device answers header
            ' 193 with its own 3-byte count.
            Case &HC1 : Return Frame(0, LE(0, 3))
            Case &HB8
                If d.Length < 1 Then Return Nack()
                Return Testo(CoinId(d(0)))
            Case &HD1
                If d.Length < 1 Then Return Nack()
                Dim s = SlotPerCanale(d(0))
                Return Dati(If(s < 0, 0, SorterSlot(s)))
            Case &HD2
                If d.Length < 2 Then Return Nack()
                Dim s = SlotPerCanale(d(0))
                If s < 0 Or d(1) < 1 Or d(1) > 8 Then Return Nack()
                ' kept in the coin's record, flash included (a ccTalk sorter path is non-volatile)
                Dim a = P.BaseMonete + s * P.LunMoneta + If(P.Arm, 54, 27)
                Ram(a) = d(1) : Flash(a) = d(1)
                SalvaStato()
                Return Ack()
            Case &HC5 : Return Dati((CrcApp >> 8) And 255, CrcApp And 255)
            Case &HFF
                If d.Length = 0 Then Return Nack()
                Return ComandoFabbrica(d)
            Case Else
                Return Nack()
        End Select
    End Function

    Public Sub Reset()
        Sbloccato = False : Sfida = Nothing
        TestMode = False : MasterAbilitato = False
        Inibizioni = {0, 0}
        ContatoreEventi = 0 : Eventi.Clear()
        StatTempo = Nothing : StatChi = Nothing
        Ram = CType(Flash.Clone(), Byte())
        If P.LowPower Then LowPowerAttivo = 1
    End Sub

#Region "coins"
    Public Function SlotProgrammato(s As Integer) As Boolean
        Dim b = P.BaseMonete + s * P.LunMoneta
        For i = 0 To 15
            If Ram(b + i) <> 0 Then Return True
        Next
        Return False
    End Function

    Private Function Campo(s As Integer, offFS As Integer, offArm As Integer) As Byte
        Return Ram(P.BaseMonete + s * P.LunMoneta + If(P.Arm, offArm, offFS))
    End Function

    Public Function CanaleSlot(s As Integer) As Integer
        Return (Campo(s, 26, 52) >> 4) + 1
    End Function

    Public Function SlotAbilitato(s As Integer) As Boolean
        Return (Campo(s, 26, 52) And 1) = 0
    End Function

    Public Function SorterSlot(s As Integer) As Integer
        Return Campo(s, 27, 54)
    End Function

    Public Function ValoreSlot(s As Integer) As Integer
        If P.Arm Then Return Campo(s, 0, 59) * 256 + Campo(s, 0, 58)
        Return Campo(s, 30, 0) * 256 + Campo(s, 31, 0)
    End Function

    Public Function ValutaSlot(s As Integer) As String
        Dim u = Campo(s, 28, 57), d = Campo(s, 29, 56)
        If u = 0 Or d = 0 Or u = 255 Or d = 255 Then Return ""
        Return Chr(u) & Chr(d)
    End Function

    ''' <summary>Range of parameter i of slot s, as stored (raw readings, no calibration offset).</summary>
    Public Sub RangeSlot(s As Integer, i As Integer, ByRef mn As Integer, ByRef mx As Integer)
        Dim b = P.BaseMonete + s * P.LunMoneta
        If P.Arm Then
            mn = Ram(b + i * 4) + Ram(b + i * 4 + 1) * 256
            mx = Ram(b + i * 4 + 2) + Ram(b + i * 4 + 3) * 256
            If mn >= 32768 Then mn -= 65536
            If mx >= 32768 Then mx -= 65536
        Else
            mn = Ram(b + i * 2) : mx = Ram(b + i * 2 + 1)
        End If
    End Sub

    ''' <summary>First programmed slot on channel ch (1..16), or -1.</summary>
    Public Function SlotPerCanale(ch As Integer) As Integer
        For s = 0 To 15
            If SlotProgrammato(s) AndAlso CanaleSlot(s) = ch Then Return s
        Next
        Return -1
    End Function

    ''' <summary>ccTalk coin id of channel ch, built like CoinControl.ComponiCCTalkID.</summary>
    Public Function CoinId(ch As Integer) As String
        Dim s = SlotPerCanale(ch)
        If s < 0 Then Return "......"
        Dim v = ValoreSlot(s), c = ValutaSlot(s)
        If c = "" Or v = 0 Then Return "......"
        Dim t = v.ToString("000")
        Select Case v
            Case Is < 1000 : Return c & t & "A"
            Case 1000 To 9999 : Return c & t(0) & "K" & t(1) & "A"
            Case 10000 To 99999 : Return c & t.Substring(0, 2) & "KA"
            Case Else : Return "......"
        End Select
    End Function

    Private Sub AggiungiEvento(a As Integer, b As Integer)
        ContatoreEventi = If(ContatoreEventi >= 255, 1, ContatoreEventi + 1)
        Eventi.Insert(0, New Byte() {a, b})
        If Eventi.Count > 5 Then Eventi.RemoveAt(5)
    End Sub

    Private Function BufferEventi() As Byte()
        Dim r As New List(Of Byte) From {ContatoreEventi}
        For i = 0 To 4
            If i < Eventi.Count Then r.AddRange(Eventi(i)) Else r.AddRange({0, 0})
        Next
        Return Frame(0, r)
    End Function

    ''' <summary>A coin of channel ch goes through the coin entry (stdin "coin N").</summary>
    Public Function InserisciMoneta(ch As Integer) As String
        Inserimenti = (Inserimenti + 1) And &HFFFFFF
        Dim s = SlotPerCanale(ch)
        For i = 0 To 12
            Dim c As Integer, w As Integer
            If s >= 0 Then
                Dim mn, mx As Integer
                RangeSlot(s, i, mn, mx)
                c = (mn + mx) \ 2 : w = Math.Max(0, (mx - mn) \ 4)
            Else
                ' a coin no slot knows: readings of its own, fixed per channel
                c = If(P.Arm, 200 + 60 * ch + 30 * i, 30 + 8 * ch + 7 * i) : w = If(P.Arm, 5, 2)
            End If
            Dim v = c + Rnd.Next(-w, w + 1)
            If Not P.Arm Then v = Math.Max(0, Math.Min(255, v))
            Letture(i) = v
        Next
        If TestMode Then Return "measured (test mode), insertions=" & Inserimenti
        If s >= 0 AndAlso CoinId(ch) <> "......" Then
            Dim bit = ch - 1
            Dim abil = (Inibizioni(bit \ 8) And (1 << (bit Mod 8))) <> 0
            If SlotAbilitato(s) AndAlso MasterAbilitato AndAlso abil Then
                AggiungiEvento(ch, SorterSlot(s))
                Totali(ch - 1) += 1 : Parziali(ch - 1) += 1
                ImportoTotale += ValoreSlot(s) : ImportoParziale += ValoreSlot(s)
                Return "accepted " & CoinId(ch) & " path " & SorterSlot(s) & ", event " & ContatoreEventi
            End If
            AggiungiEvento(0, 2)
            Rifiuti += 1
            Return "inhibited, event " & ContatoreEventi
        End If
        AggiungiEvento(0, 1)
        Rifiuti += 1
        Return "rejected (no coin on channel " & ch & "), event " & ContatoreEventi
    End Function

    Public Function Errore(codice As Integer) As String
        AggiungiEvento(0, codice And 255)
        Return "error event " & codice & ", event " & ContatoreEventi
    End Function

    Private Function Contatori(d As Byte()) As Byte()
        If d.Length < 1 Then Return Nack()
        Dim parziale = d.Length >= 2 AndAlso d(1) = 1
        Select Case d(0)
            Case &H80 : Return Frame(0, LE(If(parziale, ImportoParziale, ImportoTotale), 4))
            Case &H8F
                If d.Length < 4 Then Return Nack()
                For i = 0 To 2
                    If d(1 + i) <> Ram(P.IndSeriale + i) Then Return Nack()
                Next
                Array.Clear(Parziali, 0, 16) : ImportoParziale = 0
                Return Ack()
            Case 0 To 15 : Return Frame(0, LE(If(parziale, Parziali(d(0)), Totali(d(0))), 3))
            Case Else : Return Nack()
        End Select
    End Function
#End Region

#Region "factory commands (header 255)"
    Private Function ComandoFabbrica(d As Byte()) As Byte()
        Dim sub1 As Byte = d(0)
        ' without the unlock only these answer
        Select Case sub1
            Case 0, 1, 8, 3, &HD0, &HC
            Case Else
                If Not Sbloccato Then Return Nack()
        End Select
        Select Case sub1
            Case 0                                           ' challenge
                Sfida = New Byte(5) {}
                Rnd.NextBytes(Sfida)
                Return Frame(0, Sfida)
            Case 1                                           ' key
                If d.Length <> 7 Then Return Nack()
                Dim k(5) As Byte
                Array.Copy(d, 1, k, 0, 6)
                If Sfida IsNot Nothing AndAlso Uguali(k, Chiave(Sfida, Password)) Then
                    Sbloccato = True : Return Ack()
                End If
                If AccettaPasswordFissa AndAlso Uguali(k, PasswordFissa) Then
                    Sbloccato = True : Return Ack()
                End If
                Return Nack()
            Case 2 : Return LeggiMemoria(d)
            Case 3 : Return ScriviMemoria(d)
            Case 5                                           ' readings of the last coin
                Dim r As New List(Of Byte)
                For i = 0 To 12
                    If P.Arm Then r.AddRange(LE(If(Letture(i) < 0, Letture(i) + 65536, Letture(i)), 2)) Else r.Add(Letture(i))
                Next
                Return Frame(0, r)
            Case 6                                           ' to the monitor (firmware upgrade)
                InMonitor = True
                Return Ack()
            Case 8 : Return Testo(P.Scheda)
            Case &HA : Return Tunnel(d)
            Case &HC : Return Dati(2)                        ' machine state: waiting for coins
            Case &H14                                        ' test mode
                TestMode = d.Length < 2 OrElse d(1) <> 0
                Return Ack()
            Case &H1B                                        ' programmed channels mask
                Dim m As Integer = 0
                For c = 1 To 16
                    If SlotPerCanale(c) >= 0 Then m = m Or (1 << (c - 1))
                Next
                Return Dati(m And 255, m >> 8)
            Case &H20, &H25 : Return Ack()                   ' baud rate / checksum protocol
            Case &H33
                If Not P.LowPower OrElse d.Length < 2 OrElse d(1) <> &H80 Then Return Nack()
                LowPowerAttivo = 0
                Return Dati(LowPowerAttivo)
            Case &H50, &H51 : Return Statistiche(d)
            Case &HD0 : Return ComandoDisplay(d)
            Case Else : Return Nack()
        End Select
    End Function

    Private Shared Function Uguali(a As Byte(), b As Byte()) As Boolean
        If a.Length <> b.Length Then Return False
        For i = 0 To a.Length - 1
            If a(i) <> b(i) Then Return False
        Next
        Return True
    End Function

    Private Shared Function Swap(b As Integer) As Integer
        Return ((b << 4) And &HF0) Or ((b >> 4) And &HF)
    End Function

    ''' <summary>
    ''' The key the host sends for challenge r and password p (CMyCCTalk.calcolaCKEY*: bytes taken
    ''' from r in the order 3, 4, 0, 5, 2, 1).
    ''' </summary>
    Public Shared Function Chiave(r As Byte(), p As Byte()) As Byte()
        Dim k(5) As Byte
        k(0) = Swap(r(3)) Xor p(3)
        k(1) = Swap(Swap(r(4)) Xor p(4))
        k(2) = Swap((255 - r(0)) Xor p(0))
        k(3) = Swap(r(5) Xor p(5))
        k(4) = 255 - (Swap(r(2)) Xor p(2))
        k(5) = 255 - (r(1) Xor p(1))
        Return k
    End Function

    Private Function LeggiMemoria(d As Byte()) As Byte()
        If d.Length < 4 Then Return Nack()
        ' ARM boards receive the read address byte-swapped (CCTalk_Old.FF02_LeggiParametri)
        Dim a As Integer = If(P.Arm, d(1) + d(2) * 256, d(1) * 256 + d(2))
        Dim n As Integer = d(3)
        If n < 1 Or n > 64 Or a + n > Ram.Length Then Return Nack()
        Dim forzata = d.Length >= 5 AndAlso d(4) = 1
        If forzata AndAlso Ram(P.IndArea) = 1 Then
            ' forced reload with Area 1 selected: the parameters come back from the factory copy
            Ram = CType(Fabbrica.Clone(), Byte())
            Ram(P.IndArea) = 1
        End If
        Dim r(n - 1) As Byte
        Array.Copy(Ram, a, r, 0, n)
        Return Frame(0, r)
    End Function

    Private Function ScriviMemoria(d As Byte()) As Byte()
        If d.Length = 1 Then                                 ' FF 03 alone: commit to flash
            Flash = CType(Ram.Clone(), Byte())
            SalvaStato()
            Return Ack()
        End If
        If Not Sbloccato Or d.Length < 4 Then Return Nack()
        Dim a As Integer = d(1) * 256 + d(2)
        If a = &H835C AndAlso d.Length = 7 Then               ' "transfer RAM to flash" form
            Flash = CType(Ram.Clone(), Byte())
            SalvaStato()
            Return Ack()
        End If
        If a + d.Length - 3 > Ram.Length Then Return Nack()
        Array.Copy(d, 3, Ram, a, d.Length - 3)
        Return Ack()
    End Function

    Private Function Statistiche(d As Byte()) As Byte()
        If Not P.Arm Then Return Nack()
        If d(0) = &H50 Then
            If d.Length < 2 OrElse d(1) <> 1 Then Return Nack()
            Dim r(19) As Byte
            Array.Copy(Ram, 2996, r, 0, 20)
            Return Frame(0, r)
        End If
        If d.Length < 2 Then Return Nack()
        Select Case d(1)
            Case 1
                If d.Length <> 6 Then Return Nack()
                StatTempo = d.Skip(2).ToArray()
            Case 2
                If d.Length <> 18 Then Return Nack()
                StatChi = d.Skip(2).ToArray()
            Case &HFF
                If StatTempo IsNot Nothing Then Array.Copy(StatTempo, 0, Ram, 2996, 4) : Array.Copy(StatTempo, 0, Flash, 2996, 4)
                If StatChi IsNot Nothing Then Array.Copy(StatChi, 0, Ram, 3000, 16) : Array.Copy(StatChi, 0, Flash, 3000, 16)
                StatTempo = Nothing : StatChi = Nothing
                SalvaStato()
            Case Else
                Return Nack()
        End Select
        Return Ack()
    End Function
#End Region

#Region "display"
    Private Function ComandoDisplay(d As Byte()) As Byte()
        If Not P.HaDisplay Then Return Nothing              ' no display: silent
        If d.Length < 2 Then Return Nack()
        Dim n = Lingue(0).Count
        Select Case d(1)
            Case &HD0
                Dim mask As Integer = 0
                For l = 1 To 4
                    If Lingue(l) IsNot Nothing Then mask = mask Or (1 << (l - 1))
                Next
                Return Dati(n, LinguaCorrente, DISPLAY_SW, DISPLAY_FW, mask)
            Case 1
                If d.Length < 4 OrElse d(2) > 4 OrElse Lingue(d(2)) Is Nothing OrElse d(3) >= n Then Return Nack()
                Return Frame(0, Lingue(d(2))(d(3)))
            Case 2
                If d.Length < 3 OrElse d(2) > 4 OrElse Lingue(d(2)) Is Nothing Then Return Nack()
                LinguaCorrente = d(2)
                Return Ack()
            Case 3
                If d.Length < 5 OrElse d(2) < 1 OrElse d(2) > 4 OrElse d(3) >= n Then Return Nack()
                If Pendenti(d(2)) Is Nothing Then Pendenti(d(2)) = New List(Of Byte())(Lingue(0))
                Dim t(15) As Byte
                For i = 0 To 15
                    t(i) = If(4 + i < d.Length, d(4 + i), &H20)
                Next
                Pendenti(d(2))(d(3)) = t
                Return Ack()
            Case 4
                If d.Length < 3 OrElse d(2) < 1 OrElse d(2) > 4 OrElse Pendenti(d(2)) Is Nothing Then Return Nack()
                Lingue(d(2)) = Pendenti(d(2)) : Pendenti(d(2)) = Nothing
                Return Ack()
            Case &HEF
                For l = 1 To 4 : Lingue(l) = Nothing : Pendenti(l) = Nothing : Next
                LinguaCorrente = 0
                Return Ack()
            Case &HDE : Return Ack()                         ' display test
            Case Else : Return Nack()
        End Select
    End Function
#End Region

#Region "sorter tunnel"
    Private Function Tunnel(d As Byte()) As Byte()
        If Not ConSorter Then Return Dati(0)                 ' no sorter behind the tunnel
        If d.Length < 2 Then Return Dati(&HF)
        Dim t = d.Skip(1).ToArray()
        Select Case t(0)
            Case &HD0
                If t.Length < 5 OrElse t(1) <> 3 Then Return Dati(&HF)
                Dim a = t(2) * 256 + t(3), n = t(4)
                Dim r As New List(Of Byte) From {&H80}
                If a = 0 Then
                    Select Case n
                        Case 0                               ' sorter present
                        Case 1 : r.AddRange(Text.Encoding.ASCII.GetBytes(SorterVersioneMonitor))
                        Case 2 : r.Add(SorterCrc And 255) : r.Add(SorterCrc >> 8)
                        Case 3 : r.AddRange(Text.Encoding.ASCII.GetBytes(SorterVersione))
                        Case Else : Return Dati(&HF)
                    End Select
                Else
                    For i = 0 To n - 1
                        Dim b As Byte = 0
                        SorterImmagine.TryGetValue(a + i, b)
                        r.Add(b)
                    Next
                End If
                Return Frame(0, r)
            Case &HC0 : Return Dati(&H80, 0, 0)              ' state: idle
            Case &HE0                                        ' sorter to its monitor
                SorterInMonitor = True : SorterImmagine.Clear() : SorterBaseEstesa = 0
                Return Dati(&H80)
            Case &HE1                                        ' one Intel HEX record
                If Not SorterInMonitor OrElse t.Length < 7 Then Return Dati(&HF)
                Dim rec = t.Skip(2).ToArray()
                If t(1) <> rec.Length OrElse rec(0) + 5 <> rec.Length Then Return Dati(&HF)
                Dim s As Integer = 0
                For Each b In rec : s += b : Next
                If (s And 255) <> 0 Then Return Dati(&HF)
                Dim ind = rec(1) * 256 + rec(2)
                Select Case rec(3)
                    Case 0
                        For i = 0 To rec(0) - 1 : SorterImmagine(SorterBaseEstesa + ind + i) = rec(4 + i) : Next
                    Case 2 : SorterBaseEstesa = (rec(4) * 256 + rec(5)) * 16
                    Case 4 : SorterBaseEstesa = (rec(4) * 256 + rec(5)) * 65536
                End Select
                Return Dati(&H80)
            Case &HEA                                        ' sorter restart
                If SorterInMonitor AndAlso SorterImmagine.Count > 0 Then
                    SorterCrc = Crc16(SorterImmagine.Values.ToArray())
                End If
                SorterInMonitor = False
                Return Dati(&H80)
            Case Else
                Return Dati(&HF)
        End Select
    End Function
#End Region

#Region "monitor (bootloader)"
    ''' <summary>One firmware line: type ('S' + digit) and the bytes after it (count first).</summary>
    Public Function RigaFirmware(t1 As Integer, t2 As Integer, corpo As List(Of Byte)) As Byte
        If t1 <> Asc("S") Or t2 < Asc("0") Or t2 > Asc("9") Or corpo.Count < 2 Then Return Asc("5")
        If corpo(0) <> corpo.Count - 1 Then Return Asc("5")
        Dim s As Integer = 0
        For Each b In corpo : s += b : Next
        If (s And 255) <> 255 Then Return Asc("3")
        Dim tipo = t2 - Asc("0")
        Select Case tipo
            Case 0                                           ' header: the product the file is for, else '1' (no match)
                Dim prodotto = Text.Encoding.ASCII.GetString(corpo.ToArray(), 3, corpo.Count - 4)
                If prodotto <> P.CodiceProdotto Then Return Asc("1")
                NuovaImmagine.Clear() : AppValida = False
            Case 1, 2, 3
                If AppValida Then NuovaImmagine.Clear() : AppValida = False
                Dim lunInd = tipo + 1
                For i = 1 + lunInd To corpo.Count - 2 : NuovaImmagine.Add(corpo(i)) : Next
            Case 7, 8, 9
                If Not AppValida Then
                    CrcApp = Crc16(NuovaImmagine.ToArray())
                    AppValida = True
                End If
        End Select
        Return Asc("0")
    End Function

    ''' <summary>'X': back to the application, if there is a whole one.</summary>
    Public Sub EsciDalMonitor()
        If AppValida Then
            InMonitor = False
            Reset()
        End If
    End Sub
#End Region

    Public Shared Function Crc16(b As Byte()) As Integer
        Dim crc As Integer = 0
        For Each x In b
            crc = crc Xor (CInt(x) << 8)
            For k = 0 To 7
                crc = If((crc And &H8000) <> 0, ((crc << 1) Xor &H1021), crc << 1) And &HFFFF
            Next
        Next
        Return crc
    End Function

#Region "state file"
    ''' <summary>Writes flash memory and counters to FileStato (if given).</summary>
    Public Sub SalvaStato()
        If String.IsNullOrEmpty(FileStato) Then Return
        Try
            Dim sb As New Text.StringBuilder
            sb.AppendLine("profile=" & P.Nome)
            sb.AppendLine("counters=" & Inserimenti & "," & Rifiuti & "," & ImportoTotale & "," & ImportoParziale & "," &
                          String.Join(" ", Totali) & "," & String.Join(" ", Parziali))
            For a = 0 To Flash.Length - 1 Step 32
                sb.AppendLine(a.ToString("X4") & "=" & BitConverter.ToString(Flash, a, 32).Replace("-", ""))
            Next
            IO.File.WriteAllText(FileStato, sb.ToString())
        Catch ex As Exception
            Console.Error.WriteLine("state file: " & ex.Message)
        End Try
    End Sub

    Public Sub CaricaStato()
        If String.IsNullOrEmpty(FileStato) OrElse Not IO.File.Exists(FileStato) Then Return
        For Each riga In IO.File.ReadAllLines(FileStato)
            Dim kv = riga.Split("="c)
            If kv.Length <> 2 Then Continue For
            If kv(0) = "profile" Then
                If kv(1) <> P.Nome Then Console.Error.WriteLine("state file is for profile " & kv(1) & ": ignored") : Return
            ElseIf kv(0) = "counters" Then
                Dim c = kv(1).Split(","c)
                Inserimenti = c(0) : Rifiuti = c(1) : ImportoTotale = c(2) : ImportoParziale = c(3)
                Totali = c(4).Split(" "c).Select(Function(x) CInt(x)).ToArray()
                Parziali = c(5).Split(" "c).Select(Function(x) CInt(x)).ToArray()
            Else
                Dim a = Convert.ToInt32(kv(0), 16)
                For i = 0 To kv(1).Length \ 2 - 1
                    If a + i < Flash.Length Then Flash(a + i) = Convert.ToByte(kv(1).Substring(i * 2, 2), 16)
                Next
            End If
        Next
        Ram = CType(Flash.Clone(), Byte())
    End Sub
#End Region

    Public Function Riassunto() As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine($"profile {P.Nome} board {P.Scheda} sw '{P.Software}' address {Indirizzo} serial {Ram(P.IndSeriale) + Ram(P.IndSeriale + 1) * 256 + Ram(P.IndSeriale + 2) * 65536}")
        sb.AppendLine($"unlocked {Sbloccato} test {TestMode} master {MasterAbilitato} inhibit {Inibizioni(0):X2}{Inibizioni(1):X2} monitor {InMonitor} app-valid {AppValida} crc {CrcApp:X4}")
        sb.AppendLine($"events {ContatoreEventi}: " & String.Join(" ", Eventi.Select(Function(e) e(0) & "/" & e(1))))
        sb.AppendLine($"insertions {Inserimenti} rejects {Rifiuti} amount {ImportoTotale}/{ImportoParziale} totals {String.Join(",", Totali)} partials {String.Join(",", Parziali)}")
        For c = 1 To 16
            Dim s = SlotPerCanale(c)
            If s >= 0 Then sb.AppendLine($"channel {c}: slot {Chr(65 + s)} id {CoinId(c)} enabled {SlotAbilitato(s)} path {SorterSlot(s)}")
        Next
        If P.HaDisplay Then sb.AppendLine($"display language {LinguaCorrente}, present: " & String.Join(",", Enumerable.Range(0, 5).Where(Function(l) Lingue(l) IsNot Nothing)))
        sb.Append($"sorter {If(ConSorter, "present", "absent")} monitor {SorterInMonitor} crc {SorterCrc:X4}")
        Return sb.ToString()
    End Function
End Class
