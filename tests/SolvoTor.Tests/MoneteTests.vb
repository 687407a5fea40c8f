Imports System.IO
Imports System.Reflection

''' <summary>
''' Programming coins, testing coins and testing the hardware, from the main window's buttons
''' against the stand-in with coins inserted on its input; then the rules they rest on: ranges per
''' tolerance, new versus widened ranges, the event counter that wraps from 255 to 1.
''' </summary>
Public Class MoneteTests

    ''' <summary>
    ''' A user at a modal window: passo runs on the open window of type T at each tick of a WinForms
    ''' timer (the window's own loop keeps it ticking) until it returns True. Past the time limit the
    ''' window is closed and Verifica fails.
    ''' </summary>
    Private Class Utente(Of T As Form)
        Implements IDisposable
        ''' <summary>
        ''' A WinForms timer ticks on the UI thread, and only while a message loop runs. The modal
        ''' window's own loop therefore drives passo, and passo can touch that window's controls
        ''' directly.
        ''' </summary>
        Private ReadOnly orologio As New Timer With {.Interval = 100}
        Private ReadOnly fine As Date
        ''' <summary>
        ''' errore holds the first exception thrown by passo, or the timeout. finito becomes True
        ''' once passo has returned True.
        ''' </summary>
        Private errore As Exception
        Private finito As Boolean

        Public Sub New(ByVal passo As Func(Of T, Boolean), Optional ByVal secondi As Integer = 90)
            fine = Date.Now.AddSeconds(secondi)
            AddHandler orologio.Tick,
                Sub()
                    ' Ticks that come before the window exists or is visible do nothing and leave
                    ' the timer running.
                    Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault()
                    If f Is Nothing OrElse Not f.Visible Then Return
                    ' The timer is stopped while passo runs. A button click inside passo can open
                    ' a nested modal loop, and without this stop the timer would call passo again
                    ' from inside it.
                    orologio.Stop()
                    Try
                        ' The deadline is checked only once the window is visible. After any
                        ' error, each later tick closes the window instead of calling passo.
                        If errore Is Nothing AndAlso Date.Now > fine Then errore = New TimeoutException(GetType(T).Name)
                        If errore Is Nothing Then finito = passo(f) Else f.Close()
                    Catch ex As Exception
                        errore = ex
                    End Try
                    ' The timer restarts unless passo has finished. After an error, it keeps
                    ' trying to close the window until none is found.
                    If Not finito Then orologio.Start()
                End Sub
            orologio.Start()
        End Sub

        Public Sub Verifica()
            ' The error is rethrown with the window type attached. If the program closed the
            ' window before passo returned True, the check on finito fails.
            If errore IsNot Nothing Then Throw New InvalidOperationException("at " & GetType(T).Name, errore)
            Assert.True(finito)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            orologio.Dispose()
        End Sub
    End Class

    ''' <summary>The program-coins window polls the device and has taken its insertion counter.</summary>
    Private Shared Function InLettura(ByVal f As FormGettoModProgMonete) As Boolean
        ' Both values are read from private fields by name: am must be 2 and _counter at least 0.
        Return CInt(Programma.Privato(f, "am").GetValue(f)) = 2 AndAlso CInt(Programma.Privato(f, "_counter").GetValue(f)) >= 0
    End Function

    ''' <summary>The hardware-test window has polled the device once and taken its event counter.</summary>
    Private Shared Function InLettura(ByVal f As FormGettoModTestHw) As Boolean
        ' The window is taken to have polled once when Timer1's interval is 1 and its event
        ' counter is at least 0.
        Return f.Timer1.Interval = 1 AndAlso CInt(Programma.Privato(f, "event_counter_getto_buffer_credit_save").GetValue(f)) >= 0
    End Function

    Private Shared Function Intervallo(ByVal f As FormGettoModProgMonete, ByVal i As Integer) As RangeControl
        ' Row i, column 1 of tlpRanges holds the range control for parameter i (0 to 12).
        Return f.tlpRanges.GetControlFromPosition(1, i)
    End Function

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub ProgrammaMonete_LettureIntervalliScrittiERiletti(ByVal profilo As String)
        Using p As New Programma(profilo)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            ' Risposta answers the program's questions. It stays Yes until B's second pass, where
            ' No is set so that the user leaves without saving.
            p.Risposta = DialogResult.Yes
            Dim inserite = 0, salvata = False, valori As Integer() = Nothing
            Dim letture As Integer()() = Nothing, calcolati As Parametro() = Nothing, aMano = {0, 0}
            Dim altre = 0, sceltaB = False, calcolatiC As Parametro() = Nothing
            Using u As New Utente(Of FormGettoModProgMonete)(
                Function(f)
                    If Not InLettura(f) Then Return False
                    ' The combo index tells which coin the window is on: 0 is A, 1 is B, 2 is C.
                    ' The test relies on the window moving on to the next coin after each save.
                    Select Case f.ComboBoxListCoins.SelectedIndex
                        Case 0
                            ' coin A, automatic: 15 coins of channel 1, each shown before the next
                            If f.dgvLetture.Rows.Count < inserite Then Return False
                            If inserite < 15 Then p.InserisciMoneta(1) : inserite += 1 : Return False
                            If Not salvata And f.ButtonSalva.Enabled Then
                                ' The readings and computed ranges are copied before saving,
                                ' because saving moves the window to the next coin.
                                letture = f.Letture.ToArray : calcolati = f.Parametri.Clone
                                f.ButtonSalva.PerformClick() : salvata = True
                            End If
                        Case 1
                            If sceltaB Then
                                ' coin B again, picked by hand: 15 coins read, then the user leaves
                                ' without saving them and the window closes
                                If f.dgvLetture.Rows.Count <> altre Then Return False
                                If altre < 15 Then p.InserisciMoneta(2) : altre += 1 : Return False
                                If Not f.ButtonSalva.Enabled Then Return False
                                p.Risposta = DialogResult.No
                                f.ButtonChiudi.PerformClick()
                                Return True
                            End If
                            ' coin B, manual: a coin of channel 2 shown, the first range moved by hand
                            If valori Is Nothing Then
                                f.rdoManuale.Checked = True
                                valori = Enumerable.Range(0, 13).Select(Function(i) Intervallo(f, i).Valore).ToArray
                                p.InserisciMoneta(2)
                            ElseIf aMano(1) = 0 And f.ButtonSalva.Enabled Then
                                If Enumerable.Range(0, 13).All(Function(i) Intervallo(f, i).Valore = valori(i)) Then Return False
                                Dim rc = Intervallo(f, 0)
                                ' The first range is widened by 5 on each side; for example, Min
                                ' 40 and Max 60 become 35 and 65. A nonzero aMano(1) marks this
                                ' step as done.
                                aMano = {rc.Min - 5, rc.Max + 5}
                                rc.numMin.Value = aMano(0) : rc.numMax.Value = aMano(1)
                                f.ButtonSalva.PerformClick()
                            End If
                        Case 2
                            ' coin C, automatic again: 15 coins of channel 3, then the user picks
                            ' coin B by hand and saves C
                            f.rdoAuto.Checked = True
                            If sceltaB OrElse f.dgvLetture.Rows.Count <> altre Then Return False
                            If altre < 15 Then p.InserisciMoneta(3) : altre += 1 : Return False
                            If Not f.ButtonSalva.Enabled Then Return False
                            calcolatiC = f.Parametri.Clone
                            ' altre is reset to count B's second pass, and sceltaB routes the
                            ' following ticks to the Case 1 branch.
                            altre = 0 : sceltaB = True
                            f.ComboBoxListCoins.SelectedIndex = 1
                            ' Setting SelectedIndex from code does not raise
                            ' SelectionChangeCommitted, which fires only on a user's pick. The
                            ' protected OnSelectionChangeCommitted is therefore invoked by
                            ' reflection, as if the user had chosen coin B.
                            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ComboBoxListCoins, {EventArgs.Empty})
                    End Select
                    Return False
                End Function)
                Dim esito = p.Premi(p.Form.ButtonProgramMonete, 120)
                ' Verifica runs after Premi returns, so that a timeout or exception inside passo
                ' fails the test with its cause.
                u.Verifica()
                Assert.EndsWith(": OK", esito)
            End Using

            ' the ranges cover the readings; a new read brings back what was written, and B's second
            ' readings were not saved
            For i = 0 To 12
                ' Every one of A's 15 readings lies inside its computed range, for each of the 13
                ' parameters.
                Assert.All(letture, Sub(l) Assert.InRange(l(i), calcolati(i).Min, calcolati(i).Max))
            Next
            ' A fresh read from the device shows what was actually written.
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Dim monete = p.Form.Gettoniera.AreaP.Monete
            Assert.Equal(calcolati, monete(0).Parametri)
            ' Only B's first range is checked here: it holds the hand-widened values.
            Assert.Equal(aMano, {monete(1).Parametri(0).Min, monete(1).Parametri(0).Max})
            Assert.Equal(calcolatiC, monete(2).Parametri)
        End Using
    End Sub

    <Fact>
    Public Sub ProgrammaMonete_SenzaMoneteAbilitate_FinisceConErrore()
        Using p As New Programma("fs")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            ' Every coin on the main window is disabled, so that there is nothing to program.
            For Each c In p.Form.tlpMonete.Controls.OfType(Of CoinControl)
                c.chkAbilita.Checked = False
            Next
            ' With no backup for the serial, the device goes to one first, and the form still
            ' holds the coins it had.
            Array.ForEach(p.Backup(), AddressOf File.Delete)
            Dim esito = p.Premi(p.Form.ButtonProgramMonete, 30)
            ' The result text ends with the GETTONIERA_NON_PROGRAMMATA code in parentheses, and
            ' the same text appears among the messages shown.
            Assert.EndsWith("(" & CInt(ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.GETTONIERA_NON_PROGRAMMATA) & ")", esito)
            Assert.Contains(p.Messaggi, Function(m) m.Contains(esito))
            Assert.Single(p.Backup())
        End Using
    End Sub

    <Fact>
    Public Sub ProgrammaMonete_DispositivoFermo_ErroreAllaFinestraPrincipale()
        Using p As New Programma("fs")
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            ' The stand-in paused while the window polls it: the window ends on its own.
            Dim fermo = False
            Using u As New Utente(Of FormGettoModProgMonete)(
                Function(f)
                    If Not fermo And InLettura(f) Then
                        ' The last non-empty pid in COM3.pids is the process serving COM3. SIGSTOP
                        ' pauses it without closing the port, so the window's polls go unanswered.
                        Dim pid = File.ReadAllText(Path.Combine(p.Cartella, "COM3.pids")).Split().Last(Function(x) x <> "")
                        Process.Start("kill", "-STOP " & pid).WaitForExit()
                        fermo = True
                    End If
                    ' passo is done once the process is paused. From then on, the window has to
                    ' end on its own.
                    Return fermo
                End Function)
                Dim esito = p.Premi(p.Form.ButtonProgramMonete, 120)
                u.Verifica()
                ' A device that stops answering ends with the ERRORE code, and the main window's
                ' status label turns red.
                Assert.EndsWith("(" & CInt(ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE) & ")", esito)
                Assert.Equal(Drawing.Color.Red, p.Form.ToolStripStatusLabelAutoma.ForeColor)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The ranges computed from the same readings for each tolerance, as a new coin and as a widened
    ''' one. Parameters 3 and 4 of ARM boards, which have rules of their own, are left out.
    ''' </summary>
    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub ProgrammaMonete_IntervalliPerTolleranzaNuoviOAllargati(ByVal profilo As String)
        Dim arm = profilo = "arm"
        Using p As New Programma(profilo)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Dim inserite = 0, letture As Integer()() = Nothing, salvati As Parametro() = Nothing
            Dim nuovi(3)() As Parametro, allargati(3)() As Parametro
            Using u As New Utente(Of FormGettoModProgMonete)(
                Function(f)
                    ' Each tick waits for the window to be polling and for the last coin to show
                    ' as a row; only 3 coins are used.
                    If Not InLettura(f) OrElse f.dgvLetture.Rows.Count < inserite Then Return False
                    If inserite < 3 Then p.InserisciMoneta(1) : inserite += 1 : Return False
                    ' salvati holds the coin's stored ranges before anything is recomputed. The
                    ' widened ranges are checked against these.
                    letture = f.Letture.ToArray : salvati = f.Moneta.Parametri.Clone
                    Dim tolleranza = Programma.Privato(f, "toll_scelta_scelto")
                    For t = 0 To 3
                        ' Enum.ToObject gives the integer t the field's own enum type, so that
                        ' SetValue accepts it.
                        tolleranza.SetValue(f, [Enum].ToObject(tolleranza.FieldType, t))
                        ' With rdoNuovo, Elabora_Letture computes a new range from the readings.
                        ' With rdoModifica, it widens the stored range. Elabora_Letture is private
                        ' and is called by reflection with result code 0.
                        f.rdoNuovo.Checked = True
                        f.GetType.GetMethod("Elabora_Letture", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {CType(0, ModuleCodiciErrore.CODICI_RESULT_COLLAUDO)})
                        nuovi(t) = f.Parametri.Clone
                        f.rdoModifica.Checked = True
                        f.GetType.GetMethod("Elabora_Letture", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {CType(0, ModuleCodiciErrore.CODICI_RESULT_COLLAUDO)})
                        allargati(t) = f.Parametri.Clone
                    Next
                    ' The window is closed without saving, so the device keeps salvati.
                    f.ButtonChiudi.PerformClick()
                    Return True
                End Function)
                Dim esito = p.Premi(p.Form.ButtonProgramMonete, 60)
                u.Verifica()
                Assert.EndsWith(": OK", esito)
            End Using

            For i = 0 To 12
                If arm And (i = 3 Or i = 4) Then Continue For
                ' mn and mx are the lowest and highest readings of parameter i.
                Dim mn = letture.Min(Function(l) l(i)), mx = letture.Max(Function(l) l(i))
                For t = 0 To 3   ' LOW, MEDIUM, HIGH, ZERO
                    Dim scarto As Integer
                    ' The ZERO tolerance adds no margin, so the range is exactly mn to mx.
                    If t = 3 Then
                        scarto = 0
                    ElseIf Not arm Then
                        ' Off ARM, the margin is 4 (12 for parameters 9 and 10) plus 2 for each
                        ' tolerance step: 4, 6, 8 for LOW, MEDIUM, HIGH, or 12, 14, 16.
                        scarto = If(i = 9 Or i = 10, 12, 4) + 2 * t
                    Else
                        Dim minimo = If(i = 0, {6, 7, 9}(t), If(i = 1, {40, 50, 60}(t), If(i = 2, {200, 200, 250}(t), {30, 35, 40}(t))))
                        ' On ARM, the margin is 55, 63 or 68 percent of the spread, and never less
                        ' than a per-parameter minimum. For example, with a spread of 20 at
                        ' MEDIUM, CInt(12.6) gives 13; that holds for parameter 0 (minimum 7), but
                        ' parameter 1 takes its minimum of 50.
                        scarto = Math.Max(CInt((mx - mn) * {55, 63, 68}(t) / 100), minimo)
                    End If
                    ' Ranges are clamped to 0 to 255 off ARM, and to -4095 to 4095 on ARM. ARM
                    ' parameter 1 gets 15 more on Max except at ZERO; for example, readings 100 to
                    ' 120 at MEDIUM give 50 to 185.
                    Dim atteso As New Parametro With {.Min = Math.Max(If(arm, -4095, 0), mn - scarto),
                                                      .Max = Math.Min(If(arm, 4095, 255), mx + scarto + If(arm And i = 1 And t < 3, 15, 0))}
                    Assert.Equal(atteso, nuovi(t)(i))
                    ' A widened range is the union of the new range and the stored one.
                    Assert.Equal(New Parametro With {.Min = Math.Min(atteso.Min, salvati(i).Min), .Max = Math.Max(atteso.Max, salvati(i).Max)}, allargati(t)(i))
                Next
                ' the readings lie inside the stored range: with no tolerance a new range is narrower,
                ' a widened one stays as stored
                Assert.True(nuovi(3)(i).Max - nuovi(3)(i).Min < salvati(i).Max - salvati(i).Min)
                Assert.Equal(salvati(i), allargati(3)(i))
            Next
        End Using
    End Sub

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub TestMonete_EventiContatoriEPercorsoCambiato(ByVal profilo As String)
        Using p As New Programma(profilo)
            Dim monete = {1, 2, 2, 9}   ' channel 9 has no coin: the device reports a rejected coin
            Dim inserite = 0, canali As String() = Nothing, eventi As String() = Nothing
            Dim contatori As String() = Nothing, percorso As NumericUpDown = Nothing, ultimo = ""
            Using u As New Utente(Of FormTestMonete)(
                Function(f)
                    Dim righe = f.dgvMain.Rows.Count
                    If canali Is Nothing Then
                        ' Columns 0 to 2 of pnlMain's first three rows give each channel's number,
                        ' coin name and sorter path.
                        canali = Enumerable.Range(0, 3).Select(Function(y) f.pnlMain.GetControlFromPosition(0, y).Text & " " & f.pnlMain.GetControlFromPosition(1, y).Text & " " & f.pnlMain.GetControlFromPosition(2, y).Text).ToArray
                    End If
                    If righe < inserite Then Return False
                    If inserite < monete.Length Then p.InserisciMoneta(monete(inserite)) : inserite += 1 : Return False
                    If percorso Is Nothing Then
                        ' stato_led is read from a private field and compared late-bound. Events
                        ' are taken only once it is ROTATE.
                        If Programma.Privato(f.Led1, "stato_led").GetValue(f.Led1) <> UserControlLed.LED_STATUS.ROTATE Then Return False
                        eventi = f.dgvMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray
                        contatori = Enumerable.Range(0, 3).Select(Function(y) f.pnlMain.GetControlFromPosition(3, y).Text).ToArray
                        ' the sorter path of channel 2 changed in its row, then a coin of channel 2
                        percorso = f.pnlMain.GetControlFromPosition(2, 1)
                        percorso.Value = 3
                    ElseIf f.grpChannels.Enabled And inserite = monete.Length Then
                        p.InserisciMoneta(2) : inserite += 1
                    ElseIf righe = inserite Then
                        ultimo = String.Join(" ", f.dgvMain.Rows(righe - 1).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
                        f.btnEsci.PerformClick()
                        Return True
                    End If
                    Return False
                End Function)
                Dim esito = p.Premi(p.Form.ButtonTestMonete)
                u.Verifica()
                Assert.EndsWith(": OK", esito)
            End Using
            Assert.Equal({"1 EU050A 1", "2 EU100A 2", "3 EU200A 3"}, canali)
            ' The channel 9 coin is logged as a rejected coin with an empty last cell. Column 3 of
            ' the panel counts 1, 2 and 0 coins for channels 1 to 3, so the rejected coin counts
            ' toward none of them.
            Assert.Equal({"1 EU050A 1 1", "2 EU100A 2 2", "3 EU100A 2 2", "4 Reject coin 1 "}, eventi)
            Assert.Equal({"1", "2", "0"}, contatori)
            ' The fifth coin went down sorter path 3.
            Assert.Equal("5 EU100A 2 3", ultimo)
            ' read back: the path is the device's now
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            ' Monete(1) is channel 2's coin, and its path 3 shows that the change was written to
            ' the device.
            Assert.Equal(3, p.Form.Gettoniera.AreaP.Monete(1).Separatore)
        End Using
    End Sub

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub TestHardware_EventiMostrati_EsitoAllaFinestraPrincipale(ByVal profilo As String)
        Using p As New Programma(profilo)
            Dim monete = {1, 3, 9}, inserite = 0, righe As String() = Nothing
            Using u As New Utente(Of FormGettoModTestHw)(
                Function(f)
                    If Not InLettura(f) Then Return False
                    If f.ListBox1.Items.Count < inserite Then Return False
                    If inserite < monete.Length Then p.InserisciMoneta(monete(inserite)) : inserite += 1 : Return False
                    righe = f.ListBox1.Items.Cast(Of String).ToArray
                    f.ButtonChiudi.PerformClick()
                    Return True
                End Function)
                Dim esito = p.Premi(p.Form.ButtonTestHw)
                u.Verifica()
                ' The hardware test's result text is exactly "TEST HW : OK".
                Assert.Equal("TEST HW : OK", esito)
            End Using
            Assert.Equal(3, righe.Length)
            ' " +" allows runs of spaces between the fields. The counter is padded to three
            ' characters, and the channel 9 coin shows an error code instead of a coin id.
            Assert.Matches("counter=  1 +coin id=1 +sorter path=1", righe(0))
            Assert.Matches("counter=  2 +coin id=3 +sorter path=3", righe(1))
            Assert.Matches("counter=  3 +error code=1", righe(2))
        End Using
    End Sub

    ''' <summary>
    ''' Both event windows count new events across the wrap of the device's counter (255, then 1).
    ''' </summary>
    <Fact>
    Public Sub Eventi_ContatoreCheRiparteDa1()
        Using p As New Programma("fs")
            ' 252 rejected coins, then five coins of channel 1: events 253, 254, 255, 1, 2
            Dim fase = 0, prima = 0, contatori As Integer() = Nothing, canale1 = ""
            Using u As New Utente(Of FormTestMonete)(
                Function(f)
                    Dim righe = f.dgvMain.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells(0).Value)).ToList
                    Select Case fase
                        ' Comando sends one line to the device: 252 coins on channel 9, which has
                        ' no coin, and then, once they are all shown, five on channel 1.
                        Case 0 : p.Comando("coin 9 252 0") : fase = 1
                        ' prima marks where the five new events will start, once the row with
                        ' counter 252 is last.
                        Case 1 : If righe.LastOrDefault = 252 Then prima = righe.Count : p.Comando("coin 1 5 300") : fase = 2
                        Case 2
                            If righe.Count < prima + 5 Then Return False
                            contatori = righe.Skip(prima).ToArray
                            ' Column 3 of row 0 is channel 1's coin count; all five coins are
                            ' counted across the wrap.
                            canale1 = f.pnlMain.GetControlFromPosition(3, 0).Text
                            f.btnEsci.PerformClick()
                            Return True
                    End Select
                    Return False
                End Function)
                Assert.EndsWith(": OK", p.Premi(p.Form.ButtonTestMonete))
                u.Verifica()
            End Using
            ' After 255 the counter goes to 1, never 0, and no event is lost or counted twice.
            Assert.Equal({253, 254, 255, 1, 2}, contatori)
            Assert.Equal("5", canale1)

            fase = 0
            Dim righeHw As String() = Nothing
            Using u As New Utente(Of FormGettoModTestHw)(
                Function(f)
                    Dim righe = f.ListBox1.Items.Cast(Of String).ToList
                    Select Case fase
                        Case 0 : If InLettura(f) Then p.Comando("coin 9 252 0") : fase = 1
                        ' The hardware window logs each event as a line starting "event counter=",
                        ' so the wait is for the line of event 252.
                        Case 1 : If righe.Count > 0 AndAlso righe.Last.StartsWith("event counter=252") Then prima = righe.Count : p.Comando("coin 1 5 300") : fase = 2
                        Case 2
                            If righe.Count < prima + 5 Then Return False
                            righeHw = righe.Skip(prima).ToArray
                            f.ButtonChiudi.PerformClick()
                            Return True
                    End Select
                    Return False
                End Function)
                Assert.EndsWith(": OK", p.Premi(p.Form.ButtonTestHw))
                u.Verifica()
            End Using
            ' "event counter=" is 14 characters long, so Substring(14, 3) is the padded counter.
            ' For example, "  1" becomes 1 through CInt.
            Assert.Equal({253, 254, 255, 1, 2}, righeHw.Select(Function(r) CInt(r.Substring(14, 3))))
            Assert.All(righeHw, Sub(r) Assert.Contains("coin id=1", r))
        End Using
    End Sub

End Class
