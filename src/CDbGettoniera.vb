''' <summary>
''' Defines the bit layouts for a per-channel status byte and an 8-byte IO record, with helpers to
''' read and write them. tStatoCanale keeps flags in the low nibble of stato and a coin position
''' from 1 to 16 in the high nibble. Bit 0 means not programmed, bit 1 false coin, bit 2 disabled by
''' dip switch and bit 3 disabled by ccTalk. tIOConfigData converts its seven fields to and from a
''' byte buffer or a hex string, always in the same field order. QUALI_IO_ numbers the IO slots.
''' </summary>
Public Class CDbGettoniera


    ''' <summary>
    ''' With bits 0, 2 and 3 set and bit 1 clear, this value makes is_canale_non_programmato return
    ''' True, and its high nibble reads back as coin position 16.
    ''' </summary>
    Public Const DEF_STATO_CANALE_NON_PROGRAMMATO As Integer = &HFD
    Public Const SORTER_PATH_DEFAULT As Integer = 1

    ''' <summary>
    ''' ActivateType of an IO record: what the output does.
    ''' </summary>
    Public Enum VALORI_IO_ACTIVATE
        ACTIVATE_VALUE_0_NO_FUNCTION = 0
        ACTIVATE_VALUE_1_SORTER = 1
        ACTIVATE_VALUE_2_COIN_CHANGE = 2
        ACTIVATE_VALUE_7_WARNING_ALARM = 7
    End Enum

    Public Structure tStatoCanale
        Dim stato As Byte

        Function clear_stato() As Byte
            stato = DEF_STATO_CANALE_NON_PROGRAMMATO

            Return stato
        End Function

        ''' <summary>
        ''' Expects 1 to 16. The low flag nibble is kept and the high nibble becomes position minus
        ''' one, so position 5 with stato &amp;H0D gives &amp;H4D.
        ''' </summary>
        Sub set_coin_position_nibble_alto_dello_stato(coin_position_1_16 As Byte)

            Dim coin_position_0_15 As Byte = CInt(coin_position_1_16 - 1)
            coin_position_0_15 = coin_position_0_15 << 4
            coin_position_0_15 = coin_position_0_15 And &HF0

            Dim stato_basso As Byte = stato And &HF
            stato = coin_position_0_15 Or stato_basso


        End Sub
        ''' <summary>
        ''' Inverse of set_coin_position_nibble_alto_dello_stato: the high nibble plus one, so the
        ''' result is 1 to 16, and &amp;H4D gives 5.
        ''' </summary>
        Function coin_position_nibble_alto_dello_stato() As Byte
            Dim output As Byte = stato
            output = output >> 4
            output = output And &HF
            output += 1

            Return output

        End Function
        Function is_canale_programmato() As Boolean
            Return is_canale_non_programmato() = False
        End Function
        ''' <summary>
        ''' Each flag test checks a single low bit, so several flags can be true at once.
        ''' </summary>
        Function is_canale_non_programmato() As Boolean
            On Error Resume Next
            If stato And 1 Then
                Return True
            Else
                Return False
            End If
        End Function
        Function is_canale_moneta_falsa() As Boolean
            On Error Resume Next
            If stato And 2 Then
                Return True
            Else
                Return False
            End If
        End Function

        Function is_canale_disabilitato_dipsw() As Boolean
            On Error Resume Next
            If stato And 4 Then
                Return True
            Else
                Return False
            End If
        End Function
        Function is_canale_disabilitato_cctalk() As Boolean
            On Error Resume Next
            If stato And 8 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Sets bit 0, the bit is_canale_non_programmato tests, so the channel then reads as not
        ''' programmed; other bits are kept.
        ''' </summary>
        Sub disabilita_canale()
            On Error Resume Next
            stato = stato Or 1
        End Sub

    End Structure


    Public Structure tIOConfigData
        Dim activate As Byte
        Dim type As Byte
        Dim bit_mask1 As Byte
        Dim bit_mask2 As Byte
        Dim activate_value As UInt16
        Dim time_on As Byte
        Dim time_off As Byte

        ''' <summary>
        ''' Bit 7 of activate gives the direction, so a record left by applica_default (activate
        ''' &amp;HFF) also reports is_input True.
        ''' </summary>
        Function is_output() As Boolean
            Return (activate And &H80) = 0
        End Function

        Function is_input() As Boolean
            Return (activate And &H80) <> 0
        End Function

        Function is_not_used() As Boolean
            Return (activate = &HFF)
        End Function

        Function is_sorter_output() As Boolean
            Return (activate = 1)
        End Function

        Sub applica_default()
            On Error Resume Next
            activate = &HFF
            type = &HFF
            bit_mask1 = &HFF
            bit_mask2 = &HFF
            activate_value = &HFFFF
            time_on = &HFF
            time_off = &HFF
        End Sub

        ''' <summary>
        ''' activate_value is big-endian, so bytes &amp;H12, &amp;H34 give &amp;H1234; with On Error
        ''' Resume Next a buffer shorter than 8 leaves the later fields unchanged.
        ''' </summary>
        Sub applica_valori_da_buffer(buff() As Byte)
            On Error Resume Next

            activate = buff(0)
            type = buff(1)
            bit_mask1 = buff(2)
            bit_mask2 = buff(3)
            activate_value = (buff(4) * 256) + buff(5)
            time_on = buff(6)
            time_off = buff(7)

        End Sub

        ''' <summary>
        ''' Fields go in buffer order, activate_value four digits wide and the others two.
        ''' </summary>
        Function get_stringa_param_hex() As String
            On Error Resume Next
            Dim stringa As String = ""
            stringa &= HexConv(activate, 2, False)
            stringa &= HexConv(type, 2, False)
            stringa &= HexConv(bit_mask1, 2, False)
            stringa &= HexConv(bit_mask2, 2, False)
            stringa &= HexConv(activate_value, 4, False)
            stringa &= HexConv(time_on, 2, False)
            stringa &= HexConv(time_off, 2, False)

            Return stringa
        End Function


        ''' <summary>
        ''' ReDim hands the caller a new 8-byte array in the order applica_valori_da_buffer reads,
        ''' so the two round-trip.
        ''' </summary>
        Sub get_buffer_da_valori(ByRef buff() As Byte)
            On Error Resume Next

            ReDim buff(7)
            buff(0) = activate
            buff(1) = type
            buff(2) = bit_mask1
            buff(3) = bit_mask2
            Dim tmp As UInt16 = activate_value >> 8
            buff(4) = tmp
            tmp = activate_value And &HFF
            buff(5) = tmp
            buff(6) = time_on
            buff(7) = time_off
        End Sub
    End Structure

    Enum QUALI_IO_
        OUT1 = 0
        OUT2 = 1
        OUT3 = 2
        OUT4 = 3
        OUT5 = 4
        OUT6 = 5
        OUT7_IN2 = 6
        IN1 = 7

        ''' <summary>
        ''' Equals 8, the number of IO slots.
        ''' </summary>
        NumCampi
    End Enum

End Class
