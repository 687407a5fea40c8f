' Stand-in for the real ccTalk coin acceptor (gettoniera): board profiles and the initial
' content of the parameter memory. Test aid only, not the device's firmware.
'
' Layouts follow the program's own readers (AreaParam.vb, Moneta.vb, PulseIO.vb and the
' MemoriaFreeScale / MemoriaARM enums).

Public Class Profilo
    Public Nome As String
    Public Scheda As String           ' FF 08 text, selects product/type/ARM in Gettoniera.IdentificaScheda
    Public CodiceProdotto As String   ' F4
    Public Software As String         ' F1
    Public Arm As Boolean
    Public HaDisplay As Boolean
    Public LowPower As Boolean
    Public Seriale As Integer
    Public DimMemoria As Integer

    ' Addresses of the layout
    Public BaseMonete As Integer
    Public LunMoneta As Integer
    Public IndSeriale As Integer
    Public IndOutMask As Integer
    Public IndArea As Integer
    Public IndIO As Integer
    Public IndAbilOffset As Integer
    Public IndOffset As Integer
    Public IndMaster As Integer

    Public Shared Function Crea(nome As String) As Profilo
        Dim p As New Profilo With {.Nome = nome.ToLowerInvariant}
        Select Case p.Nome
            Case "fs", "al66"
                p.Nome = "fs" : p.Scheda = "CSPCM661V" : p.CodiceProdotto = "AL66"
                p.Software = "u1.2 p2.0.8" : p.Seriale = 123456
            Case "it", "italy"
                p.Nome = "it" : p.Scheda = "AL66-V_03" : p.CodiceProdotto = "AL66"
                p.Software = "u1.0 I1.0.3" : p.Seriale = 135790
            Case "arm", "al66fg"
                p.Nome = "arm" : p.Scheda = "CSPCMFGV6" : p.CodiceProdotto = "AL66FG"
                p.Software = "u1.7 A2.0.3" : p.Seriale = 654321 : p.Arm = True : p.HaDisplay = True
            Case "lp", "al66lp"
                p.Nome = "lp" : p.Scheda = "CSPCMLPV6" : p.CodiceProdotto = "AL66LP"
                p.Software = "u1.6 A1.2.0" : p.Seriale = 246810 : p.Arm = True : p.LowPower = True
            Case "55", "al55"
                p.Nome = "55" : p.Scheda = "CSPCM55V6" : p.CodiceProdotto = "AL55"
                p.Software = "u1.8 A4.2.0" : p.Seriale = 555123 : p.Arm = True
            Case Else
                Return Nothing
        End Select
        If p.Arm Then
            p.DimMemoria = 4096 : p.BaseMonete = &H500 : p.LunMoneta = 64 : p.IndSeriale = &H900
            p.IndOutMask = &H90C : p.IndArea = &HB02 : p.IndIO = &HB06
            p.IndAbilOffset = &HCDE : p.IndOffset = &HCE0 : p.IndMaster = &HCFA
        Else
            p.DimMemoria = 1024 : p.BaseMonete = &H100 : p.LunMoneta = 32 : p.IndSeriale = &H300
            p.IndOutMask = &H312 : p.IndArea = &H385 : p.IndIO = &H389
            p.IndAbilOffset = &H3ED : p.IndOffset = &H3EE : p.IndMaster = &H3FB
        End If
        Return p
    End Function

    ' Coins programmed at start: channel, currency, value (hundredths), sorter path.
    Public Shared ReadOnly MoneteIniziali As Object(,) = {
        {1, "EU", 50, 1},
        {2, "EU", 100, 2},
        {3, "EU", 200, 3}}

    ' IO records (OUT1..OUT7, IN1) as the program reads them: ActivateType, OutputType, Mask1,
    ' Mask2, ActivateValue, TimeOn (ms), TimeOff (ms).
    Public Shared ReadOnly IOIniziali As Integer(,) = {
        {2, &H81, &H7, 0, 50, 100, 100},     ' OUT1 coin pulses, channels 1-3, inverted polarity
        {1, 0, 0, 2, 0, 50, 0},              ' OUT2 sorter, path 2
        {255, 255, 0, 0, 0, 0, 0},           ' OUT3 not used
        {255, 255, 0, 0, 0, 0, 0},           ' OUT4 not used
        {255, 255, 0, 0, 0, 0, 0},           ' OUT5 not used
        {255, 255, 0, 0, 0, 0, 0},           ' OUT6 not used
        {255, 255, 0, 0, 0, 0, 0},           ' OUT7 IN2 not used
        {255, 255, 0, 0, 0, 0, 0}}           ' IN1 not used

    Public Shared ReadOnly OffsetFS As Integer() = {2, -1, 0, 1, -2, 0, 1, 0, -1, 0, 2, 0, -1}
    Public Shared ReadOnly OffsetArm As Integer() = {5, -3, 0, 2, -4, 0, 3, 0, -2, 0, 4, 0, -1}

    ' Centre of parameter i of the k-th initial coin (raw, as stored: the program adds the
    ' calibration offsets after reading).
    Public Function Centro(k As Integer, i As Integer) As Integer
        If Not Arm Then Return 60 + 25 * k + 9 * i
        If i = 12 Then Return -(100 + 50 * k)
        Return 300 + 150 * k + 40 * i
    End Function

    Public Function Ampiezza() As Integer
        Return If(Arm, 25, 6)
    End Function

    Public Function MemoriaIniziale() As Byte()
        Dim m(DimMemoria - 1) As Byte
        ' coins
        For k As Integer = 0 To MoneteIniziali.GetLength(0) - 1
            Dim b = BaseMonete + k * LunMoneta
            Dim canale As Integer = MoneteIniziali(k, 0)
            Dim valuta As String = MoneteIniziali(k, 1)
            Dim valore As Integer = MoneteIniziali(k, 2)
            For i As Integer = 0 To 12
                Dim mn = Centro(k, i) - Ampiezza(), mx = Centro(k, i) + Ampiezza()
                If Arm Then
                    Scrivi16(m, b + i * 4, mn) : Scrivi16(m, b + i * 4 + 2, mx)
                Else
                    m(b + i * 2) = mn : m(b + i * 2 + 1) = mx
                End If
            Next
            Dim stato = ((canale - 1) << 4) Or 8       ' enabled (bit 0 clear), not excluded
            If Arm Then
                m(b + 52) = stato : m(b + 54) = MoneteIniziali(k, 3)
                m(b + 57) = Asc(valuta(0)) : m(b + 56) = Asc(valuta(1))
                m(b + 58) = valore And 255 : m(b + 59) = valore >> 8
            Else
                m(b + 26) = stato : m(b + 27) = MoneteIniziali(k, 3)
                m(b + 28) = Asc(valuta(0)) : m(b + 29) = Asc(valuta(1))
                m(b + 30) = valore >> 8 : m(b + 31) = valore And 255
            End If
        Next
        ' serial number, 3 bytes LSB first (read by F2)
        m(IndSeriale) = Seriale And 255 : m(IndSeriale + 1) = (Seriale >> 8) And 255 : m(IndSeriale + 2) = (Seriale >> 16) And 255
        ' IO records
        For o As Integer = 0 To 7
            Dim r = IndIO + o * 8
            m(r) = IOIniziali(o, 0) : m(r + 1) = IOIniziali(o, 1)
            Dim av = IOIniziali(o, 4)
            If Arm Then
                m(r + 2) = IOIniziali(o, 3) : m(r + 3) = IOIniziali(o, 2) : m(r + 4) = av And 255 : m(r + 5) = av >> 8
            Else
                m(r + 2) = IOIniziali(o, 2) : m(r + 3) = IOIniziali(o, 3) : m(r + 4) = av >> 8 : m(r + 5) = av And 255
            End If
            m(r + 6) = IOIniziali(o, 5) \ 5 : m(r + 7) = IOIniziali(o, 6) \ 5
        Next
        ' Area 0, algorithm 1, accumulator 0
        m(IndArea) = 0 : m(IndArea + 1) = 1
        If Arm Then
            For a = &H924 To &H93D Step 2 : Scrivi16(m, a, 20) : Next      ' tolerances
            For a = &H93E To &HADD : m(a) = 10 : Next                    ' per-channel tolerances hi/lo
            m(2886) = If(Nome = "55", 1, 0)      ' SelPulse: the AL55 starts in pulse mode, the others in ccTalk
            m(2887) = 0      ' outputs on warning
            m(2888) = 1      ' error events
            m(2889) = 1      ' display: type 1
            m(2890) = 2      ' display data: VALUE
            m(2891) = &H12   ' multiplier 1, 2 decimals
            m(2898) = 50     ' interbyte timeout
            m(2928) = 2      ' ccTalk address
            ' statistics reset info: timestamp (FAT time, 2024-01-15 08:30) and who
            Dim fat As UInteger = ((2024 - 1980) << 25) Or (1 << 21) Or (15 << 16) Or (8 << 11) Or (30 << 5)
            For x = 0 To 3 : m(2996 + x) = (fat >> (8 * x)) And 255 : Next
            ScriviTesto(m, 3000, "FACTORY", 16)
            ScriviTesto(m, 3016, "BAR STAZIONE", 16)
            m(3032) = 30     ' low power timeout (s)
            m(IndAbilOffset) = 1
            For i = 0 To 12 : Scrivi16(m, IndOffset + i * 2, OffsetArm(i)) : Next
            Scrivi16(m, IndMaster, 2) : Scrivi16(m, IndMaster + 2, &H234)
        Else
            For a = &H32A To &H336 : m(a) = 4 : Next                     ' tolerances
            For a = &H337 To &H384 : m(a) = 2 : Next                     ' per-channel tolerances hi/lo
            m(&H3C9) = 0     ' SelPulse: ccTalk
            m(&H3CA) = 0     ' outputs on warning
            m(&H3CB) = 1     ' error events
            m(&H3CC) = 0     ' accumulation not disabled
            m(&H3EC) = 0     ' pulse time fix
            m(IndAbilOffset) = 1
            For i = 0 To 12 : m(IndOffset + i) = OffsetFS(i) And 255 : Next
            m(IndMaster) = 3 : m(IndMaster + 1) = &H1 : m(IndMaster + 2) = &H23
        End If
        Return m
    End Function

    Private Shared Sub Scrivi16(m As Byte(), a As Integer, v As Integer)
        If v < 0 Then v += 65536
        m(a) = v And 255 : m(a + 1) = (v >> 8) And 255
    End Sub

    Private Shared Sub ScriviTesto(m As Byte(), a As Integer, t As String, lun As Integer)
        t = t.PadRight(lun)
        For i = 0 To lun - 1 : m(a + i) = Asc(t(i)) : Next
    End Sub

    ' Display phrases (language 0 is built in; language 1 is loaded at start).
    Public Shared ReadOnly FrasiIngl As String() = {"INSERT COIN", "CREDIT", "OUT OF ORDER", "THANK YOU", "TIME", "VALUE", "ERROR", "PLEASE WAIT"}
    Public Shared ReadOnly FrasiItal As String() = {"INSERIRE MONETA", "CREDITO", "FUORI SERVIZIO", "GRAZIE", "TEMPO", "VALORE", "ERRORE", "ATTENDERE"}
End Class
