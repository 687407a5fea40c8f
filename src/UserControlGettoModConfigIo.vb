''' <summary>
''' Edits one I/O configuration entry (a CDbGettoniera.tIOConfigData) picked from ComboBoxConfigOut,
''' which Popola_Combo_Config_Io fills from elencoConfigSingoloIo while recording in
''' ComboBoxCfgScegliSingoloIoSaveIndex which list index each combo position stands for. Choosing a
''' position loads the entry into the controls (Imposta_Valori_Campi_Riga), then shows or hides
''' controls by the entry's flags and activate code
''' (Nascondi_Visualizza_Campi_Riga_In_Base_A_Scelta). Leggi_Valori_Campi_Riga reads the controls
''' back into a record, scaling times by coeff_base_tempi_ and putting polarity in bit 7 of type.
''' flagDisableSelectedIndexChanged stops the selection handler while combos are filled or selected
''' from code. The warning combo is filled on Load, and Popola_Combo_Config_Io must run before
''' anything that reads the position map.
''' </summary>
Public Class UserControlGettoModConfigIo

    ''' <summary>
    ''' These are the bit_mask2 byte values for warning/alarm entries; the warning combo shows them
    ''' in the order of elenvoValoriAlarmBitMask, so a combo position turns into a value through
    ''' that array.
    ''' </summary>
    Public Enum VALORI_ALARM_BIT_MASK
        NOT_PROGRAMMED = &H0
        CREDIT = &H20
        TIMEOUT = &H40
    End Enum

    ''' <summary>
    ''' tipo is not read, so the scale is the same for every entry: a shown time is 5 times the
    ''' stored one, capped at 1000 (stored 200), and each step of 100 moves the stored value by 20.
    ''' </summary>
    Public Sub Imposta_BaseTempi_In_Base_A_Tipo(tipo As Byte)
        coeff_base_tempi_ = 5
        max_valore_tempi_ = 1000
        NumericUpDownCfgTimeOn.Increment = 100
        NumericUpDownCfgTimeOff.Increment = 100
        NumericUpDownCfgIOActValue.Increment = 1
    End Sub


    ''' <summary>
    ''' Selects the first combo position whose entry has this activate and type, ignoring bit 7;
    ''' with no match, position 0 is selected.
    ''' </summary>
    Public Sub Seleziona_Indice_Combo_Config(activate As Byte, tipo As Byte)
        Dim i As Integer
        Dim k As Integer
        Dim k_active As Integer

        On Error Resume Next

        ' With the flag set, the selection handler exits early, so this selection does not reload
        ' the fields; the caller has to refresh them.
        flagDisableSelectedIndexChanged = True

        k_active = 0
        For i = 0 To UBound(ComboBoxCfgScegliSingoloIoSaveIndex)
            k = ComboBoxCfgScegliSingoloIoSaveIndex(i)
            ' &H7F drops bit 7, the polarity bit, so type &H83 matches tipo &H03.
            If elencoConfigSingoloIo(k).dati_cfg_io.activate = activate And (elencoConfigSingoloIo(k).dati_cfg_io.type And &H7F) = (tipo And &H7F) Then
                k_active = i
                Exit For
            End If
        Next

        ComboBoxConfigOut.SelectedIndex = k_active
        flagDisableSelectedIndexChanged = False
    End Sub

    ''' <summary>
    ''' activate and type come from the selected list entry and not from the controls. The not-used
    ''' entry gets its defaults and no control is read; any other entry takes polarity, masks, times
    ''' and activate value from the controls.
    ''' </summary>
    Public Sub Leggi_Valori_Campi_Riga(ByRef dati As CDbGettoniera.tIOConfigData)
        Dim index_elenco As Integer
        Dim index2 As Integer
        Dim activate_value As Integer

        On Error Resume Next

        index_elenco = ComboBoxConfigOut.SelectedIndex
        index2 = ComboBoxCfgScegliSingoloIoSaveIndex(index_elenco)
        activate_value = elencoConfigSingoloIo(index2).dati_cfg_io.activate

        dati.activate = elencoConfigSingoloIo(index2).dati_cfg_io.activate

        dati.type = elencoConfigSingoloIo(index2).dati_cfg_io.type

        If dati.is_not_used() Then
            dati.applica_default()
        Else
            ' Bit 7 of type holds the polarity set by CheckBoxHL; bits 0-6 keep the entry's type.
            If CheckBoxHL.Checked Then
                dati.type = dati.type Or &H80
            Else
                dati.type = dati.type And &H7F
            End If

            dati.bit_mask1 = UserControlCheckBoxMask1.LeggiByte
            dati.bit_mask2 = UserControlCheckBoxMask2.LeggiByte

            '#Attenzione - Restringimento del tipo -> Possibile perdita di dati
            If activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_1_SORTER Then
                ' A sorter shows only the second checkbox byte, so mask1 is written as 0.
                dati.bit_mask1 = 0

            ElseIf activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_7_WARNING_ALARM Then
                ' For warning/alarm both checkbox bytes are hidden: mask1 becomes 0 and mask2 is
                ' the enum value at the warning combo's position.
                dati.bit_mask1 = 0

                Dim valoreScelto As Integer
                valoreScelto = ComboBoxWarning.SelectedIndex

                If valoreScelto >= 0 And valoreScelto <= UBound(listaValoriMaskAlarm) Then
                    dati.bit_mask2 = elenvoValoriAlarmBitMask(ComboBoxWarning.SelectedIndex)
                Else
                    ' With no valid selection (index -1), mask2 becomes 0, the NOT_PROGRAMMED
                    ' value.
                    dati.bit_mask2 = 0
                End If
            End If

            Dim t As Integer

            ' The control is read only when the entry enables this timer, otherwise the stored
            ' time is kept. The Double quotient is rounded into t, so a shown 100 becomes 100 / 5
            ' = 20 and a shown 102 gives 20.4, which becomes 20.
            If elencoConfigSingoloIo(index2).flag_en_timer_on Then
                t = NumericUpDownCfgTimeOn.Value : t = t / coeff_base_tempi_ : dati.time_on = t
            Else
                dati.time_on = elencoConfigSingoloIo(index2).dati_cfg_io.time_on
            End If
            If elencoConfigSingoloIo(index2).flag_en_timer_off Then
                t = NumericUpDownCfgTimeOff.Value : t = t / coeff_base_tempi_ : dati.time_off = t
            Else
                dati.time_off = elencoConfigSingoloIo(index2).dati_cfg_io.time_off
            End If

            '#Attenzione - Conversione da "Decimal" a "UInt16" può causare arrotondamento, overflow o perdita della precisione
            dati.activate_value = NumericUpDownCfgIOActValue.Value
        End If

        ' Debug label, visible only to super users, with the record as HexConv-style parameters.
        LabelDbg.Text = dati.get_stringa_param_hex()
    End Sub

    ''' <summary>
    ''' Loads a record into the controls. Times are multiplied by the scale and capped at the
    ''' maximum: stored 20 shows as 100, and stored 250 gives 1250, shown as 1000.
    ''' </summary>
    Public Sub Imposta_Valori_Campi_Riga(dati As CDbGettoniera.tIOConfigData)
        Dim t As Integer
        Dim k As Integer

        On Error Resume Next

        UserControlCheckBoxMask1.ScriviByte(dati.bit_mask1)
        UserControlCheckBoxMask2.ScriviByte(dati.bit_mask2)

        ' For activate &H7 the warning combo goes to the position whose enum value equals
        ' bit_mask2. With no match it stays at position 0 (NOT_PROGRAMMED), and other activate
        ' codes also get position 0.
        If dati.activate = &H7 Then
            ComboBoxWarning.SelectedIndex = 0
            For k = 0 To UBound(elenvoValoriAlarmBitMask)
                If dati.bit_mask2 = elenvoValoriAlarmBitMask(k) Then
                    ComboBoxWarning.SelectedIndex = k
                End If
            Next
        Else
            ComboBoxWarning.SelectedIndex = 0
        End If

        ' This must run before Maximum and Value are set, because it sets coeff_base_tempi_ and
        ' max_valore_tempi_, which they use.
        Imposta_BaseTempi_In_Base_A_Tipo(dati.type)

        NumericUpDownCfgTimeOn.Maximum = max_valore_tempi_
        NumericUpDownCfgTimeOff.Maximum = max_valore_tempi_

        t = dati.time_on * coeff_base_tempi_ : NumericUpDownCfgTimeOn.Value = Math.Min(t, max_valore_tempi_)
        t = dati.time_off * coeff_base_tempi_ : NumericUpDownCfgTimeOff.Value = Math.Min(t, max_valore_tempi_)

        '#Attenzione - Conversione da "UInt16" a "Decimal" può causare arrotondamento, overflow o perdita della precisione
        NumericUpDownCfgIOActValue.Value = dati.activate_value

        ' Debug text: activate followed by type, each passed to HexConv with width 2.
        TextBoxDebugActiveMode.Text = HexConv(dati.activate, 2, False) + HexConv(dati.type, 2, False)

        ' Setting Checked raises CheckedChanged only if the value changes, so the explicit
        ' AggiornaImmagineHL call below keeps the image current when it does not.
        CheckBoxHL.Checked = (dati.type And &H80)

        AggiornaImmagineHL()

        LabelDbg.Text = dati.get_stringa_param_hex()
    End Sub

    ''' <summary>
    ''' Sets which controls are visible and what their captions say, from the selected entry's
    ''' flags, activate code and type. It reads ComboBoxWarning.SelectedIndex, so
    ''' Imposta_Valori_Campi_Riga must have run first.
    ''' </summary>
    Public Sub Nascondi_Visualizza_Campi_Riga_In_Base_A_Scelta()
        Dim j As Integer

        On Error Resume Next

        Const LABEL_MASCHERA_CANALI As String = "Canali"
        Const LABEL_MASCHERA_IMPULSI As String = "Senso"
        Const LABEL_MASCHERA_ALLARMI As String = "Alarm/Warning"

        Dim k As Integer
        Dim index_elenco As Integer
        Dim index2 As Integer
        Dim activate_value As Integer
        Dim type_value As Integer
        Dim enActivateValue As Boolean

        Me.BackColor = Color.White

        index_elenco = ComboBoxConfigOut.SelectedIndex
        index2 = ComboBoxCfgScegliSingoloIoSaveIndex(index_elenco)
        activate_value = elencoConfigSingoloIo(index2).dati_cfg_io.activate
        type_value = elencoConfigSingoloIo(index2).dati_cfg_io.type
        ' Starts from the entry's flag; a warning entry set to TIMEOUT turns it on below.
        enActivateValue = elencoConfigSingoloIo(index2).flag_en_activate_value

        ' With flag_en_bit_mask off, every mask and warning control is hidden, whatever the
        ' activate code is.
        If elencoConfigSingoloIo(index2).flag_en_bit_mask Then
            ' For no function or coin change, both bytes show as 16 coin positions: mask1 bits are
            ' labelled 9-16 and mask2 bits 1-8.
            If activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_0_NO_FUNCTION _
            Or activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_2_COIN_CHANGE Then

                For j = 0 To 7
                    UserControlCheckBoxMask1.ScriviBitLabel(j, (9 + j).ToString)
                    UserControlCheckBoxMask2.ScriviBitLabel(j, (1 + j).ToString)
                Next j

                LabelMask1.Text = Traduci(FRASI.COIN_POSITION, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA) + ":"
                LabelMask1.Left = UserControlCheckBoxMask1.Left

                LabelWarning.Visible = False
                ComboBoxWarning.Visible = False

                LabelMask1.Visible = True
                UserControlCheckBoxMask1.Visible = True
                UserControlCheckBoxMask2.Visible = True

            ElseIf activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_1_SORTER Then
                ' A sorter uses only mask2 (labels 1-8), so the caption moves to mask2's left edge
                ' because mask1 is hidden.
                LabelMask1.Text = Traduci(FRASI.SORTER_DIRECTION, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA) + ":"

                For j = 0 To 7
                    UserControlCheckBoxMask2.ScriviBitLabel(j, (1 + j).ToString)
                Next j
                LabelMask1.Left = UserControlCheckBoxMask2.Left

                LabelWarning.Visible = False
                ComboBoxWarning.Visible = False

                LabelMask1.Visible = True
                UserControlCheckBoxMask1.Visible = False
                UserControlCheckBoxMask2.Visible = True

            ElseIf activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_7_WARNING_ALARM Then
                ' A warning/alarm entry uses the warning combo in place of the checkbox bytes.
                LabelWarning.Visible = True
                ComboBoxWarning.Visible = True

                LabelMask1.Visible = False
                UserControlCheckBoxMask1.Visible = False
                UserControlCheckBoxMask2.Visible = False

                ' With TIMEOUT chosen, the value field is shown even if the entry's
                ' flag_en_activate_value is off; ComboBoxWarning_SelectedIndexChanged uses the
                ' same rule.
                If elenvoValoriAlarmBitMask(ComboBoxWarning.SelectedIndex) = VALORI_ALARM_BIT_MASK.TIMEOUT Then
                    enActivateValue = True
                Else
                End If
            End If
        Else
            UserControlCheckBoxMask1.Visible = False
            UserControlCheckBoxMask2.Visible = False
            LabelMask1.Visible = False
            ComboBoxWarning.Visible = False
            LabelWarning.Visible = False
        End If

        ' Timer visibility follows the same flags that Leggi_Valori_Campi_Riga checks before
        ' reading the timers.
        NumericUpDownCfgTimeOn.Visible = elencoConfigSingoloIo(index2).flag_en_timer_on
        NumericUpDownCfgTimeOff.Visible = elencoConfigSingoloIo(index2).flag_en_timer_off
        LabelTimeOn.Visible = elencoConfigSingoloIo(index2).flag_en_timer_on
        LabelTimeOff.Visible = elencoConfigSingoloIo(index2).flag_en_timer_off

        LabelTimeOn.Text = Traduci(FRASI.TIME_ON, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
        LabelTimeOff.Text = Traduci(FRASI.TIME_OFF, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)

        NumericUpDownCfgIOActValue.Visible = enActivateValue
        LabelValore.Visible = enActivateValue

        LabelValore.Text = Traduci(FRASI.VALORE, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)

        ' type_value is the entry's unmasked type; these cases only change the caption of the
        ' value field. Types &H3 and &H4 get a time in seconds, &H1 with coin change gets a pulse
        ' count, and &H5 with warning alarm gets a time.
        Select Case type_value
            Case &H3, &H4 ':  'Output Enable relay  - Output relativo alla configurazione e allo status di sistema (in idle o non esiste credito o esiste credito)
                LabelValore.Text = Traduci(FRASI.TEMPO, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA) + " (sec)"

            Case &H1
                If activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_2_COIN_CHANGE Then  'Coin Hopper
                    LabelValore.Text = Traduci(FRASI.NUMERO_IMPULSI, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA)
                End If

            Case &H5
                If activate_value = CDbGettoniera.VALORI_IO_ACTIVATE.ACTIVATE_VALUE_7_WARNING_ALARM Then
                    LabelValore.Text = Traduci(FRASI.TEMPO, OPZIONI_TRADUCI_FRASE.PRIMA_LETTERA_MAIUSCOLA) + " (sec)"
                End If

        End Select

        ' Entries with activate &HFF have no polarity control.
        CheckBoxHL.Visible = (activate_value <> &HFF)
        LabelHL.Visible = (activate_value <> &HFF)
        LabelHL.Text = Traduci(FRASI.POLARITA, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
    End Sub

    ''' <summary>
    ''' Each item is the enum name in lower case, with spaces in place of underscores, then the
    ''' number: " not programmed (0)", " credit (32)", " timeout (64)". An item's position equals
    ''' its index in elenvoValoriAlarmBitMask, and both read and load depend on that.
    ''' </summary>
    Public Sub Popola_Combo_Warning()
        Dim i As Integer

        On Error Resume Next

        flagDisableSelectedIndexChanged = True

        ComboBoxWarning.Items.Clear()

        For i = 0 To UBound(elenvoValoriAlarmBitMask)
            Dim k = elenvoValoriAlarmBitMask(i)
            ComboBoxWarning.Items.Add(" " + k.ToString.ToLower.Replace("_", " ") + " (" + CStr(CInt(k)) + ")")
        Next

        ComboBoxWarning.SelectedIndex = 0
        flagDisableSelectedIndexChanged = False
    End Sub

    ''' <summary>
    ''' Returns the entry's descrizione, or the trimmed text for prmConfig.language when
    ''' descrizioni_lingua has it; a language index past the array's upper bound falls back to
    ''' descrizione.
    ''' </summary>
    Private Function Traduci_Testo_Combo_config_io(iElenco As Integer) As String
        Dim testo As String
        Dim i As Integer

        testo = elencoConfigSingoloIo(iElenco).descrizione

        If Not IsEmpty(elencoConfigSingoloIo(iElenco).descrizioni_lingua) Then
            If prmConfig.language <= UBound(elencoConfigSingoloIo(iElenco).descrizioni_lingua) Then
                i = prmConfig.language
                If Not IsEmpty(elencoConfigSingoloIo(iElenco).descrizioni_lingua(i)) Then
                    testo = elencoConfigSingoloIo(iElenco).descrizioni_lingua(i).Trim()
                End If
            End If
        End If

        Return testo
    End Function


    ''' <summary>
    ''' Fills the entry combo and the position map together, one map slot per item added. Only the
    ''' first not-used entry is kept; other entries are kept if their direction is enabled. For
    ''' example, entries [output A, input B, not-used C, not-used D] with only outputs enabled give
    ''' items [A, C] and map {0, 2}. This does not load any fields, because the selection is made
    ''' while the handler is suppressed.
    ''' </summary>
    Public Sub Popola_Combo_Config_Io(flagEnableInputFunction As Boolean, flagEnableOutputFunction As Boolean)
        Dim i As Integer
        Dim iElenco As Integer
        Dim t As String
        Dim index_active_value As Integer
        Dim i_active_value As Integer
        Dim flagWasNotUsedSetting As Boolean
        Dim flagCompatible As Boolean

        On Error Resume Next

        flagDisableSelectedIndexChanged = True

        ComboBoxConfigOut.Items.Clear()
        ' The map is rebuilt from empty by ReDim Preserve; it stays Nothing when no entry fits.
        ComboBoxCfgScegliSingoloIoSaveIndex = Nothing
        index_active_value = 0

        flagWasNotUsedSetting = False

        flagCompatible = False

        i_active_value = 0

        If Not IsEmpty(elencoConfigSingoloIo) Then

            For iElenco = 0 To UBound(elencoConfigSingoloIo)
                flagCompatible = True

                If elencoConfigSingoloIo(iElenco).dati_cfg_io.is_not_used() _
                    Then

                    ' The first not-used entry is kept and later ones are left out, so the combo
                    ' offers one "not used" choice.
                    If Not flagWasNotUsedSetting Then
                        'Può essere attivato un solo
                        flagWasNotUsedSetting = True
                    Else
                        flagCompatible = False
                    End If

                Else

                    If elencoConfigSingoloIo(iElenco).dati_cfg_io.is_input() Then
                        flagCompatible = flagEnableInputFunction
                    Else
                        flagCompatible = flagEnableOutputFunction
                    End If

                End If


                If flagCompatible Then

                    t = Traduci_Testo_Combo_config_io(iElenco)
                    ComboBoxConfigOut.Items.Add(t)

                    ReDim Preserve ComboBoxCfgScegliSingoloIoSaveIndex(i_active_value)
                    ComboBoxCfgScegliSingoloIoSaveIndex(i_active_value) = iElenco

                    ' The entry with activate and type both &HFF is preselected; the loop does not
                    ' stop, so the last such entry wins, and with none position 0 is chosen.
                    If elencoConfigSingoloIo(iElenco).dati_cfg_io.activate = &HFF And elencoConfigSingoloIo(iElenco).dati_cfg_io.type = &HFF Then
                        index_active_value = i_active_value
                    End If

                    i_active_value = i_active_value + 1

                End If
            Next iElenco

            ' Setting index 0 on an empty combo would be out of range, so the selection stays -1
            ' then.
            If ComboBoxConfigOut.Items.Count > 0 Then
                ComboBoxConfigOut.SelectedIndex = index_active_value
            End If
        End If

        flagDisableSelectedIndexChanged = False
    End Sub


    ''' <summary>
    ''' Field values are loaded before visibility, because the TIMEOUT check in the visibility step
    ''' reads the warning combo position that Imposta_Valori_Campi_Riga sets.
    ''' </summary>
    Private Sub ComboBoxConfigOut_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxConfigOut.SelectedIndexChanged
        Dim index_elenco As Integer
        Dim index2 As Integer
        Dim Dati As CDbGettoniera.tIOConfigData

        On Error Resume Next

        ' Items.Clear leaves the index at -1; the map has no slot for that.
        If ComboBoxConfigOut.SelectedIndex < 0 Then
            Exit Sub
        End If

        If flagDisableSelectedIndexChanged Then
            Exit Sub
        End If

        index_elenco = ComboBoxConfigOut.SelectedIndex
        index2 = ComboBoxCfgScegliSingoloIoSaveIndex(index_elenco)
        Dati = elencoConfigSingoloIo(index2).dati_cfg_io
        Imposta_Valori_Campi_Riga(Dati)
        Nascondi_Visualizza_Campi_Riga_In_Base_A_Scelta()
    End Sub

    ''' <summary>
    ''' Debug controls appear only for super users, and the warning combo is filled here so its
    ''' positions exist before an entry is loaded.
    ''' </summary>
    Private Sub UserControlGettoModConfigIo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Me.BackColor = DefaultBackColor

        LabelDbg.Visible = prmConfig.flag_enable_super_user
        TextBoxDebugActiveMode.Visible = prmConfig.flag_enable_super_user
        TextBoxDebugActiveMode.Enabled = False

        Popola_Combo_Warning()
    End Sub

    Private Sub CheckBoxHL_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxHL.CheckedChanged
        AggiornaImmagineHL()
    End Sub

    ''' <summary>
    ''' The pulse image runs opposite ways for inputs and outputs: checked gives pulseL for an input
    ''' and pulseH for an output. The debug text shows type with bit 7 from the checkbox rather than
    ''' from the stored entry.
    ''' </summary>
    Private Sub AggiornaImmagineHL()
        On Error Resume Next

        Dim index_elenco = ComboBoxConfigOut.SelectedIndex
        Dim index2 = ComboBoxCfgScegliSingoloIoSaveIndex(index_elenco)
        Dim c = elencoConfigSingoloIo(index2).dati_cfg_io

        If c.is_input Then
            If CheckBoxHL.Checked Then
                CheckBoxHL.Image = My.Resources.pulseL
            Else
                CheckBoxHL.Image = My.Resources.pulseH
            End If
        Else   'Output
            If Not CheckBoxHL.Checked Then
                CheckBoxHL.Image = My.Resources.pulseL
            Else
                CheckBoxHL.Image = My.Resources.pulseH
            End If
        End If

        Dim type_value As Byte = c.type
        If CheckBoxHL.Checked Then
            type_value = type_value Or &H80
        Else
            type_value = type_value And &H7F
        End If
        TextBoxDebugActiveMode.Text = HexConv(c.activate, 2, False) + HexConv(type_value, 2, False)
    End Sub

    ''' <summary>
    ''' For a warning/alarm entry (activate &amp;H7), the value field is shown only while TIMEOUT is
    ''' chosen; for other entries the visibility is left as it is.
    ''' </summary>
    Private Sub ComboBoxWarning_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxWarning.SelectedIndexChanged
        Dim index_elenco As Integer
        Dim index2 As Integer
        Dim Dati As CDbGettoniera.tIOConfigData

        On Error Resume Next

        index_elenco = ComboBoxConfigOut.SelectedIndex
        index2 = ComboBoxCfgScegliSingoloIoSaveIndex(index_elenco)
        Dati = elencoConfigSingoloIo(index2).dati_cfg_io

        If Dati.activate = &H7 Then
            If elenvoValoriAlarmBitMask(ComboBoxWarning.SelectedIndex) = VALORI_ALARM_BIT_MASK.TIMEOUT Then
                NumericUpDownCfgIOActValue.Visible = True
                LabelValore.Visible = True

            Else
                NumericUpDownCfgIOActValue.Visible = False
                LabelValore.Visible = False
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' The scale between shown and stored times, set by Imposta_BaseTempi_In_Base_A_Tipo;
    ''' Leggi_Valori_Campi_Riga divides by it, so a record should have been loaded first.
    ''' </summary>
    Private coeff_base_tempi_ As Integer
    Private max_valore_tempi_ As Integer
    ''' <summary>
    ''' Maps a ComboBoxConfigOut position to an index in elencoConfigSingoloIo; it is rebuilt by
    ''' Popola_Combo_Config_Io.
    ''' </summary>
    Private ComboBoxCfgScegliSingoloIoSaveIndex() As Integer
    ''' <summary>
    ''' While this is True, ComboBoxConfigOut_SelectedIndexChanged returns without loading fields.
    ''' </summary>
    Private flagDisableSelectedIndexChanged As Boolean

    ' In qust vettore mettere il valore dei bit
    Private listaValoriMaskAlarm() As String

    ''' <summary>
    ''' The order of this array sets the warning combo's item positions and the bit_mask2 value each
    ''' one stands for.
    ''' </summary>
    Private elenvoValoriAlarmBitMask() As VALORI_ALARM_BIT_MASK = {VALORI_ALARM_BIT_MASK.NOT_PROGRAMMED, VALORI_ALARM_BIT_MASK.CREDIT, VALORI_ALARM_BIT_MASK.TIMEOUT}
End Class
