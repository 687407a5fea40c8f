' A coin-test form for a coin acceptor. The constructor asks channels 1 to 16 for their coin IDs
' and builds one pnlMain row per listed channel: ID, coin ID, a sorter-path spinner and a
' read-only counter bound to Canale.Contatore. It then enables every channel and starts Timer1.
' Each tick calls Poll, which acts on _stato. In Poll state it reads the buffered-credit reply and
' turns new entries into Evento rows and channel counts. The CambioPath and CancEventi states
' carry out requests that the UI handlers only record, so all device traffic happens inside the
' timer tick.
Imports System.ComponentModel

Public Class FormTestMonete
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' One row of the event grid, shown through EventoBindingSource. For a coin, ID is the channel
    ''' and Sorter is the path taken. For an error, ID is the code from the B byte and CCTalkID
    ''' holds its text.
    ''' </summary>
    Public Class Evento
        Public Property Tipo As TipoEvento
        Public Property Counter As Integer
        Public Property ID As Integer
        Public Property Sorter As Integer?
        Public Property CCTalkID As String
        Public Property Note As String
    End Class

    ''' <summary>
    ''' An error code with no member here still converts: ToString then returns the number as text.
    ''' </summary>
    Public Enum ErroreEvento
        Reject_coin = &H1
        Inhibited_coin = &H2
        Second_close_coin_error = &H8
        Coin_return_mechanism_activated = &HFE
    End Enum

    Public Enum TipoEvento
        Coin
        Errore
        Reset
    End Enum

    ''' <summary>
    ''' Holds only channels whose coin ID isn't "......", in channel order. The list index equals
    ''' the row in pnlMain, and Poll and ValueChanged rely on that to go from a control to its
    ''' channel.
    ''' </summary>
    Private canali As New List(Of Canale)(16)
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Property Errore As Integer

    Public Class Canale
        Implements INotifyPropertyChanged

        Public Sub New()
        End Sub
        Public Property ID As Integer
        Public Property CoinID As String

        Public Property Separatore As Integer

        Private _conta As Object = 0
        Public Property Contatore As Integer
            Get
                Return _conta
            End Get
            Set(value As Integer)
                _conta = value
                NotifyPropertyChanged("Contatore")
                RaiseEvent ContatoreChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Mono's simple binding follows only <Property>Changed events, not PropertyChanged.
        Public Event ContatoreChanged As EventHandler

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Private Sub NotifyPropertyChanged(ByVal info As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

    End Class

    Private eventi As New List(Of Evento)(99)

    ''' <summary>
    ''' Five slots each, enough for a reply of one counter byte followed by five A/B pairs; Poll
    ''' fills indexes 0 to 4 from bytes 1 to 10.
    ''' </summary>
    Private resultA As Byte() = New Byte(4) {}
    Private resultB As Byte() = New Byte(4) {}
    Private ccgab As CCTalk_Old
    Private cctalk As CGettoniera
    Private cambiaPath As NumericUpDown

    Enum Stato
        Poll
        CambioPath
        CancEventi
    End Enum

    Sub New(ByVal obj As CGettoniera, device As Gettoniera)

        Me.InitializeComponent()
        cctalk = obj
        ccgab = New CCTalk_Old(cctalk.objCCTalk)
        EventoBindingSource.DataSource = eventi
        For x = 1 To 16
            Dim cid = ccgab.H184_RequestCoinID(x)
            If cid <> "......" Then
                Dim c As New Canale
                c.ID = x
                c.CoinID = cid
                ' On AL66SPEEDY the path is not read, so Separatore stays 0 and the spinner is
                ' disabled below.
                If device.Prodotto <> Prodotto.AL66SPEEDY Then c.Separatore = ccgab.H209_RequestSorterPaths(x)
                canali.Add(c)
            End If
        Next
        Me.Text = ModuleLanguage.Traduci(ModuleLanguage.FRASI.BUTTON_TEST_MONETE, ModuleLanguage.OPZIONI_TRADUCI_FRASE.AS_IT_IS) & " - Read buffered credit [ccTalk header=229]"
        grpEvents.Text = Utility.Label("eventi")
        grpChannels.Text = Utility.Label("canali")
        lblCoinID.Text = Utility.Label("id_moneta")
        lblSeparatore.Text = Utility.Label("separatore")
        lblContatore.Text = Utility.Label("contatore")
        btnEsci.Text = Utility.Label("esci")
        If My.Settings.Lingua = "ITA" Then
            btnClear.Text = "Cancella" & vbCrLf & "Eventi"
            lblSeparatore.Text = "Separatore"
        Else
            btnClear.Text = "Clear" & vbCrLf & "Events"
        End If

        ' Row y is made for canali(y), keeping the index-to-row rule above.
        For y = 0 To canali.Count - 1
            Dim lID As Label = New Label
            lID.Text = canali(y).ID
            lID.Dock = DockStyle.Fill
            lID.TextAlign = ContentAlignment.MiddleCenter
            pnlMain.Controls.Add(lID)
            pnlMain.SetRow(lID, y)
            pnlMain.SetColumn(lID, 0)

            Dim lCoinID As Label = New Label
            lCoinID.Text = canali(y).CoinID
            lCoinID.Dock = DockStyle.Fill
            lCoinID.TextAlign = ContentAlignment.MiddleCenter
            pnlMain.Controls.Add(lCoinID)
            pnlMain.SetRow(lCoinID, y)
            pnlMain.SetColumn(lCoinID, 1)

            Dim num As New NumericUpDown
            ' Value is set while the default 0 to 100 range still applies, so 0 is accepted;
            ' raising Minimum to 1 then lifts it to 1. The handler is attached only afterwards, so
            ' this setup never queues a path change.
            num.Value = canali(y).Separatore
            num.Anchor = AnchorStyles.None
            num.Width = 50
            num.Minimum = 1
            num.Maximum = 7
            pnlMain.Controls.Add(num)
            pnlMain.SetRow(num, y)
            pnlMain.SetColumn(num, 2)
            If device.Prodotto = Prodotto.AL66SPEEDY Then num.Enabled = False
            AddHandler num.ValueChanged, AddressOf ValueChanged

            Dim cont As New TextBox
            cont.ReadOnly = True
            cont.Anchor = AnchorStyles.None
            cont.Width = 50
            cont.TextAlign = HorizontalAlignment.Center
            pnlMain.Controls.Add(cont)
            pnlMain.SetRow(cont, y)
            pnlMain.SetColumn(cont, 3)
            ' Each increment of Contatore in Poll updates this text box through the binding.
            cont.DataBindings.Add("Text", canali(y), "Contatore", False, DataSourceUpdateMode.OnPropertyChanged)
        Next

        ccgab.H228_ModifyMasterInhibitStatus(True)
        ' Both inhibit mask bytes have all bits set, so all 16 channels accept coins.
        ccgab.H231_ModifyInhibitStatus(255, 255)
        _stato = Stato.Poll
        Led1.Avvia()
        Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer stays stopped while Poll runs, so the interval counts from the end of each
        ' poll.
        Timer1.Stop()
        Poll()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' The device write waits for the next tick. Disabling grpChannels until CambioPath runs keeps
    ''' a second spinner from replacing cambiaPath first.
    ''' </summary>
    Private Sub ValueChanged(sender As Object, e As EventArgs)
        grpChannels.Enabled = False
        cambiaPath = sender
        canali(pnlMain.GetRow(cambiaPath)).Separatore = Convert.ToInt32(cambiaPath.Value)
        _stato = Stato.CambioPath
    End Sub

    Private Sub Clear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        _stato = Stato.CancEventi
    End Sub

    Private Sub Esci_Click(sender As Object, e As EventArgs) Handles btnEsci.Click
        Timer1.Stop()
        Close()
    End Sub

    Private _stato As Stato
    ''' <summary>
    ''' The last event counter seen; it starts at 0, so the first nonzero reply counts as new
    ''' events.
    ''' </summary>
    Dim counter_s As Integer

    Public Sub Poll()
        Select Case _stato
            Case Stato.Poll
                Dim altroEvento As Boolean = False
                Dim risp As Byte() = ccgab.H229_ReadBufferedCredit_()
                Dim count As Byte = risp(0)
                Dim y = 0
                For x = 1 To risp.Count - 1 Step 2
                    resultA(y) = risp(x)
                    resultB(y) = risp(x + 1)
                    y += 1
                Next

                ' A zero counter after a nonzero one is logged as a Reset and only resyncs
                ' counter_s; the buffer contents are ignored.
                If count = 0 And counter_s > 0 Then
                    eventi.Add(New Evento With {.Counter = count, .Tipo = TipoEvento.Reset})
                    counter_s = count
                    ImpostaTabella()
                    Exit Select
                End If

                If count = counter_s Then
                    Exit Select
                End If

                Led1.Lampeggia()
                Dim num_nuovi_eventi As Integer = 0
                ' The counter goes from 255 to 1 and skips 0. For example, counter_s 253 and count
                ' 2 gives 2 + (255 - 253) = 4, which covers 254, 255, 1 and 2.
                If count > counter_s Then
                    num_nuovi_eventi = count - counter_s
                Else
                    num_nuovi_eventi = count + (255 - counter_s)
                End If
                ' Only five pairs fit in the reply, so older events beyond five are lost and only
                ' logged.
                If num_nuovi_eventi > 5 Then
                    log.Err("PollBufferCredit: num_nuovi_eventi>5! num_nuovi_eventi=" & num_nuovi_eventi)
                    num_nuovi_eventi = 5
                End If

                ' Takes the first num_nuovi_eventi pairs in reply order and adds them with the
                ' same Counter value.
                For x = 0 To num_nuovi_eventi - 1
                    Dim nuovo_evento As New Evento With {.Counter = count}
                    ' A nonzero A byte is a coin channel; zero means an error whose code is in the
                    ' B byte.
                    If resultA(x) > 0 Then
                        nuovo_evento.Tipo = TipoEvento.Coin
                        nuovo_evento.ID = resultA(x)
                        nuovo_evento.Sorter = resultB(x)
                        nuovo_evento.CCTalkID = ccgab.H184_RequestCoinID(nuovo_evento.ID)
                        ' The coin's channel must have a row: First throws if none matches.
                        Dim fc As Canale = canali.First(Function(r) r.ID = nuovo_evento.ID)
                        fc.Contatore += 1
                    Else
                        nuovo_evento.Tipo = TipoEvento.Errore
                        nuovo_evento.ID = resultB(x)
                        nuovo_evento.CCTalkID = CType(nuovo_evento.ID, ErroreEvento).ToString.Replace("_", " ")
                    End If
                    eventi.Add(nuovo_evento)

                Next
                ' Updated only after the events are added, so the next poll compares against this
                ' reply.
                counter_s = count
                ImpostaTabella()


            Case Stato.CambioPath
                ' The channel comes from the spinner's row, and the new path from its current
                ' value.
                ccgab.H210_ModifySorterPaths(canali(pnlMain.GetRow(cambiaPath)).ID, CInt(cambiaPath.Value))
                grpChannels.Enabled = True
                _stato = Stato.Poll


            Case Stato.CancEventi
                eventi.Clear()
                ImpostaTabella()
                _stato = Stato.Poll
        End Select
    End Sub

    ''' <summary>
    ''' ResetBindings makes the grid re-read eventi, and MoveLast selects the newest row. Grid row
    ''' indexes match eventi indexes because the grid is bound to that list, so each row is coloured
    ''' by its event's Tipo.
    ''' </summary>
    Public Sub ImpostaTabella()
        EventoBindingSource.ResetBindings(False)
        If eventi.Count = 0 Then Exit Sub
        EventoBindingSource.MoveLast()
        For Each r As DataGridViewRow In dgvMain.Rows
            Select Case eventi(r.Index).Tipo
                Case TipoEvento.Errore
                    r.DefaultCellStyle.SelectionBackColor = Color.DarkRed
                    r.DefaultCellStyle.ForeColor = Color.Red
                Case TipoEvento.Coin
                    r.DefaultCellStyle.SelectionBackColor = Color.DarkGreen
                Case TipoEvento.Reset
                    r.DefaultCellStyle.SelectionBackColor = Color.Orange
            End Select
        Next
    End Sub

End Class
