' Runs an interactive coin-programming session over ccTalk. A timer-driven state machine (Automa)
' puts the device in test mode, then steps through each enabled coin, polls the insertion counter
' and reads the coin's measured parameters after every new insertion. In automatic mode each
' reading is stored in Letture and Valida, and Elabora_Letture turns the valid ones into a min/max
' acceptance range per parameter, widened by the chosen tolerance; in manual mode the ranges come
' from the range controls instead. Saving copies the ranges into the coin, writes its record to
' flash in 16-byte blocks and, once the session ends, sends a flash confirmation. Buttons and
' combo boxes never act directly: they set _azione or the tolerance choice, and the state machine
' reads these on its next tick.
Imports System.Numerics

Public Class FormGettoModProgMonete

    ' definisco costante di programma per il max numero di letture accettate per calcolare le tolleranze
    Const MAX_NUM_LETTURE As Integer = 99

    ''' <summary>
    ''' Status LED placed under the button group in Load; START switches it to ROTATE.
    ''' </summary>
    Private objSpione As New UserControlLed

    Public objGetto As CGettoniera
    Public canali() As FormGettoMod.tInfoCanale
    Private flag_visualizza_parametri_else_percentuali As Boolean

    Private flagAvvisoGiaDato() As Boolean
    Private flag_clear_min_max() As Boolean


    ' offset di calibrazione
    Public offset_calib() As Integer
    ' percorso delle monete
    Public sorter_path() As Byte

    Private cronoDebug As New CMyCrono
    Private cronoFiltro1 As New CMyCrono

    Private flagReqSalvaCanale As Boolean
    Private flagReqChiudi As Boolean

    ''' <summary>
    ''' Pending user request. The button, combo box and FormClosing handlers set it; POLLING,
    ''' SCRIVI_FLASH and NEXT_CANALE read it; INIZIO_CANALE resets it to Nessuna.
    ''' </summary>
    Private _azione As AzioneProgMonete = AzioneProgMonete.Nessuna
    ''' <summary>
    ''' Values the UI can request. Because the handlers only record the request and the automaton
    ''' acts on it during POLLING, no device traffic happens inside an event handler.
    ''' </summary>
    Private Enum AzioneProgMonete
        Nessuna = 0
        LeggiCanale
        CambiaModalità
        EliminaRecord
        EliminaLetture
        Salva
        Esci
    End Enum

#Region "PROPRIETA"
    '------------------------------------------------------------------------------
    ' 	PROPRIETA' 
    '------------------------------------------------------------------------------
    Public Property Stato As Integer
    ''' <summary>
    ''' Device description. Its ARM flag decides the record size, the number of bytes read per coin,
    ''' the decoding of those bytes and the tolerance rules.
    ''' </summary>
    Public Property Gettoniera As Gettoniera
    ''' <summary>
    ''' Only the coins marked Abilitata. Load fills it, and the index of each entry matches the
    ''' index of ComboBoxListCoins.
    ''' </summary>
    Public Property Monete As Moneta()
    ''' <summary>
    ''' Working ranges, one per parameter (NUMERO_PARAMETRI entries). Elabora_Letture or the manual
    ''' controls fill them, and SCRIVI_FLASH copies them into Moneta.Parametri.
    ''' </summary>
    Public Property Parametri As Parametro()
    Private _conta_validi As Integer = 0
    ''' <summary>
    ''' Last insertion counter seen. -1 means no baseline yet, so the next poll only stores the
    ''' counter value and reads nothing.
    ''' </summary>
    Private _counter As Object = -1
    ''' <summary>
    ''' Every reading accepted for the current coin, kept in the same order as Valida and as the
    ''' rows of dgvLetture. Code that adds or removes an entry must update all three at the same
    ''' index.
    ''' </summary>
    Public Property Letture As List(Of Integer()) = New List(Of Integer())
    Public Property Moneta As Moneta
    ''' <summary>
    ''' Validity flag for the reading at the same index in Letture. Only entries marked True feed
    ''' the range computation.
    ''' </summary>
    Public Property Valida As List(Of Boolean) = New List(Of Boolean)
#End Region

#Region "VARIABILI PRIVATE"
    '------------------------------------------------------------------------------
    ' 	VARIABILI PRIVATE 
    '------------------------------------------------------------------------------

    Private _ccgab As CCTalk_Old

    Private Structure tInfoProceduraCanale
        Public counter_monete As Long
        Public counter_letture As Long
        Public counter_letture_valide As Long
        Public param_letti()() As Integer
        Public flag_lettura_valida() As Boolean
        Public flag_ho_un_numero_di_letture_valide As Boolean
        Public min() As Byte
        Public max() As Byte
        Public toll_scelta As LIVELLO_TOLLERANZA
    End Structure

    ''' <summary>
    ''' The declaration order matters: Load adds the combo items from LOW to ZERO, so
    ''' ComboBoxTolleranze.SelectedIndex equals the enum value and is stored as such in
    ''' toll_scelta_scelto.
    ''' </summary>
    Private Enum LIVELLO_TOLLERANZA
        LOW
        MEDIUM
        HIGH
        ZERO
        num_campi
    End Enum

    ''' <summary>
    ''' States of Automa. Timer1_Tick runs one step per tick; the step may set am, and the new state
    ''' runs on the following tick.
    ''' </summary>
    Private Enum STATI_AUTOMA_PROGR_MONETE
        START
        INIZIO_CANALE
        POLLING
        SCRIVI_FLASH
        NEXT_CANALE
        CONFIRM_FLASH
        FINE_OK
        FINE_ERRORE
        FINE_ABORT
        CHIUDI_FORM
    End Enum

    Private statoAutoma As STATI_AUTOMA_PROGR_MONETE
    Private risultato As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO

    ''' <summary>
    ''' Number of measured parameters per coin. The loops written as 0 To 12 and the 13 range
    ''' controls rely on this value.
    ''' </summary>
    Const NUMERO_PARAMETRI As Integer = 13
    Const NUMERO_CANALI As Integer = 16


    ' Indici dei canali programmati
    Private indiciCanaliProgrammati() As Integer
    Private countCanaliProgrammati As Integer
    ''' <summary>
    ''' Nonzero once any coin has been written to flash. NEXT_CANALE uses it to choose CONFIRM_FLASH
    ''' instead of FINE_OK. SCRIVI_FLASH assigns True, which VB stores as -1 in an Integer.
    ''' </summary>
    Dim flagNecessariaConfirmFlash As Integer
    ''' <summary>
    ''' Tolerance level picked in the combo box. myInfo.toll_scelta holds the level last applied by
    ''' Elabora_Letture, and POLLING recomputes the ranges when the two differ.
    ''' </summary>
    Private toll_scelta_scelto As LIVELLO_TOLLERANZA

    Private flagOpzioniModificaChanged As Boolean

    Private myInfo As tInfoProceduraCanale

    Const NOME_SERIE_PARAM As String = "SERIE1"
#End Region

#Region "METODI PUBBLICI"
    '------------------------------------------------------------------------------
    ' 	METODI PUBBLICI 
    '------------------------------------------------------------------------------

    '------------------------------------------------------------------------------
    ' 	COSTRUTTORE DELLA CLASSE 
    '------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        ' The existing comment in Apri_Form explains the value 3; Apri_Form sets it again before
        ' showing the form.
        Me.Stato = 3
        risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE
        ' One working range per parameter. These are overwritten from the selected coin, or from
        ' new readings, before anything is saved.
        Parametri = New Parametro(NUMERO_PARAMETRI - 1) {}
    End Sub
#End Region

#Region "METODI PRIVATI"
    '------------------------------------------------------------------------------
    ' 	METODI PRIVATI 
    '------------------------------------------------------------------------------

    Private Sub FormGettoModProgMonete_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Builds one RangeControl per parameter in column 1, rows 0 to 12. Every later
        ' GetControlFromPosition(1, i) depends on this layout.
        For i = 0 To 12
            tlpRanges.Controls.Add(New RangeControl(i, Gettoniera.ARM), 1, i)
        Next

        ' _ccgab wraps the device's ccTalk object and is used only by ScriviMoneta for block
        ' writes.
        _ccgab = New CCTalk_Old(objGetto.objCCTalk)

        statoAutoma = STATI_AUTOMA_PROGR_MONETE.START

        ' At least one coin must be enabled: with none, Monete(0) throws and the form fails to
        ' load.
        Monete = (From m In Gettoniera.AreaP.Monete Where m.Abilitata).ToArray()

        Moneta = Monete(0)

        ComboBoxListCoins.Items.Clear()
        ' Each combo item is "ID - CCTalkID". The item index is the index into Monete that
        ' Form_ScriviMoneta uses.
        For i = 0 To Monete.Count - 1
            ComboBoxListCoins.Items.Add(Monete(i).ID & " - " & Monete(i).CCTalkID)
        Next
        ComboBoxListCoins.SelectedIndex = 0
        ' Coin selection stays locked except during POLLING, where Automa enables it on entry to
        ' that state.
        ComboBoxListCoins.Enabled = False

        ComboBoxTolleranze.Items.Clear()
        For i = LIVELLO_TOLLERANZA.LOW To LIVELLO_TOLLERANZA.ZERO
            ComboBoxTolleranze.Items.Add(DirectCast(i, LIVELLO_TOLLERANZA).ToString())
        Next
        ' MEDIUM is the default; INIZIO_CANALE copies the current combo index into
        ' toll_scelta_scelto for each coin.
        ComboBoxTolleranze.SelectedIndex = LIVELLO_TOLLERANZA.MEDIUM

        objSpione.Top = grpBottoni.Top + grpBottoni.Height + 5
        objSpione.Left = (Me.Width - objSpione.Width) / 2
        objSpione.SetLed(UserControlLed.LED_STATUS.OFF)
        Me.Controls.Add(objSpione)


        ' Titolo
        Me.Text = Traduci(FRASI.BUTTON_PROGRAMMAZIONE_MONETE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        lblIDMoneta.Text = Utility.Label("id_moneta")
        lblCanale.Text = Utility.Label("canale")
        lblValore.Text = Utility.Label("valore")
        lblValuta.Text = Utility.Label("valuta")
        lblEscludi.Text = Utility.Label("escludi")
        lblProgrammata.Text = Utility.Label("programmata")

        grpRanges.Text = Utility.Label("Range")
        grpOpzioni.Text = Utility.Label("opzioni")
        grpProgrammazione.Text = Utility.Label("programmazione")
        ButtonChiudi.Text = Traduci(FRASI.ESCI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonEliminaLettura.Text = Traduci(FRASI.ELIMINA_RECORD, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonEliminaTutteLetture.Text = Traduci(FRASI.ELIMINA_RECORD_TUTTI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonSalva.Text = Traduci(FRASI.SALVA_CANALE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        grpLetture.Text = Traduci(FRASI.LETTURE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        lblTolleranza.Text = Traduci(FRASI.TOLLERANZA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        rdoModifica.Text = Traduci(FRASI.MODIFICA_VALORI_PARAMETRI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        rdoNuovo.Text = Traduci(FRASI.CREA_NUOVI_PARAMETRI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        ' Starts the automaton. Timer1_Tick stops the timer, runs one Automa step and then
        ' restarts it with the same interval.
        Timer1.Interval = 1
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the coin selected in the combo box into Moneta and into the text fields, and copies
    ''' its stored ranges into Parametri and the range controls. On Error Resume Next means a
    ''' failing line is skipped and the next one still runs.
    ''' </summary>
    Private Sub Form_ScriviMoneta()

        On Error Resume Next

        ' carico text box
        ' live update
        Moneta = Monete(ComboBoxListCoins.SelectedIndex)

        With Moneta
            txtCanale.Text = .Canale
            txtValore.Text = .Valore
            txtValuta.Text = .Valuta
            chkEsclusa.Checked = .Esclusa
            PictureBox1.Image = If(.Programmata, My.Resources.Ok_16, My.Resources.Synchronize_16)
        End With

        ' Each range control shows the midpoint of the stored range. For example, Min 100 and Max
        ' 151 give (251) \ 2 = 125, using integer division.
        For i = 0 To 12

            Parametri(i).Min = Moneta.Parametri(i).Min
            Parametri(i).Max = Moneta.Parametri(i).Max

            Dim rc As RangeControl = CType(tlpRanges.GetControlFromPosition(1, i), RangeControl)
            rc.Parametro = Parametri(i)
            rc.Valore = (Parametri(i).Max + Parametri(i).Min) \ 2

        Next


    End Sub

    ''' <summary>
    ''' Writes Moneta's record to device flash at Moneta.Indirizzo. The esito argument is not read
    ''' or set here, so failures surface only as exceptions, which SCRIVI_FLASH handles.
    ''' </summary>
    Private Sub ScriviMoneta(ByRef esito As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO)

        Dim full_moneta_buffer() As Byte
        Dim addr_start As Integer
        Dim addr_stop As Integer

        log.Msg("Programmazione Monete; Scrivi Moneta in Flash...", True)

        ' Scrive in Flash Moneta. Comunica eventuali errori
        addr_start = Moneta.Indirizzo
        ' A record is 64 bytes on ARM and 32 otherwise. For example, Indirizzo 128 on ARM gives
        ' the range 128 to 191.
        addr_stop = Moneta.Indirizzo + (If(Gettoniera.ARM, 64, 32)) - 1

        ' The calibration offset is removed before serialising and added back afterwards. If a
        ' block write throws, the Aggiungi call below is not reached, and SCRIVI_FLASH's catch
        ' calls Moneta.Restore.
        Moneta.CalcolaOffset(CalcoloOffset.Rimuovi)

        If Gettoniera.ARM Then
            full_moneta_buffer = Moneta.ScriviVariabili_ARM()
        Else
            full_moneta_buffer = Moneta.ScriviVariabili()
        End If

        ' Sends the record in 16-byte blocks: 4 writes on ARM (for example at 128, 144, 160 and
        ' 176) and 2 otherwise. The buffer returned by ScriviVariabili must hold at least that
        ' many bytes.
        For i = addr_start To addr_stop Step 16
            Dim buffer(15) As Byte
            For j = 0 To 15
                buffer(j) = full_moneta_buffer(i - addr_start + j)
            Next
            _ccgab.FF03_ScriviParametri(i, buffer)
        Next

        Moneta.CalcolaOffset(CalcoloOffset.Aggiungi)

        log.Msg("Programmazione Monete; Scrivi Moneta in Flash= OK", True)

    End Sub

    ''' <summary>
    ''' Appends one reading of 13 parameter values, recomputes the ranges, shows the reading as a
    ''' new grid row and returns False once more than MAX_NUM_LETTURE readings are stored. esito is
    ''' passed through to Elabora_Letture.
    ''' </summary>
    Private Function AggiungiLettura(lettura As Integer(), _
               ByRef esito As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO) As Boolean

        Letture.Add(lettura)

        ' A reading is invalid when every value is 0 or when the first value is 10 or less. For
        ' example, {10, 80, ...} is stored but marked False, shown in red and ignored when ranges
        ' are computed.
        If lettura.All(Function(x) x = 0) Or lettura(0) <= 10 Then
            Valida.Add(False)
            log.Err(ModuloUtility.Stringa_Da_Buffer_Con_Separatore(lettura) & _
                    "; valid=" & False & _
                    "; cnt=" & Letture.Count)
        Else
            Valida.Add(True)
            log.Msg(ModuloUtility.Stringa_Da_Buffer_Con_Separatore(lettura) & _
                                "; valid=" & True & _
                                "; cnt=" & Letture.Count, True)
        End If

        ' Runs after Valida has the new flag, so the new reading already counts toward the ranges.
        Elabora_Letture(esito)

        dgvLetture.Rows.Add()
        dgvLetture.ClearSelection()
        ' Row Letture.Count - 1 is the row just added. This relies on dgvLetture and Letture
        ' always having the same length.
        dgvLetture.FirstDisplayedScrollingRowIndex = Letture.Count - 1
        dgvLetture.Rows(Letture.Count - 1).Selected = True
        dgvLetture.Rows(Letture.Count - 1).DefaultCellStyle.ForeColor = If(Valida(Letture.Count - 1), Color.Black, Color.Red)

        ' The selection colour turns green once at least 15 readings are valid. This is only a
        ' visual cue; the Save button checks the total count in POLLING instead.
        dgvLetture.DefaultCellStyle.SelectionBackColor = If(Valida.Where(Function(x) x).Count >= 15, Color.Green, Color.DarkRed)

        dgvLetture.Rows(Letture.Count - 1).Cells(0).Value = Letture.Count
        ' Column 0 holds the 1-based reading number, and columns 1 to 13 hold the parameter
        ' values.
        For i = 0 To 13 - 1
            dgvLetture.Rows(Letture.Count - 1).Cells(i + 1).Value = lettura(i)
        Next
        ' With 100 or more readings it sets Stato to 340 and fails. POLLING only calls this method
        ' while the count is below 99.
        If Letture.Count > MAX_NUM_LETTURE Then
            log.Err("Analizza_Letture: myInfo.counter_letture=" & Letture.Count)
            Stato = 340
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds every entry of Parametri from scratch on each call: it starts from zero (new mode)
    ''' or from the coin's stored ranges (modify mode), takes the min and max of each parameter over
    ''' the valid readings, widens them by a tolerance, clamps them and stores them. Always returns
    ''' True.
    ''' </summary>
    Private Function Elabora_Letture(ByRef esito As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO) As Boolean

        If Not Moneta.Programmata Then
            log.Msg("flagCanaleVergine=true", True)
        End If

        ' Records which tolerance level was applied, so POLLING can detect a later change in the
        ' combo box.
        myInfo.toll_scelta = toll_scelta_scelto

        If rdoNuovo.Checked Then
            ' tutte le tolleranze partono da 0!
            For i = 0 To NUMERO_PARAMETRI - 1
                Parametri(i).Min = 0
                Parametri(i).Max = 0
            Next
        Else
            ' riparto dalla tolleranza precedente
            For i = 0 To NUMERO_PARAMETRI - 1
                Parametri(i).Min = Moneta.Parametri(i).Min
                Parametri(i).Max = Moneta.Parametri(i).Max
            Next
        End If
        ' Valid readings only, found through the parallel Valida list.
        Dim data = From p In Letture Where Valida(Letture.IndexOf(p))

        ' With no valid reading, Parametri keeps the values just reset above (zeros or the stored
        ' ranges), and the range controls and Stato are left unchanged.
        If data.Count = 0 Then Return True

        For canale As Integer = 0 To NUMERO_PARAMETRI - 1

            Dim mmin As Integer = data.Min(Function(x) x(canale))
            Dim mmax As Integer = data.Max(Function(x) x(canale))
            ' Non-ARM margin, in raw units: a base of 4, or 12 for parameters 9 and 10, plus 4, 2
            ' or 0 for HIGH, MEDIUM or LOW; ZERO means no margin. For example, parameter 9 at HIGH
            ' gets 16, so readings from 100 to 110 become the range 84 to 126.
            Dim overlap As Integer = 4

            ' calcolo delle tolleranze
            If Not Gettoniera.ARM Then
                If canale = 9 Or canale = 10 Then
                    overlap = 12
                End If
                Select Case myInfo.toll_scelta
                    Case LIVELLO_TOLLERANZA.HIGH
                        overlap += 4
                    Case LIVELLO_TOLLERANZA.MEDIUM
                        overlap += 2
                    Case LIVELLO_TOLLERANZA.LOW
                        overlap += 0
                    Case LIVELLO_TOLLERANZA.ZERO
                        overlap = 0
                End Select
            Else ' ARM
                Dim toll_perc As Integer = 0
                Dim toll_min As Integer = 0
                ' ARM minimum margins per parameter. Rows 0, 1 and 2 are used for HIGH, MEDIUM and
                ' LOW, and the column is the parameter index.
                Dim tolls As Integer(,) =
                {
                    {9, 60, 250, 250, 250, 40, 40, 40, 40, 40, 40, 40, 40},
                    {7, 50, 200, 200, 200, 35, 35, 35, 35, 35, 35, 35, 35},
                    {6, 40, 200, 200, 200, 30, 30, 30, 30, 30, 30, 30, 30}
                }

                Select Case myInfo.toll_scelta
                    Case LIVELLO_TOLLERANZA.HIGH
                        toll_min = tolls(0, canale)
                        toll_perc = 68
                    Case LIVELLO_TOLLERANZA.MEDIUM
                        toll_min = tolls(1, canale)
                        toll_perc = 63
                    Case LIVELLO_TOLLERANZA.LOW
                        toll_min = tolls(2, canale)
                        toll_perc = 55
                    Case LIVELLO_TOLLERANZA.ZERO
                        toll_perc = 0
                        toll_min = 0
                End Select

                ' ARM margin is a percentage of the observed spread, but never less than the table
                ' minimum. For example, at MEDIUM with readings from 100 to 120: 20*63/100 = 12.6,
                ' which becomes 13 on assignment to Integer; the table minimum for parameter 0 is
                ' 7, so the margin is 13.
                overlap = (mmax - mmin) * toll_perc / 100
                If overlap < toll_min Then overlap = toll_min
            End If

            ' applico le tolleranze
            mmin -= overlap
            mmax += overlap

            If Not Gettoniera.ARM Then
                ' Non-ARM values are kept within a byte, 0 to 255.
                If mmin < 0 Then mmin = 0
                If mmax > (2 ^ 8 - 1) Then mmax = (2 ^ 8 - 1)
            Else ' ARM
                If myInfo.toll_scelta <> LIVELLO_TOLLERANZA.ZERO Then
                    Dim cons As Double = 0
                    If canale > 0 Then
                        ' cons is the midpoint of parameter 0's range. The loop has already stored
                        ' that range on its first pass, so it includes the margin and, in modify
                        ' mode, the merge with the stored range.
                        cons = (Parametri(0).Min + Parametri(0).Max) / 2
                    End If

                    Select Case canale
                        Case 1
                            mmax += 15
                        Case 3
                            ' Parameter 3 gets 200 more below. For example, readings from 150 to
                            ' 160 at MEDIUM get a margin of max(6, 200) = 200, giving -50 to 360;
                            ' the extra 200 makes the minimum -250, and if cons is below 100 the
                            ' minimum drops to -300.
                            mmin -= 200
                            If cons < 100 Then
                                If mmin < 0 And mmin > -300 Then
                                    mmin = -300
                                End If
                            End If
                            If mmax < 0 Then mmax = 0
                        Case 4
                            ' Parameter 4 follows the same rule as parameter 3, but the threshold
                            ' is cons below 150 and the floor is -600. A negative maximum is
                            ' raised to 0.
                            mmin -= 200
                            If cons < 150 Then
                                If mmin < 0 And mmin > -600 Then
                                    mmin = -600
                                End If
                            End If
                            If mmax < 0 Then mmax = 0

                    End Select
                End If

                ' ARM values are clamped to -4095 to 4095.
                If mmin < (-2 ^ 12 + 1) Then mmin = (-2 ^ 12 + 1)
                If mmax > (2 ^ 12 - 1) Then mmax = (2 ^ 12 - 1)
            End If

            ' New mode replaces the range. Modify mode can only widen it: the lower minimum and
            ' higher maximum of the computed and stored ranges are kept.
            If rdoNuovo.Checked Then
                Parametri(canale).Min = mmin
                Parametri(canale).Max = mmax
            Else
                Parametri(canale).Min = Math.Min(mmin, Parametri(canale).Min)
                Parametri(canale).Max = Math.Max(mmax, Parametri(canale).Max)
            End If

            Dim rc As RangeControl = CType(tlpRanges.GetControlFromPosition(1, canale), RangeControl)
            rc.Min = Parametri(canale).Min
            rc.Max = Parametri(canale).Max

        Next

        ' Set only when at least one valid reading was processed.
        Stato = 1

        Return True

    End Function

    ' STATI AUTOMA PROGRAMMAZIONE MONETE
    Dim am_old As STATI_AUTOMA_PROGR_MONETE
    ''' <summary>
    ''' am is the current state and am_old the state seen on the previous tick. Both start at START,
    ''' so the first START step does not count as a new state.
    ''' </summary>
    Dim am As STATI_AUTOMA_PROGR_MONETE
    Private Sub Automa()
        Try

        Dim flagNuovoStato = False

        ' flagNuovoStato is True only on the first tick spent in a state, and one-time actions
        ' (enabling buttons, logging the result, the final pause) depend on it.
        If am <> am_old Then
            log.Msg("Automa: stato=" & am.ToString, True)
            flagNuovoStato = True
            am_old = am
        End If

        If flagNuovoStato Then
            If am = STATI_AUTOMA_PROGR_MONETE.POLLING Then
                ComboBoxListCoins.Enabled = True
            Else
                ComboBoxListCoins.Enabled = False
            End If
        End If


        Select Case am

                ' --- START ---
            Case STATI_AUTOMA_PROGR_MONETE.START

                Dim errore_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE
                Dim flag_ok As Boolean = True

                ' azzero risultato globale
                risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.IN_CORSO

                ' azzero flag di richiesta di write in flash
                flagNecessariaConfirmFlash = 0

                ' Sized for 16 entries, indices 0 to 15.
                ReDim flagAvvisoGiaDato(15)
                ReDim flag_clear_min_max(15)

                objSpione.SetLed(UserControlLed.LED_STATUS.ROTATE)

                ' entro in modalità test con CCTalk, attivando gli opto
                errore_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE ' valore fittizio
                ' The device must be in test mode before coin readings can be taken; on failure
                ' the session ends in FINE_ERRORE.
                If Not objGetto.Tx_CCTalk_Enter_Test_Mode_(errore_comunicazione) Then
                    log.Err("Tx_CCTalk_Enter_Test_Mode_=false! res_comm=" & errore_comunicazione.ToString)
                    am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                    Exit Sub
                End If
                am = STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE

                ' --- INIZIO_CANALE ---
            Case STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE

                ' Per-coin reset: clears any pending request and keeps Save and Exit disabled
                ' until POLLING enables them.
                _azione = AzioneProgMonete.Nessuna
                flagReqSalvaCanale = False
                flagReqChiudi = False
                ButtonSalva.Enabled = False
                ButtonChiudi.Enabled = False

                toll_scelta_scelto = ComboBoxTolleranze.SelectedIndex

                ' Also sets _counter to -1, so the first poll for this coin only takes a baseline
                ' of the insertion counter.
                ClearElencoLetture()
                Form_ScriviMoneta()

                ' A programmed coin starts in modify mode, so new readings can only widen its
                ' stored ranges. An unprogrammed coin is forced into new mode with the options
                ' group locked.
                If Moneta.Programmata Then
                    rdoNuovo.Checked = False
                    rdoModifica.Checked = True
                Else
                    rdoNuovo.Checked = True
                    grpOpzioni.Enabled = False
                End If

                am = STATI_AUTOMA_PROGR_MONETE.POLLING

            Case STATI_AUTOMA_PROGR_MONETE.POLLING


                Dim flag_ok As Boolean = True
                Dim flagNuovaLetturaMoneta = False
                Dim counter_monete As Integer

                ' On repeat ticks it logs how long the previous poll cycle took; the first tick in
                ' the state enables the Exit button instead.
                If Not flagNuovoStato Then
                    log.Msg(cronoDebug.LeggiTempoMillisec & " ms", True)
                Else
                    ButtonChiudi.Enabled = True
                End If

                cronoDebug.Parti()

                ' Manual mode enables editing of the range controls and allows saving at any time.
                ' Automatic mode allows saving only after 15 readings (valid or not) and allows
                ' switching between new and modify only before the first reading of a programmed
                ' coin.
                If rdoManuale.Checked Then
                    grpRanges.Enabled = True
                    ComboBoxTolleranze.Enabled = False
                    ButtonSalva.Enabled = True
                    grpOpzioni.Enabled = False
                Else
                    grpRanges.Enabled = False
                    ComboBoxTolleranze.Enabled = True
                    grpOpzioni.Enabled = Letture.Count = 0 And Moneta.Programmata
                    ButtonSalva.Enabled = Letture.Count >= 15
                End If


                ' Tolerance changes are applied only after the 250 ms window started by the combo
                ' handler has passed and only if readings exist; the step then ends without
                ' polling the device.
                If (myInfo.toll_scelta <> toll_scelta_scelto) And cronoFiltro1.TimeoutExpired() And Letture.Count > 0 Then

                    Elabora_Letture(risultato)

                    Exit Sub
                End If

                Dim errore_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE
                errore_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
                ' Polls the device's insertion counter. A communication failure is turned into a
                ' Stato code and ends the session.
                If Not objGetto.Tx_CCTalk_226_Request_Insertion_Counter(counter_monete, errore_comunicazione, True) Then


                    log.Err("Tx_CCtalk_226_Request_Insertion_Counter: res_comm=" & errore_comunicazione.ToString)
                    Stato = ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(errore_comunicazione)
                    am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                    Exit Sub
                End If

                '' verifico che la moneta ha un numero > a quello precedente
                If _counter < 0 Then
                    _counter = counter_monete
                    Exit Sub
                ElseIf _counter <> counter_monete Then
                    _counter = counter_monete
                    errore_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE

                    Dim lett() As Integer = Nothing
                    ' ARM devices return 26 bytes (two per parameter); the others return
                    ' NUMERO_PARAMETRI values.
                    If Not objGetto.Tx_CCTalk_Leggi_Parametri_Moneta_(lett, errore_comunicazione, If(Gettoniera.ARM, 26, NUMERO_PARAMETRI)) Then
                        log.Err("Tx_CCTalk_Leggi_Parametri_Moneta: res_comm=" & errore_comunicazione.ToString)
                        Stato = ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(errore_comunicazione)
                        am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                        Exit Sub

                    End If

                    Dim legg() As Integer = New Integer(NUMERO_PARAMETRI - 1) {}
                    If Gettoniera.ARM Then
                        ' Joins each little-endian byte pair and sign-extends it from 16 bits. For
                        ' example, bytes 16 and 255 give 16 + 255*256 = 65296; bit 15 is set, so
                        ' the value becomes 65296 - 65536 = -240.
                        For i = 0 To 25 Step 2
                            legg(i \ 2) = lett(i) + (lett(i + 1) * 256)
                            If (legg(i \ 2) And 2 ^ 15) > 0 Then
                                legg(i \ 2) -= 2 ^ 16
                            End If
                        Next
                    Else
                        legg = lett
                    End If

                    Dim buffer_param(NUMERO_PARAMETRI - 1) As Integer  ' Integer perche' [SW]+20 
                    ' Adds the calibration offsets from AreaP. On ARM the offset is simply added;
                    ' otherwise ElaboraValoreConOffset combines the value and the offset.
                    For numero_parametro = 0 To 12

                        If Gettoniera.ARM Then
                            buffer_param(numero_parametro) = legg(numero_parametro) + Gettoniera.AreaP.OffSets(numero_parametro)
                        Else
                            buffer_param(numero_parametro) = objGetto.ElaboraValoreConOffset(legg(numero_parametro), Gettoniera.AreaP.OffSets(numero_parametro))
                        End If

                    Next

                    ' Aggiorno lettura, non nuova lettura
                    For i = 0 To 12
                        Dim control_ok = False
                        Try
                            Dim rc As RangeControl = CType(tlpRanges.GetControlFromPosition(1, i), RangeControl)
                            rc.Valore = buffer_param(i)
                            control_ok = True
                        Catch ex As Exception
                            log.Ex("", ex)
                            control_ok = False
                        End Try
                        If Not control_ok Then
                            log.Err(String.Format("{0};{1}", i, buffer_param(i)))
                        End If
                    Next

                    ' Only automatic mode stores the reading. At 99 stored readings, further
                    ' insertions are still shown in the range controls but not recorded.
                    If rdoAuto.Checked Then

                        If Letture.Count < MAX_NUM_LETTURE Then
                            If Not AggiungiLettura(buffer_param, risultato) Then
                                log.Err("Aggiungi_Nuova_Lettura: risultato=" & risultato.ToString)
                                am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                                Exit Sub
                            End If
                        Else
                        End If
                    End If
                End If

                Select Case _azione
                    Case AzioneProgMonete.Salva
                        ' Chr(65 + index) gives the coin's letter in the message: index 0 gives
                        ' "A", and index 2 gives "C".
                        Dim msg As String = String.Format(Traduci(FRASI.RICHIESTA_CONFERMA_SALVA_DATI_CANALE, OPZIONI_TRADUCI_FRASE.AS_IT_IS), Chr(65 + ComboBoxListCoins.SelectedIndex))
                        If MostraMessageBox_Question_YesNo(msg, "") = Windows.Forms.DialogResult.Yes Then
                            am = STATI_AUTOMA_PROGR_MONETE.SCRIVI_FLASH
                            Exit Sub
                        Else
                            _azione = AzioneProgMonete.Nessuna
                        End If
                    ' Exit, or a coin chosen in the combo box, while 15 or more readings exist
                    ' asks whether to save. Yes writes to flash; No skips saving and goes to the
                    ' next step (NEXT_CANALE for Exit, INIZIO_CANALE for a coin change). Any other
                    ' answer leaves the request pending, so the question is asked again on the
                    ' next tick.
                    Case AzioneProgMonete.Esci, AzioneProgMonete.LeggiCanale

                        If Valida.Count >= 15 Then
                            Dim msg As String = String.Format(Traduci(FRASI.DOMANDA_SALVA_DATI_CANALE, OPZIONI_TRADUCI_FRASE.AS_IT_IS), Chr(65 + ComboBoxListCoins.SelectedIndex))
                            Select Case MostraMessageBox(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Question, "")
                                Case Windows.Forms.DialogResult.Yes
                                    am = STATI_AUTOMA_PROGR_MONETE.SCRIVI_FLASH
                                    Exit Sub
                                Case Windows.Forms.DialogResult.No
                                    am = If(_azione = AzioneProgMonete.Esci, STATI_AUTOMA_PROGR_MONETE.NEXT_CANALE, STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE)
                                    Exit Sub
                                Case Else
                            End Select
                        Else
                            ' With fewer than 15 readings nothing is saved. A coin change still
                            ' inside its 250 ms window restarts on the newly selected coin; every
                            ' other case goes to NEXT_CANALE.
                            If _azione = AzioneProgMonete.LeggiCanale And Not cronoFiltro1.TimeoutExpired Then
                                am = STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE
                                Exit Sub
                            Else
                                am = STATI_AUTOMA_PROGR_MONETE.NEXT_CANALE
                                Exit Sub
                            End If
                        End If
                End Select

                '' --- SCRIVI_FLASH ---
            Case STATI_AUTOMA_PROGR_MONETE.SCRIVI_FLASH
                Try


                    ' In manual mode the ranges written are the ones edited in the range controls,
                    ' not those computed from readings.
                    If rdoManuale.Checked Then
                        For i = 0 To NUMERO_PARAMETRI - 1
                            Dim rc As RangeControl = CType(tlpRanges.GetControlFromPosition(1, i), RangeControl)
                            Parametri(i).Min = rc.Min
                            Parametri(i).Max = rc.Max
                        Next
                    End If

                    For i As Integer = 0 To UBound(Parametri)
                        Moneta.Parametri(i).Min = Parametri(i).Min
                        Moneta.Parametri(i).Max = Parametri(i).Max
                    Next


                    ' Set before writing, so CONFIRM_FLASH is still reached at the end even if a
                    ' later coin is not saved.
                    flagNecessariaConfirmFlash = True
                    ScriviMoneta(risultato)
                    ' After a coin change the combo already points at the new coin, so
                    ' INIZIO_CANALE loads it. After Save or Exit, NEXT_CANALE either moves to the
                    ' next coin or ends the session.
                    am = If(_azione = AzioneProgMonete.LeggiCanale, STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE, STATI_AUTOMA_PROGR_MONETE.NEXT_CANALE)
                Catch ex As Eccezione
                    Moneta.Restore()
                    am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                End Try


            Case STATI_AUTOMA_PROGR_MONETE.NEXT_CANALE

                ' The session ends after the last coin or on Exit; otherwise the next coin is
                ' selected, which also starts the 250 ms window through SelectedIndexChanged.
                If ComboBoxListCoins.SelectedIndex = Monete.Count - 1 Or (_azione = AzioneProgMonete.Esci) Then
                    If flagNecessariaConfirmFlash <> 0 Then
                        am = STATI_AUTOMA_PROGR_MONETE.CONFIRM_FLASH
                    Else
                        am = STATI_AUTOMA_PROGR_MONETE.FINE_OK
                    End If

                Else
                    ComboBoxListCoins.SelectedIndex += 1
                    am = STATI_AUTOMA_PROGR_MONETE.INIZIO_CANALE
                End If

            Case STATI_AUTOMA_PROGR_MONETE.CONFIRM_FLASH
                Dim comando_coretto As Boolean = True
                ' Commits the written records. On failure ERR_SCRITTURA_FLASH is kept, because
                ' FINE_ERRORE overwrites only OK and IN_CORSO.
                If objGetto.Tx_CCTalk_Conferma_In_Flash(5) = False Then
                    comando_coretto = False
                    log.Err("Tx_CCTalk_Conferma_In_Flash=false!")
                    risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERR_SCRITTURA_FLASH
                Else
                    am = STATI_AUTOMA_PROGR_MONETE.FINE_OK
                End If
                If comando_coretto = False Then
                    am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
                End If
            Case STATI_AUTOMA_PROGR_MONETE.FINE_OK
                risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.OK

                If flagNuovoStato Then
                End If
                am = STATI_AUTOMA_PROGR_MONETE.CHIUDI_FORM

                ' --- FINE_ERRORE ---
            Case STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE

                ' aggiorno variabili risultato e stato

                If flagNuovoStato Then
                    ' Replaces only OK and IN_CORSO with the generic ERRORE, so a specific code
                    ' set earlier survives into Apri_Form's return value.
                    If risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.OK Or
                        risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.IN_CORSO Then

                        risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE
                    End If
                    log.Err("Fine: risultato=" & risultato.ToString)
                End If
                am = STATI_AUTOMA_PROGR_MONETE.CHIUDI_FORM

            Case STATI_AUTOMA_PROGR_MONETE.FINE_ABORT
                risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
                log.Err("Fine: risultato=" & risultato.ToString)
                am = STATI_AUTOMA_PROGR_MONETE.CHIUDI_FORM

            ' Close triggers FormClosing. If _azione is not Esci there, closing is cancelled and
            ' _azione becomes Esci; the next tick, still in this state, calls Close again and the
            ' form then closes.
            Case STATI_AUTOMA_PROGR_MONETE.CHIUDI_FORM
                If flagNuovoStato Then
                    Aspetta(500)
                End If
                Close()

            Case Else
                log.Err("stato_automa=" & am)
                risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE
                am = STATI_AUTOMA_PROGR_MONETE.CHIUDI_FORM

        End Select

        Catch ex As Exception
            log.Ex("Automa", ex)
            am = STATI_AUTOMA_PROGR_MONETE.FINE_ERRORE
            risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected reading from Letture, Valida and the grid at the same index, renumbers
    ''' the rows that follow it and recomputes the ranges. Errors are skipped silently.
    ''' </summary>
    Private Sub EliminaLetturaSelezionata()

        Dim indice As Integer

        On Error Resume Next

        If dgvLetture.SelectedRows.Count <= 0 Then Exit Sub
        indice = dgvLetture.SelectedRows(0).Index
        Letture.RemoveAt(indice)
        Valida.RemoveAt(indice)
        dgvLetture.Rows.RemoveAt(indice)

        For i = indice To dgvLetture.RowCount - 1
            dgvLetture.Rows(i).Cells(0).Value = i + 1
        Next

        Elabora_Letture(risultato)

    End Sub

    ''' <summary>
    ''' Rebuilds the reading list from the first counter_letture entries of myInfo.param_letti: it
    ''' copies them, clears the lists and the grid, and adds each entry back through
    ''' AggiungiLettura, logging any entry that is refused. Returns immediately when the grid is
    ''' empty.
    ''' </summary>
    Private Sub RielaboraTutteLetture()

        On Error Resume Next

        If dgvLetture.Rows.Count <= 0 Then Exit Sub

        Dim conta_letture As Integer = 0
        Dim vettore_letture()() As Integer
        For i = 0 To myInfo.counter_letture - 1
            ReDim Preserve vettore_letture(conta_letture)
            vettore_letture(conta_letture) = myInfo.param_letti(i)
            conta_letture += 1
        Next

        ClearElencoLetture()

        For i = 0 To conta_letture - 1
            Dim risultatoCollaudoTemp As ModuleCodiciErrore.CODICI_RESULT_COLLAUDO

            If Not AggiungiLettura(vettore_letture(i), risultatoCollaudoTemp) Then
                log.Err("RielaboraTutteLetture: Aggiungi_Nuova_Lettura=false!")
            Else
                If Not Elabora_Letture(risultato) Then
                    log.Err("RielaboraTutteLetture: Elabora_Letture=false!")
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Empties the readings and the grid together, keeping them the same length, and resets the
    ''' counter baseline so the next poll only records the current insertion count.
    ''' </summary>
    Private Sub ClearElencoLetture()

        ' svuoto contenitori
        Letture.Clear()
        Valida.Clear()
        dgvLetture.Rows.Clear()

        _counter = -1

    End Sub

#End Region

#Region "METODI PUBBLICI"
    '------------------------------------------------------------------------------
    ' 	METODI PUBBLICI 
    '------------------------------------------------------------------------------

    Public Function Apri_Form(ByRef codice_ritorno As Integer) As Boolean

        Try

            ' Shows the form modally; the automaton runs during ShowDialog. The return value is
            ' True only when the final result is OK, and codice_ritorno receives the result code
            ' either way.
            Stato = 3 ' impostato tale stato perche' nella form di programmazione non e' ammesso lo stato "quasi pronta" e "pronta"
            risultato = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE

            Me.ShowDialog()

            codice_ritorno = risultato
            Return If(codice_ritorno = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.OK, True, False)
        Catch ex As Exception
            log.Ex("Apri_Form", ex)
            codice_ritorno = ModuleCodiciErrore.CODICI_RESULT_COLLAUDO.ERRORE
        End Try

        Return False


    End Function

#End Region

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        On Error Resume Next

        ' The timer is stopped while Automa runs. Message boxes in Automa keep processing window
        ' messages, so a running timer could start a second, overlapping Automa step.
        Timer1.Enabled = False

        Automa()

        ' Both delete buttons follow the grid on every tick, so they are enabled only while at
        ' least one reading is shown.
        ButtonEliminaLettura.Enabled = dgvLetture.Rows.Count > 0
        ButtonEliminaTutteLetture.Enabled = dgvLetture.Rows.Count > 0

        Timer1.Interval = 1
        Timer1.Enabled = True

    End Sub

    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        ' Only records the request; POLLING shows the confirmation on its next tick and sets the
        ' Save button's Enabled state again on each tick.
        _azione = AzioneProgMonete.Salva
        ButtonSalva.Enabled = False
    End Sub

    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click
        _azione = AzioneProgMonete.Esci
    End Sub

    Private Sub ButtonEliminaLettura_Click(sender As Object, e As EventArgs) Handles ButtonEliminaLettura.Click

        On Error Resume Next

        ButtonEliminaLettura.Enabled = False

        EliminaLetturaSelezionata()

        ButtonEliminaLettura.Enabled = True

    End Sub

    Private Sub ButtonEliminaTutteLetture_Click(sender As Object, e As EventArgs) Handles ButtonEliminaTutteLetture.Click


        On Error Resume Next

        ButtonEliminaTutteLetture.Enabled = False

        Dim msg As String = Traduci(FRASI.RICHIESTA_CONFERMA_ELIMINA_RECORDS, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        If MostraMessageBox_Question_YesNo(msg, "") = Windows.Forms.DialogResult.Yes Then
            ClearElencoLetture()
        End If

        ButtonEliminaTutteLetture.Enabled = True


    End Sub

    Private Sub ComboBoxTolleranze_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxTolleranze.SelectionChangeCommitted
        ' The new level is recorded at once, but POLLING applies it only after 250 ms have passed
        ' without another change.
        toll_scelta_scelto = ComboBoxTolleranze.SelectedIndex
        cronoFiltro1.SetTimeoutMs(250)
    End Sub

    Private Sub RadioButtonEdit_CheckedChanged(sender As Object, e As EventArgs) Handles rdoModifica.CheckedChanged
    End Sub

    Private Sub ComboBoxListCoins_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxListCoins.SelectedIndexChanged
        ' Also fires when NEXT_CANALE changes the selection in code, so each coin starts with a
        ' fresh 250 ms window.
        cronoFiltro1.SetTimeoutMs(250)
    End Sub

    Private Sub ComboBoxListCoins_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxListCoins.SelectionChangeCommitted
        cronoFiltro1.SetTimeoutMs(250)
        ' A user selection asks POLLING to leave the current coin, possibly after offering to
        ' save, and to restart on the chosen coin.
        _azione = AzioneProgMonete.LeggiCanale
    End Sub

    Private Sub FormGettoModProgMonete_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Stops the automaton so no further step runs after the form has closed.
        Timer1.Enabled = False
    End Sub

    Private Sub FormGettoModProgMonete_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing by the user while any other request is pending becomes an Exit request handled
        ' by POLLING; the form closes only once _azione is already Esci.
        If _azione <> AzioneProgMonete.Esci Then
            _azione = AzioneProgMonete.Esci
            e.Cancel = True
        Else
            e.Cancel = False
        End If


    End Sub

End Class
