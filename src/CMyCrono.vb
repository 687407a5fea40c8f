''' <summary>
''' Stopwatch that can also be armed as a countdown; one instance holds one measurement and one
''' timeout at a time.
''' </summary>
Public Class CMyCrono
    Dim dtmStart As Date
    Dim dtmStop As Date
    Dim save_timeout_msec As Long
    Dim flag_partito As Boolean
    Dim flag_fermato As Boolean
    Public Sub Parti()
        dtmStart = DateTime.Now
        ' Until Fine is called the watch is running, so LeggiTempo measures up to now.
        dtmStop = dtmStart
        flag_fermato = False
        flag_partito = True
    End Sub

    Public Sub Fine()
        dtmStop = DateTime.Now
        flag_fermato = True
    End Sub

    Public Sub SetTimeoutSec(ByVal secondi As Long)
        On Error Resume Next

        ' Seconds become milliseconds, e.g. 3 gives 3000.
        Timeout(secondi * 1000&)
    End Sub
    Public Sub SetTimeoutMs(ByVal millisecondi As Long)
        On Error Resume Next

        Timeout(millisecondi)
    End Sub

    ''' <summary>
    ''' inizializza il timeout se passato il valore nel parametro
    ''' diversamente ritorna il numero di millisecondi che ancora durerà il timeout
    ''' se raggingo 0 significa che il timeout è scaduto
    ''' </summary>
    ''' <param name="msec"></param>
    ''' <returns></returns>
    Public Function Timeout(Optional ByVal msec As Long = -1) As Long
        On Error Resume Next

        ' The default -1 only queries the timeout; zero or more re-arms it and restarts the clock.
        If msec > -1 Then
            save_timeout_msec = msec
            Parti()
        End If
        If save_timeout_msec <= 0 Then
            Return 0
        End If
        ' Remaining = armed value minus elapsed, e.g. armed at 5000 and 1200 ms gone gives 3800.
        Dim rim As Long = save_timeout_msec - LeggiTempoMillisec()
        If rim <= 0 Then
            ' Once reached, the armed value is cleared so later calls keep returning 0 until
            ' re-armed.
            save_timeout_msec = 0
            rim = 0
        End If
        Return rim
    End Function

    Public Function TimeoutExpired() As Boolean
        Return IIf(Timeout() <= 0, True, False)
    End Function

    Public Function LeggiTempo() As TimeSpan
        LeggiTempo = New TimeSpan()
        On Error Resume Next

        Dim dtm_end As Date
        If flag_fermato Then
            dtm_end = dtmStop
        Else
            dtm_end = DateTime.Now
        End If
        LeggiTempo = dtm_end.Subtract(dtmStart)
    End Function

    Public Function LeggiTempoMillisec() As Long
        Dim rnt As Long
        Try
            rnt = LeggiTempo().Ticks / TimeSpan.TicksPerMillisecond
        Catch ex As Exception
            rnt = 0
        End Try
        ' Before the first Parti the elapsed time is always 0.
        If Not flag_partito Then
            rnt = 0
        End If
        Return rnt
    End Function

End Class
