' Runs a modal coin acceptor test window that polls the device over ccTalk and lists each new
' buffered credit event. Apri_Form stores the CGettoniera and shows the dialog; Load clears the
' list, marks the event counter as unread and starts Timer1, whose tick handler calls Poll,
' updates the LED control and re-arms itself. Poll reads the buffered credit, then sends Modify
' Master Inhibit Status with True and Modify Inhibit Status with &HFF, &HFF. The last event
' counter and result code are kept in fields between ticks. Closing is deferred: a close request
' only sets flagChiudi, and the next tick calls Close once the current poll has finished.
Imports SolvoTor.ModuleLanguage

Public Class FormGettoModTestHw

#Region "Dichiarazione variabili"
    Private objGetto As CGettoniera
    Private objSpione As New UserControlLed

    Private objTextBoxMin() As System.Windows.Forms.TextBox
    Private objTextBoxMax() As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Result of the last Poll, kept between ticks so that an error line is added to the list only
    ''' when the code changes.
    ''' </summary>
    Private risultato As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO

    ''' <summary>
    ''' Armed for 500 ms each time new events are listed; until it expires the tick handler shows
    ''' the LED yellow, afterwards rotating.
    ''' </summary>
    Private cronoBufferCreditNew As New CMyCrono

    ''' <summary>
    ''' Event counter seen on the previous poll; -1, set on Load, means none read yet, so events
    ''' already in the buffer when the window opens are not listed.
    ''' </summary>
    Private event_counter_getto_buffer_credit_save As Integer

    ''' <summary>
    ''' Set by the Exit button or by a first close request; Timer1_Tick reads it and calls Close.
    ''' </summary>
    Private flagChiudi As Boolean
#End Region

#Region "Metodi pubblici"
    ''' <summary>
    ''' Blocks until the dialog closes, then sets codice_ritorno to 0 and returns True; on an
    ''' exception it sets 3 and returns False.
    ''' </summary>
    Public Function Apri_Form(ByRef objMyGetto As CGettoniera, Optional ByRef codice_ritorno As Integer = 3) As Boolean
        Try


            Me.objGetto = objMyGetto

            Me.ShowDialog()
            codice_ritorno = 0
            Return codice_ritorno = 0


        Catch ex As Exception
            log.Ex("Apri_Form", ex)
            codice_ritorno = 3
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Hardware test from the main window: the return code of Apri_Form (0 OK, 3 ERRORE) as a
    ''' result code.
    ''' </summary>
    Friend Function Apri_Form(ByVal objMyGetto As CGettoniera, ByVal g As Gettoniera, ByRef cr As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO) As Boolean
        Dim codice_ritorno As Integer
        ' Assigning to the function name sets the return value; the integer 0 or 3 is then cast
        ' straight to the result enum, with no mapping.
        Apri_Form = Apri_Form(objMyGetto, codice_ritorno)
        cr = CType(codice_ritorno, ModuleCodiciErrore.CODICI_RESULT_COLLAUDO)
    End Function
#End Region

#Region "Metodi privati"

    Private Sub Poll()
        Dim esito As Boolean
        Dim res_comm As CMyCCTalk.RISULTATO_COMUNICAZIONE
        Dim risultato_old As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO
        Dim event_counter As Byte
        Try
            esito = True
            ' Kept so that, on failure, an error line is listed only when the code differs from
            ' the previous poll's.
            risultato_old = risultato

            'leggo il buffered credit coin accepted
            Dim coin_id_vect() As Byte = Nothing
            Dim sorter_path_vect() As Byte = Nothing
            Dim flag_error As Boolean = False
            If Not objGetto.Tx_CCTalk_229_Read_Buffered_Credit_(event_counter, coin_id_vect, sorter_path_vect, res_comm) Then
                esito = False
                log.Err("Tx_CCTalk_229_Read_Buffered_Credit_=false! res_comm=" & res_comm.ToString)
                risultato = Get_Codice_Da_Err_Comunicazione(res_comm)
            Else
                'buffered credit coin accepted
                If event_counter <> event_counter_getto_buffer_credit_save And
                    event_counter <> 0 And
                    event_counter_getto_buffer_credit_save >= 0 Then
                    Dim num_nuovi_eventi As Integer
                    If event_counter > event_counter_getto_buffer_credit_save Then
                        num_nuovi_eventi = event_counter - event_counter_getto_buffer_credit_save
                    Else
                        ' Wraparound treats 255 as followed by 1: saved 254 and current 2 give 2 +
                        ' (255 - 254) = 3 events (255, 1, 2).
                        num_nuovi_eventi = event_counter + (255 - event_counter_getto_buffer_credit_save)
                    End If
                    ' Larger gaps, such as missed polls, are logged and trimmed to five, so at
                    ' most five rows are listed per read.
                    If num_nuovi_eventi > 5 Then
                        log.Err("PollBufferCredit: num_nuovi_eventi>5! num_nuovi_eventi=" & num_nuovi_eventi)
                        num_nuovi_eventi = 5
                    End If
                    Dim sRiga As String
                    For i As Integer = 0 To num_nuovi_eventi - 1
                        ' Every row shows the current counter, not a per-event one.
                        sRiga = "event counter=" & event_counter.ToString.PadLeft(3, " "c) & "    "
                        ' Non-zero coin id is an accepted coin; coin id 0 with a non-zero second
                        ' byte is an error code; otherwise both bytes are zero and the raw pair is
                        ' printed.
                        If coin_id_vect(i) > 0 Then
                            sRiga &= "coin id=" & coin_id_vect(i).ToString.PadRight(3, " "c) & "  " &
                                        "sorter path=" & sorter_path_vect(i).ToString.PadRight(3, " "c)
                        ElseIf coin_id_vect(i) = 0 And sorter_path_vect(i) > 0 Then
                            flag_error = True
                            sRiga &= "error code=" & sorter_path_vect(i).ToString.PadRight(3, " "c)
                        Else
                            sRiga &= "result " & i + 1 & "A=" & coin_id_vect(i).ToString.PadRight(3, " "c) & "  " &
                                    "result " & i + 1 & "B=" & sorter_path_vect(i).ToString.PadRight(3, " "c)
                        End If
                        Me.ListBox1.Items.Add(sRiga)
                        Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1
                    Next
                    ' Restarts the yellow LED window on each new batch.
                    Me.cronoBufferCreditNew.SetTimeoutMs(500)
                    objSpione.SetLed(UserControlLed.LED_STATUS.ON_YELLOW)
                ElseIf event_counter = 0 And event_counter_getto_buffer_credit_save > 0 Then
                    Dim sRiga As String
                    sRiga = "event counter=" & event_counter.ToString.PadLeft(3, " "c) & "    " & "reset"
                    Me.ListBox1.Items.Add(sRiga)
                    Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1
                End If
                ' Saved even on reset or when nothing changed, so the next poll compares against
                ' this read.
                event_counter_getto_buffer_credit_save = event_counter
            End If

            If esito Then
                ' Each command runs only if the previous step succeeded; the first failure sets
                ' risultato from the communication result and skips the rest.
                If Not objGetto.Tx_CCTalk_228_Modify_Master_Inhibit_Status(True, res_comm) Then
                    esito = False
                    log.Err("Tx_CCTalk_228_Modify_Master_Inhibit_Status=false! res_comm=" & res_comm.ToString)
                    risultato = Get_Codice_Da_Err_Comunicazione(res_comm)
                End If

            End If

            If esito Then
                If Not objGetto.Tx_CCTalk_231_Modify_Inhibit_Status(&HFF, &HFF, res_comm) Then
                    esito = False
                    log.Err("Tx_CCTalk_231_Modify_Inhibit_Status=false! res_comm=" & res_comm.ToString)
                    risultato = Get_Codice_Da_Err_Comunicazione(res_comm)
                Else
                    'ok
                End If
            End If

            If Not esito Then
                If risultato_old <> risultato Then
                    Me.ListBox1.Items.Add("error! " & risultato.ToString.ToLower)
                    Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1
                End If

            Else
                ' Success clears any error, so a later failure with the same code is listed again.
                risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.OK

            End If


        Catch ex As Exception
            log.Ex("Poll", ex)
        End Try
    End Sub

#End Region

#Region "Eventi Form"
    Private Sub FormGettoModTestMonete_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Me.Text = Traduci(FRASI.BUTTON_TEST_MONETE, ModuleLanguage.OPZIONI_TRADUCI_FRASE.AS_IT_IS) & " - Read buffered credit [ccTalk header=229]"
        ButtonChiudi.Text = Traduci(FRASI.ESCI, ModuleLanguage.OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonClear.Text = Traduci(FRASI.CANCELLA_EVENTI, ModuleLanguage.OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        ' The LED control is created in code, so it is placed below GroupBoxButton and centred
        ' horizontally before being added.
        objSpione.Top = Me.GroupBoxButton.Top + Me.GroupBoxButton.Height + 5
        objSpione.Left = ((Me.Width - objSpione.Width) / 2)
        objSpione.SetLed(UserControlLed.LED_STATUS.OFF)
        Me.Controls.Add(objSpione)

        Me.ListBox1.Items.Clear()
        event_counter_getto_buffer_credit_save = -1

        ' The first tick comes after 100 ms; later ticks re-arm at 1 ms.
        Timer1.Interval = 100
        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabled during the poll so ticks cannot overlap while the ccTalk exchange runs.
        Timer1.Enabled = False

        Poll()

        If Not cronoBufferCreditNew.TimeoutExpired() Then
            objSpione.SetLed(UserControlLed.LED_STATUS.ON_YELLOW)
        Else
            objSpione.SetLed(UserControlLed.LED_STATUS.ROTATE)
        End If

        If flagChiudi Then
            ' Close raises FormClosing with flagChiudi True, so the close goes through; the flag
            ' is then reset.
            Me.Close()
            flagChiudi = False
        Else
            Timer1.Interval = 1
            Timer1.Enabled = True
        End If

    End Sub

    Private Sub ButtonChiudi_Click(sender As System.Object, e As System.EventArgs) Handles ButtonChiudi.Click
        flagChiudi = True
    End Sub



    Private Sub ButtonClear_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClear.Click
        Me.ListBox1.Items.Clear()

    End Sub

    Private Sub FormGettoModTestMonete_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)

    End Sub

    Private Sub FormGettoModTestMonete_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

#End Region



    Private Sub FormGettoModTestMonete_FormClosing_1(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A close from the title bar is first cancelled and only flagged, so the form never closes
        ' in the middle of Poll; the next tick calls Close and this branch allows it.
        If Not flagChiudi Then
            flagChiudi = True
            e.Cancel = True
        Else
            e.Cancel = False
        End If


    End Sub
End Class
