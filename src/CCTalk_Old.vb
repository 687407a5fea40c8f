''' <summary>
''' Wraps a CMyCCTalk link and turns individual ccTalk and factory commands into typed calls. Each
''' method builds a fresh msgTx/msgRx pair and sets the header as the two-digit hex of the command
''' number in its name (for example "F6" is 246, "FF" is 255). It fills the payload either as a hex
''' string in sData or as raw bytes in bufferData, sends it through TxCommand and checks the reply
''' length. Stato is passed to TxCommand and read back afterwards to choose the error code. Failures
''' mostly throw Eccezione, but FF02 returns Nothing and sets Errore, Reset only logs, and the
''' FF33/FF50 methods return False.
''' </summary>
Public Class CCTalk_Old

    ''' <summary>
    ''' The field initializer runs before the constructor body, so this instance is replaced by the
    ''' one passed to New, and every command goes through the caller's instance.
    ''' </summary>
    Private _cctalk As CMyCCTalk = New CMyCCTalk(Nothing)
    ''' <summary>
    ''' Message buffers are shared fields overwritten at the start of each command, so after a call
    ''' they hold that call's request and reply; concurrent calls on one instance would mix them.
    ''' </summary>
    Private msgTx As CMyCCTalk.tCCTalkMsg = New CMyCCTalk.tCCTalkMsg()
    Private msgRx As CMyCCTalk.tCCTalkMsg = New CMyCCTalk.tCCTalkMsg()
    ''' <summary>
    ''' Holds the result of the last exchange; methods also overwrite it with
    ''' ERRORE_RISPOSTA_NON_VALIDA or ERRORE when they reject a reply, so the thrown code reflects
    ''' that rewrite.
    ''' </summary>
    Public Property Stato As CMyCCTalk.RISULTATO_COMUNICAZIONE
    ''' <summary>
    ''' Only FF02_LeggiParametri assigns this, because it reports failure by return value instead of
    ''' throwing.
    ''' </summary>
    Public Property Errore As Integer

    ''' <summary>
    ''' Subcommand codes passed to the factory header 255, either as msgTx.subheader (FF08) or as
    ''' the first argument of SendComandoFactory (FF03).
    ''' </summary>
    Enum CommandiFabbrica
        LeggiScheda = 8
        LeggiParametri = 2
        ScriviParametri = 3
    End Enum

    Public Sub New(ByVal cctalk As CMyCCTalk)
        _cctalk = cctalk
    End Sub

    Public Function H246_RequestManufacturerID() As String
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "F6"
        If _cctalk.TxCommand(msgTx, msgRx, Stato) = False Then
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.sRxDataAscii
    End Function


    Public Function H245_RequestEquipmentCategoryID() As String
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "F5"
        If _cctalk.TxCommand(msgTx, msgRx, Stato) = False Then
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.sRxDataAscii
    End Function

    Public Function H244_RequestProductCode() As String
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "F4"
        If _cctalk.TxCommand(msgTx, msgRx, Stato) = False Then
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.sRxDataAscii
    End Function

    Public Function H242_RequestSerialNumber() As String
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "F2"
        If _cctalk.TxCommand(msgTx, msgRx, Stato) = False Then
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        ' The serial number is not read as ASCII like the other identity requests; the raw data
        ' bytes are converted to a number by Utility.LeggiNumero.
        Return Utility.LeggiNumero(msgRx.bufferData, True)
    End Function

    Public Function H241_RequestSoftwareRevision() As String
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "F1"
        If _cctalk.TxCommand(msgTx, msgRx, Stato) = False Then
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.sRxDataAscii
    End Function

    Public Function H237_ReadInputLines() As Byte()
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "ED"

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            ' A reply shorter than two data bytes is treated as invalid even though transport
            ' succeeded; the full buffer, however long, is returned otherwise.
            If msgRx.numByteData < 2 Then
                log.Err("CCTalk; H237 - Read Input Lines; num_bytes=" & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
            End If

            Return msgRx.bufferData
        Else
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
    End Function

    Public Function H226_RequestInsertionCounter() As Integer
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "E2"

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            If msgRx.numByteData < 2 Then
                log.Err("CCTalk; H237 - Read Input Lines; num_bytes=" & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
            End If

            ' Requires at least two data bytes before conversion; NumeroDaBuffer is called with
            ' start index 0, False and 2.
            Return NumeroDaBuffer(msgRx.bufferData, False, 0, 2)
        Else
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
    End Function

    Public Function H225_RequestAcceptCounter(ByVal channel As Byte, ByVal data() As Byte, ByVal numBytes As Integer) As Integer
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "E1"
        ' Channel and every data byte become two hex digits each, since a Byte never exceeds FF;
        ' e.g. channel 5 with data {1, 200} gives sData "0501C8".
        msgTx.sData = Hex(channel).PadLeft(2, "0")
        For i As Integer = 0 To data.Length - 1
            msgTx.sData += Hex(data(i)).PadLeft(2, "0")
        Next

        If _cctalk.TxCommand(msgTx, msgRx, Stato) = True Then
            ' The caller's numBytes decides how much of the reply is converted (last argument
            ' numBytes - 1); the reply length is not checked here.
            Return NumeroDaBuffer(msgRx.bufferData, False, 0, numBytes - 1)
        Else
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
    End Function

    ''' <summary>
    ''' Uses the TxCommand overload without a reply message. On success it pauses for
    ''' waitAfterReset_ms (500 by default) through Aspetta, presumably to let the device restart. On
    ''' failure it sets Stato to ERRORE and logs without throwing, so callers must inspect Stato to
    ''' detect it.
    ''' </summary>
    Public Sub Reset(Optional ByVal waitAfterReset_ms As Integer = 500, Optional ByVal num_max_tx As Integer = 0)
        log.Msg("*** Tx: RESET ***", True)

        msgTx = New CMyCCTalk.tCCTalkMsg()
        msgTx.header = "01"
        ' The caller's num_max_tx is copied into the message's retry limit; 0 is the default
        ' passed here.
        msgTx.num_max_retry = num_max_tx
        If _cctalk.TxCommand(msgTx) = True Then
            Aspetta(waitAfterReset_ms)
        Else
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            log.Err("Tx_CCTalk_Reset: " & Stato.ToString)
        End If

    End Sub

    '' Legge parametri dalla flash
    Public Function FF02_LeggiParametri(ByVal indirizzo As Integer, ByVal num_byte As Integer, Optional ByVal inverti As Boolean = False, Optional ByVal forzata As Boolean = False) As Byte()
        Dim ind As String

        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF" '' 255
        ' Address becomes at least four hex digits; PadLeft never truncates, so addresses above
        ' FFFF produce a longer field.
        ind = Hex(indirizzo).PadLeft(4, "0")
        If inverti Then
            ' With inverti set, the four-digit address string is passed through InvertHexString
            ' before it is placed in the payload.
            ind = InvertHexString(ind)
        End If
        ' Payload is subcommand 02, address, byte count and, when forzata is set, a trailing "01";
        ' e.g. indirizzo 256, num_byte 16, forzata False gives "02010010".
        msgTx.sData = "02" & ind & Hex(num_byte).PadLeft(2, "0")
        If forzata Then
            msgTx.sData += "01"
        End If

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            ' The reply must carry exactly the number of bytes requested; any other count yields
            ' Nothing with Errore set, not an exception.
            If Not msgRx.numByteData = num_byte Then
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Errore = ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato)
                log.Err("Tx_CCTalk_Flash_Leggi_Parametri: msgRx.numByteData=" & msgRx.numByteData)
                Return Nothing
            End If

            Return msgRx.bufferData
        Else
            Errore = ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato)
            Return Nothing
        End If

    End Function

    Public Sub FF03_ScriviParametri(ByVal indirizzo As Integer, ByVal dati() As Byte)
        Dim str As String = ""

        ' Payload for the factory write is a four-digit hex address followed by two hex digits per
        ' data byte; e.g. indirizzo 16 and dati {&HAB} give "0010AB".
        str = Hex(indirizzo).PadLeft(4, "0")
        For i As Integer = 0 To dati.Length - 1
            str += Hex(dati(i)).PadLeft(2, "0")
        Next

        ' Sent through SendComandoFactory with the ScriviParametri code and fixed numeric
        ' arguments rather than TxCommand; any failure throws the fixed code 29 instead of a code
        ' derived from Stato.
        If Not _cctalk.SendComandoFactory(CommandiFabbrica.ScriviParametri, str, 2000, 500, False, 5) Then
            Throw New Eccezione(29, "")
        End If
    End Sub

    Public Function FF0A_requestSorterPathState() As Boolean
        Dim str As String
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF"
        ' The entire request payload is this fixed hex string after header 255.
        msgTx.sData = "0AD003000000"

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 184_Request coin ID - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
        If msgRx.numByteData <= 0 Then
            log.Err("CCTalk - 184_Request coin ID - num_byte =" & msgRx.numByteData)
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        ' Only the first two characters of the reply's hex data are compared; the path is reported
        ' as set when they equal "80".
        str = msgRx.sData.Substring(0, 2)
        Return str = "80"

    End Function

    Public Function H184_RequestCoinID(ByVal coin_position As Integer) As String
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "B8"
        ' Coin position is formatted by HexConv with arguments 2 and False, the same encoding H209
        ' uses.
        msgTx.sData = HexConv(coin_position, 2, False)

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 184_Request coin ID - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
        If msgRx.numByteData <= 0 Then
            log.Err("CCTalk - 184_Request coin ID - num_byte =" & msgRx.numByteData)
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.sRxDataAscii

    End Function

    Public Function H209_RequestSorterPaths(ByVal coin_position As Integer) As Integer
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "D1"
        msgTx.sData = HexConv(coin_position, 2, False)

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 209_Request sorter paths - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
        ' Exactly one data byte is accepted; that byte is returned widened to Integer.
        If msgRx.numByteData <> 1 Then
            log.Err("CCTalk - 209_Request sorter paths - num_byte =" & msgRx.numByteData)
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Return msgRx.bufferData(0)

    End Function

    Public Sub H210_ModifySorterPaths(ByVal coin_position As Integer, ByVal path As Integer)
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "D2"

        ' Payload is placed as raw bytes rather than an sData hex string, so numByteData must be
        ' set to match the two bytes.
        ReDim msgTx.bufferData(1)
        ' coin_position and path must be in 0 to 255, since storing a larger Integer into a Byte
        ' element raises an overflow error.
        msgTx.bufferData(0) = coin_position
        msgTx.bufferData(1) = path
        msgTx.numByteData = 2

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 210_Modify sorter paths - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        ' Only transport success is checked; the reply content is not inspected before logging
        ' success.
        log.Msg("CCTalk - 210_Modify sorter paths - coin_position=" & coin_position & "; sorter_path=" & path, True)

    End Sub

    Public Function H228_ModifyMasterInhibitStatus(ByVal abilita As Boolean) As Integer
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "E4"
        msgTx.numByteData = 1
        ' The buffer is sized from numByteData, so ReDim to index 0 gives exactly one element
        ' holding 1 for abilita True and 0 for False.
        ReDim msgTx.bufferData(msgTx.numByteData - 1)
        msgTx.bufferData(0) = If(abilita, 1, 0)

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 228 Modify Master Inhibit Status - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
        ' Transport success alone is not enough: Stato must also equal ACK, otherwise it is
        ' rewritten to ERRORE_RISPOSTA_NON_VALIDA before the exception code is computed.
        If Stato <> CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK Then
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            log.Err("CCTalk - 228 Modify Master Inhibit Status - Expected ack! res=" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        log.Msg("CCTalk - 228 Modify Maste inhibit status (" & abilita & ") - " & Stato.ToString, True)
        ' Always returns 0 when it returns at all; every failure path throws.
        Return 0
    End Function

    ''' <summary>
    ''' Both masks default to 255, so calling without arguments sends two bytes of FF.
    ''' </summary>
    Public Function H231_ModifyInhibitStatus(Optional ByVal mask1 As Byte = 255, Optional ByVal mask2 As Byte = 255) As Integer
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "E7"
        msgTx.numByteData = 2
        ReDim msgTx.bufferData(msgTx.numByteData - 1)
        msgTx.bufferData(0) = mask1
        msgTx.bufferData(1) = mask2

        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 231_Modify inhibit status - res=" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        ' As in H228, an exchange that completes without ACK is rejected and Stato is replaced
        ' before throwing.
        If Stato <> CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK Then
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            log.Err("CCTalk - 231_Modify inhibit status - expected ack! res=" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        log.Msg("CCTalk - 231_Modify inhibit status (" & HexConv(mask1, 2, False) & HexConv(mask2, 2, False) & ") - " & Stato.ToString, True)
        Return 0

    End Function

    Public Function H229_ReadBufferedCredit_() As Byte()
        Dim Credito As String
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "E5"
        If Not _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            log.Err("CCTalk - 229_Read buffered credit - res =" & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
        ' At least 11 data bytes are required; the whole reply buffer is returned unparsed to the
        ' caller.
        If msgRx.numByteData < 11 Then
            Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            log.Err("CCTalk - 229_Read buffered credit - msgRx.numByteData=" & msgRx.numByteData)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If

        Credito = ""
        Return msgRx.bufferData

    End Function

    '' FF08 - Leggi modello scheda
    Public Function FF08_LeggiModelloScheda() As String
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF"
        ' Unlike the other factory requests, the subcommand goes in subheader (LeggiScheda, 8) and
        ' sData stays empty.
        msgTx.subheader = CommandiFabbrica.LeggiScheda

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            If msgRx.numByteData <= 0 Then
                log.Err("CCTalk; FF08 - Leggi Modello Scheda: num_byte= " & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
            Else
                ' Reply bytes are read as ASCII and trimmed of surrounding whitespace.
                Return msgRx.sRxDataAscii.Trim()
            End If
        Else
            log.Err("CCTalk; FF08 - Leggi Modello Scheda: res= " & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
    End Function

    Public Function FFD0_LeggiInfoLingua() As String
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF"
        msgTx.sData = "D0D0"

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            If msgRx.numByteData <= 0 Then
                log.Err("CCTalk; FFD0D0 - Leggi Info Lingua: num_byte= " & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
            Else
                ' Returns the reply's hex string sData rather than its ASCII text.
                Return msgRx.sData
            End If
        Else
            log.Err("CCTalk; FFD0D0 - Leggi Info Lingua: res= " & Stato.ToString)
            Throw New Eccezione(ModuleCodiciErrore.Get_Codice_Da_Err_Comunicazione(Stato), "")
        End If
    End Function

    Public Function FF3380_DisableLowPowerMode() As Boolean
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF"
        msgTx.sData = "3380"

        ' Reports outcome as a Boolean instead of throwing: any non-empty reply counts as success,
        ' and an empty one sets Stato to ERRORE_RISPOSTA_NON_VALIDA.
        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            If msgRx.numByteData <= 0 Then
                log.Err("CCTalk; FF3380_DisableLowPowerMode: num_byte= " & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Return False
            Else
                Return True
            End If
        Else
            log.Err("CCTalk; FF3380_DisableLowPowerMode: res= " & Stato.ToString)
            Return False
        End If
    End Function
    Public Function FF50_VerificaInfoStatistiche() As Boolean
        msgRx = New CMyCCTalk.tCCTalkMsg()
        msgTx = New CMyCCTalk.tCCTalkMsg()

        msgTx.header = "FF"
        msgTx.sData = "5001"

        If _cctalk.TxCommand(msgTx, msgRx, Stato) Then
            ' Success needs a reply of at least four data bytes; the bytes themselves are not
            ' examined.
            If msgRx.numByteData < 4 Then
                log.Err("CCTalk; FF50_VerificaInfoStatistiche: num_byte= " & msgRx.numByteData)
                Stato = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Return False
            Else
                Return True
            End If
        Else
            log.Err("CCTalk; FF50_VerificaInfoStatistiche: res= " & Stato.ToString)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs up to three factory writes in order: subcommand 5101 with fattime, 5102 with
    ''' id_programmatore, and 51FF only when flagCommit is set. Each step runs only if the previous
    ''' one succeeded. Only transport success is checked, and Stato ends with the result of the last
    ''' command attempted.
    ''' </summary>
    Public Function FF50_ScriviInfoStatistiche(ByVal fattime As UInt32, ByVal id_programmatore() As Byte, ByVal flagCommit As Boolean) As Boolean
        Dim res As Boolean = True
        If res Then
            msgRx = New CMyCCTalk.tCCTalkMsg()
            msgTx = New CMyCCTalk.tCCTalkMsg()

            msgTx.header = "FF"
            ' fattime is formatted by HexConv with arguments 8 and True and appended after the
            ' fixed prefix.
            msgTx.sData = "5101" & HexConv(fattime, 8, True)

            If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            Else
                log.Err("CCTalk; FF50_ScriviInfoStatistiche: res= " & Stato.ToString)
                res = False
            End If
        End If

        If res Then
            msgRx = New CMyCCTalk.tCCTalkMsg()
            msgTx = New CMyCCTalk.tCCTalkMsg()

            msgTx.header = "FF"
            msgTx.sData = "5102"
            ' Each byte of id_programmatore is appended to the payload as hex via
            ' Stringa_Hex_Da_Buffer.
            msgTx.sData += Stringa_Hex_Da_Buffer(id_programmatore)
            If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            Else
                log.Err("CCTalk; FF50_ScriviInfoStatistiche: res= " & Stato.ToString)
                res = False
            End If
        End If

        ' The commit step is skipped when flagCommit is False, leaving the first two writes sent
        ' without it; res stays True in that case.
        If flagCommit And res Then
            msgRx = New CMyCCTalk.tCCTalkMsg()
            msgTx = New CMyCCTalk.tCCTalkMsg()

            msgTx.header = "FF"
            msgTx.sData = "51FF"
            If _cctalk.TxCommand(msgTx, msgRx, Stato) Then

            Else
                log.Err("CCTalk; FF50_ScriviInfoStatistiche: res= " & Stato.ToString)
                res = False
            End If
        End If

        Return res
    End Function

End Class
