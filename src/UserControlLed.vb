' Draws a four-segment indicator from four check boxes whose back colours are repainted from a
' timer. SetLed, Avvia and Lampeggia only store the requested state. GestisciLed, called on each
' TimerLed tick, repaints only when crn reports that its timeout has expired, then rearms crn with
' 500. A cyclic index from 1 to 4 chooses the lit segment in ROTATE and the on/off phase in
' PULSE_ALL.
Imports System.Threading

Public Class UserControlLed

    Public Enum LED_STATUS

        OFF
        PULSE_ALL
        ROTATE
        ON_GREEN
        ON_RED
        ON_YELLOW

    End Enum

    ''' <summary>
    ''' Starts as OFF, which reaches Case Else and hides the control.
    ''' </summary>
    Private stato_led As LED_STATUS

    Public Sub SetLed(ByVal stato_desiderato As LED_STATUS)
        On Error Resume Next
        stato_led = stato_desiderato
    End Sub

    ''' <summary>
    ''' Starts the running light shown while the device is polled.
    ''' </summary>
    Public Sub Avvia()
        SetLed(LED_STATUS.ROTATE)
    End Sub

    ''' <summary>
    ''' Shows an event: yellow for one redraw step, then the running light again.
    ''' </summary>
    Public Sub Lampeggia()
        SetLed(LED_STATUS.ON_YELLOW)
        lampeggio = True
    End Sub

    Private lampeggio As Boolean

    ' Gestisce l'aspetto del Led in base agli stati richiesti.
    Private Sub GestisciLed()
        On Error Resume Next

        Static crn As New CMyCrono
        ' Being Static, the index and crn keep their values from one call to the next.
        Static indice_ciclico As Integer = 1

        If crn.TimeoutExpired Then

            CheckBox1.BackColor = Color.White
            CheckBox2.BackColor = Color.White
            CheckBox3.BackColor = Color.White
            CheckBox4.BackColor = Color.White

            Me.Visible = True

            Select Case stato_led

                ' In a single-line If, all four assignments after Then depend on the test. Odd
                ' indices 1 and 3 paint yellow and even ones leave white, so the segments blink.
                Case LED_STATUS.PULSE_ALL : If indice_ciclico Mod 2 Then CheckBox1.BackColor = Color.Yellow : CheckBox2.BackColor = Color.Yellow : CheckBox3.BackColor = Color.Yellow : CheckBox4.BackColor = Color.Yellow

                Case LED_STATUS.ROTATE : Select Case indice_ciclico
                                             Case 1 : CheckBox1.BackColor = Color.SteelBlue
                                             Case 2 : CheckBox2.BackColor = Color.SteelBlue
                                             Case 3 : CheckBox3.BackColor = Color.SteelBlue
                                             Case 4 : CheckBox4.BackColor = Color.SteelBlue
                                         End Select

                Case LED_STATUS.ON_GREEN : CheckBox1.BackColor = Color.Green : CheckBox2.BackColor = Color.Green : CheckBox3.BackColor = Color.Green : CheckBox4.BackColor = Color.Green
                Case LED_STATUS.ON_RED : CheckBox1.BackColor = Color.Red : CheckBox2.BackColor = Color.Red : CheckBox3.BackColor = Color.Red : CheckBox4.BackColor = Color.Red
                Case LED_STATUS.ON_YELLOW : CheckBox1.BackColor = Color.Yellow : CheckBox2.BackColor = Color.Yellow : CheckBox3.BackColor = Color.Yellow : CheckBox4.BackColor = Color.Yellow

                Case Else
                    Me.Visible = False

            End Select

            ' Lampeggia therefore shows yellow for one repaint and then falls back to ROTATE. The
            ' flag is only cleared while the state is still yellow.
            If lampeggio And stato_led = LED_STATUS.ON_YELLOW Then lampeggio = False : stato_led = LED_STATUS.ROTATE

            indice_ciclico += 1
            If indice_ciclico > 4 Then indice_ciclico = 1

            crn.Timeout(500)

        End If

    End Sub

    Private Sub TimerLed_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLed.Tick
        ' Stops the timer while repainting and restarts it at interval 1, so the crn timeout, not
        ' the timer, sets the pace.
        TimerLed.Enabled = False
        GestisciLed()
        TimerLed.Interval = 1
        TimerLed.Enabled = True
    End Sub

    Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first tick comes 100 after load; after that the tick handler shortens the interval
        ' to 1.
        TimerLed.Interval = 100
        TimerLed.Enabled = True
    End Sub
End Class
