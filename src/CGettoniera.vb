' Drives a coin acceptor board over ccTalk. Each Tx_ method builds a request in a
' CMyCCTalk.tCCTalkMsg, giving it a header and either a subheader or a hex data string, and hands
' it to the shared objCCTalk, which does the serial exchange and fills the reply message. The
' method then checks the reply length, decodes the bytes into ByRef outputs, logs, and returns a
' Boolean, while res reports the communication outcome. Flash parameters go through
' Tx_CCTalk_Flash_Leggi_Parametri and the Tx_CCTalk_Flash_Scrivi_Parametri overloads, which the
' calibration-offset, master-progressive and pulse methods build on. The config structure must be
' filled before flash or factory calls, because it decides address inversion, byte order, the
' extra confirmation command and the reset after confirmation.
Imports System.IO.Ports.SerialPort
Imports System.Reflection
Imports SolvoTor.ModuloCoseDiTutti
Imports SolvoTor.ModuloUtility

''' <summary>
''' Classe per la gestione/controllo di una gettoniera: si appoggia alla classe CMyCCTalk per le trasmissioni seriali
''' </summary>
Public Class CGettoniera

    ''' <summary>
    ''' Protocol helper that every Tx_ method sends through. It is created once in the constructor
    ''' and shared by all calls, so a destination address set by SetIndirizzoCCTalk, or a baud rate
    ''' change made during the monitor-mode reset, affects every later command.
    ''' </summary>
    Public objCCTalk As CMyCCTalk
    ''' <summary>
    ''' Holds the port that objCCTalk exposes after construction, so callers can reach the same
    ''' serial port the protocol helper uses.
    ''' </summary>
    Public objSerialPort As System.IO.Ports.SerialPort

    ''' <summary>
    ''' Switches read by the flash read/write, confirm-in-flash and factory-enable methods. As a
    ''' Structure field it starts with every flag False and both strings Nothing. Set_Default, or
    ''' explicit assignment, is needed to get for example flag_pin_mode True before
    ''' Abilitazione_Comandi_Fabbrica is called.
    ''' </summary>
    Public config As tObjConfig

    Public Const ABILITA_FACTORY_COMAND_PASSWORD_SCAMBIO_CHIAVI_FG_OLD_v100 As String = "FACTORY_PASSWORD_PLACEHOLDER"
    Public Const ABILITA_FACTORY_COMAND_PASSWORD_SCAMBIO_CHIAVI_FG As String = "FACTORY_PASSWORD_PLACEHOLDER"
    Public Const ABILITA_FACTORY_COMAND_PASSWORD_SCAMBIO_CHIAVI_MODIFICABILI As String = "FACTORY_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' Default ccTalk address constant. The destination of outgoing messages only changes when
    ''' SetIndirizzoCCTalk is called.
    ''' </summary>
    Public Const ADDRESS_CCTALK_DEFAULT_GETTO As Integer = 2
    ''' <summary>
    ''' Subheader codes for manufacturer commands sent with header FF. Each is placed in front of
    ''' the command data, either through msgTx.subheader or at the start of msgTx.sData or of the
    ''' factory command string.
    ''' </summary>
    Public Const FF_SUB_LOAD_RAM_DA_FLASH As String = "09"
    Public Const FF_SUB_LEGGI_TIPO_SCHEDA As String = "08"
    Public Const FF_SUB_LEGGI_PARAM_MONETA As String = "05"
    Public Const FF_SUB_LEGGI_PARAMETRI As String = "02"
    Public Const FF_SUB_SCRIVI_PARAMETRI As String = "03"
    ''' <summary>
    ''' Flash parameter addresses kept as four-hex-digit strings, the form that the flash read and
    ''' write methods pad and embed in their command strings; this is the IND_FG_V2 group.
    ''' </summary>
    Public Const IND_FG_V2_CANALE_1 As String = "0570"
    Public Const IND_FG_V2_PROGRAMMAZIONE_DIPSWITCH As String = "07AA"
    Public Const IND_FG_V2_NUMERO_SERIE_MICRO As String = "07B0"
    Public Const IND_FG_V2_CALIB_OFFSET_CORREZIONI As String = "07D0"
    Public Const IND_FG_V2_FLAG_AWP3 As String = "07DE"
    Public Const SERIALE_MICRO_DEFAULT As Long = &HFFFFFF
    ''' <summary>
    ''' IND_SPEEDY addresses, in the same four-hex-digit string form used by the flash read and
    ''' write commands.
    ''' </summary>
    Public Const IND_SPEEDY_CANALE_1 As String = "0100"
    Public Const IND_SPEEDY_CANALE_1_STATO As String = "011A"
    Public Const IND_SPEEDY_CANALE_1_DIR As String = "011B"
    Public Const IND_SPEEDY_ULTIMO_BYTE_CANALI As String = "02FF"
    Public Const IND_SPEEDY_NUMERO_SERIE_MICRO As String = "0300"
    Public Const IND_SPEEDY_AM1_VALORE_A_VUOTO As String = "0304"
    ''' <summary>
    ''' IND_FG_V3 addresses. They are used directly as hex strings, never converted to numbers
    ''' except by the chunked write overload when it steps the address forward.
    ''' </summary>
    Public Const IND_FG_V3_OUT_MASK As String = "0312"
    Public Const IND_FG_V3_OUT_TIMEOUT As String = "031A"
    Public Const IND_FG_V3_TOLLERANZA_PARAM As String = "032A"
    Public Const IND_FG_V3_TOLLERANZA_SPECIFICA_HI As String = "0337"
    Public Const IND_FG_V3_TOLLERANZA_SPECIFICA_LO As String = "035E"
    Public Const IND_FG_V3_SELEZIONA_AREA_PARAMETRI_MONETE As String = "0385"
    Public Const IND_FG_V3_SELEZIONA_ALGORITMO As String = "0386"
    Public Const IND_FG_V3_ACCUMULATORE As String = "0387"
    Public Const IND_FG_V3_OUT_1 As String = "0389"
    Public Const IND_FG_V3_OUT_2 As String = "0391"
    Public Const IND_FG_V3_OUT_3 As String = "0399"
    Public Const IND_FG_V3_OUT_4 As String = "03A1"
    Public Const IND_FG_V3_OUT_5 As String = "03A9"
    Public Const IND_FG_V3_OUT_6 As String = "03B1"
    Public Const IND_FG_V3_OUT_7 As String = "03B9"
    Public Const IND_FG_V3_IN_1 As String = "03C1"
    Public Const IND_FG_V3_SELEZIONA_PULSE As String = "03C9"
    Public Const IND_ACTIVATE_ALL_OUTS As String = "03CA"
    Public Const IND_FG_V3_PRIMO_BYTE_LIBERO As String = "03CB"
    ''' <summary>
    ''' The validity byte at 03ED sits right before the 13 correction bytes starting at 03EE. The
    ''' AL66FG_Speedy offset methods read and write this pair: the validity flag decides whether the
    ''' correction block is read at all.
    ''' </summary>
    Public Const IND_FG_V3_CALIB_OFFSET_VALIDI As String = "03ED"
    Public Const IND_FG_V3_CALIB_OFFSET_CORREZIONI As String = "03EE"
    ''' <summary>
    ''' The revision byte at 03FB is followed by the two progressive bytes from 03FC, so
    ''' Tx_CCTalk_Leggi_Progressivo_Master fetches all three with one 3-byte read starting at
    ''' IND_FG_REVISIONE_MASTER.
    ''' </summary>
    Public Const IND_FG_REVISIONE_MASTER As String = "03FB"
    Public Const IND_FG_PROGRESSIVO_MASTER As String = "03FC"
    ''' <summary>
    ''' IND_AL66_V2 addresses. IND_AL66_V2_CALIB_OFFSET_CORREZIONI is the start of the six offset
    ''' bytes read by Tx_CCTalk_Leggi_Offset_Calibrazione_AL66.
    ''' </summary>
    Public Const IND_AL66_V2_CANALE_1 As String = "0600"
    Public Const IND_AL66_V2_PROGRAMMAZIONE_DIPSWITCH As String = "07AA"
    Public Const IND_AL66_V2_CALIB_OFFSET_CORREZIONI As String = "075C"
    Public Const IND_AL66_V2_NUMERO_SERIE_MICRO As String = "0744"

    ''' <summary>
    ''' The optional port is passed on to CMyCCTalk. Any exception is only logged, so objCCTalk can
    ''' stay Nothing; every later Tx_ call would then throw inside its own Try and return False.
    ''' </summary>
    Public Sub New(Optional ByRef objSeriale As System.IO.Ports.SerialPort = Nothing)
        Try

            ' objSerialPort is copied from the helper, not from the argument, so it reflects
            ' whatever port CMyCCTalk ended up holding.
            objCCTalk = New CMyCCTalk(objSeriale)
            objSerialPort = objCCTalk.objSerialPort

        Catch ex As Exception
            log.Ex("CGettoniera.New()", ex)
        End Try
    End Sub

    ''' <summary>
    ''' No Try here: if the constructor failed and objCCTalk is Nothing, the exception reaches the
    ''' caller.
    ''' </summary>
    Public Function ChiudiSeriale() As Boolean
        Return objCCTalk.ComClose()
    End Function

    ''' <summary>
    ''' Changes the destination for every later message sent through objCCTalk, including flash
    ''' reads and writes and tunnel commands.
    ''' </summary>
    Public Sub SetIndirizzoCCTalk(indirizzo_cctalk As Byte)
        objCCTalk.destination_address = indirizzo_cctalk
    End Sub

    ''' <summary>
    ''' Legge il numero di modello della scheda gettoniera
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Modello_Scheda(ByRef sScheda As String, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Sends header FF with subheader FF_SUB_LEGGI_TIPO_SCHEDA and returns the reply data as
        ' ASCII with spaces trimmed. sScheda is cleared first, so on any failure the caller sees
        ' an empty string. A successful exchange with no data bytes counts as failure.
        Try
            sScheda = ""

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.subheader = FF_SUB_LEGGI_TIPO_SCHEDA
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                If msgRx.numByteData <= 0 Then
                    log.Err("Tx_CCTalk_Leggi_Modello_Scheda: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If
                sScheda = msgRx.sRxDataAscii.Trim
                Return True
            Else
                log.Err("Tx_CCTalk_Leggi_Modello_Scheda: res=" & res.ToString)

            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Modello_Scheda: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Talks to the board's monitor mode, not ccTalk. It sends the single ASCII byte "V" with a 50
    ''' ms wait and collects the answer bytes. Up to num_retry attempts are made, and num_retry of 0
    ''' or less means no attempt at all and a False result.
    ''' </summary>
    Public Function Tx_Monitor_V(ByRef sRxAscii As String, Optional num_retry As Integer = 3) As Boolean
        Try
            sRxAscii = ""
            For i = 0 To num_retry - 1
                Dim byteTxAscii(0) As Byte
                byteTxAscii(0) = Asc("V")
                Dim byteRxAscii() As Byte = Nothing
                Dim resultComunicaz = objCCTalk.SendToMonitor(byteTxAscii, 50, byteRxAscii, 0)
                If resultComunicaz.Trim.Length > 0 Then
                    ' The received buffer starts with as many bytes as were sent, so only the
                    ' bytes after index UBound(byteTxAscii) are kept. For example, received bytes
                    ' V,1,.,2 give sRxAscii "1.2". A reply no longer than the sent data counts as
                    ' a failed attempt and triggers the next retry.
                    If UBound(byteRxAscii) > UBound(byteTxAscii) Then
                        Dim iC = 0
                        For iC = UBound(byteTxAscii) + 1 To UBound(byteRxAscii)
                            sRxAscii &= Chr(byteRxAscii(iC))
                        Next
                        Return True
                    End If
                End If
                log.Err("Tx_Monitor_V: sRxAscii=" & sRxAscii & "; retry=" & i)
            Next
        Catch ex As Exception
            log.Ex("Tx_Monitor_V", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' questo comando apre le valvole a tempo... ad ogni singolo comando...
    ''' se iviato in rapida successione ne scavalca alcuni...
    ''' </summary>
    Public Function Tx_CCTalk_228_Modify_Master_Inhibit_Status(flagAbilita As Boolean, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header E4 is 228, the command number in the method name. The single data byte is 1 to
        ' enable and 0 to disable, and IIf's Object result is narrowed to Byte on assignment. The
        ' exchange counts only if CMyCCTalk reports ACK; any other success result is turned into
        ' ERRORE_RISPOSTA_NON_VALIDA.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E4"
            msgTx.numByteData = 1
            ReDim msgTx.bufferData(msgTx.numByteData - 1)
            msgTx.bufferData(0) = IIf(flagAbilita, 1, 0)

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_228_Modify_Master_Inhibit_Status: res=" & res.ToString)
                Return False
            ElseIf res <> CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_228_Modify_Master_Inhibit_Status: expected ack! res=" & res.ToString)
                Return False
            Else
                log.Msg("Tx_CCTalk_228_Modify_Master_Inhibit_Status: ok", True)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_228_Modify_Master_Inhibit_Status: " & ex.ToString)

        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_229_Read_Buffered_Credit_(Optional ByRef event_counter As Byte = Nothing, Optional ByRef result_A() As Byte = Nothing, Optional ByRef result_B() As Byte = Nothing,
                                                        Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' res is set to ERRORE up front so a caller never sees a stale value. Header E5 (229)
        ' returns one event counter byte followed by pairs of bytes, and a reply shorter than 11
        ' bytes is rejected.
        Try
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E5"
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_229_Read_Buffered_Credit: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 11 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_229_Read_Buffered_Credit: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else

                Dim sStamp As String = ""
                event_counter = msgRx.bufferData(0)
                sStamp &= event_counter & ";"
                ' Both arrays are sized for five entries. With the expected 11-byte reply, i takes
                ' 1, 3, 5, 7 and 9, so t runs 0 to 4: byte i goes to result_A(t) and byte i+1 to
                ' result_B(t). For example, bytes 07 01 00 … give event_counter 7, result_A(0)=1
                ' and result_B(0)=0.
                ReDim result_A(4)
                ReDim result_B(4)
                Dim t As Integer = 0
                For i = 1 To msgRx.numByteData - 1 Step 2
                    result_A(t) = msgRx.bufferData(i)
                    result_B(t) = msgRx.bufferData(i + 1)
                    sStamp &= result_A(t) & ";" & result_B(t) & ";"
                    t += 1
                Next
                log.Msg("Tx_CCTalk_229_Read_Buffered_Credit: " & sStamp, True)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_229_Read_Buffered_Credit: " & ex.ToString)

        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_231_Modify_Inhibit_Status(Optional mask1 As Byte = &HFF, Optional mask2 As Byte = &HFF, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header E7 (231) sends two mask bytes, both defaulting to FF. As with 228, only an ACK
        ' result counts. The log shows the masks joined as four hex digits, for example mask1 FF
        ' and mask2 03 appear as FF03.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E7"
            msgTx.numByteData = 2
            ReDim msgTx.bufferData(msgTx.numByteData - 1)
            msgTx.bufferData(0) = mask1
            msgTx.bufferData(1) = mask2

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_231_Modify_Inhibit_Status: res=" & res.ToString)
                Return False
            ElseIf res <> CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_231_Modify_Inhibit_Status: expected ack! res=" & res.ToString)
                Return False
            Else
                log.Msg("Tx_CCTalk_231_Modify_Inhibit_Status (" & HexConv(mask1, 2, False) & HexConv(mask2, 2, False) & ") : " & res.ToString, True)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_231_Modify_Inhibit_Status: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <param name="fault_code">
    ''' 0 - no fault<br></br>
    ''' 1 - ram test fault<br></br>
    ''' 2 - communication error<br></br>
    ''' 3 - flash error<br></br>
    ''' 4 - motor error (dac or inputs low)<br></br>
    ''' </param>
    Public Function Tx_CCTalk_232_Perform_Self_Test(ByRef fault_code As Byte, ByRef extra_info As Byte, ByRef num_byte_ricevuti As Integer, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional num_max_retry As Integer = 0) As Boolean
        ' Outputs are zeroed first, so on failure they read 0. Header E8 (232) uses a 5000 ms
        ' receive timeout, and the caller's num_max_retry is passed through. Only replies of one
        ' or two bytes are accepted. extra_info stays 0 when only the fault code arrives, and
        ' num_byte_ricevuti tells the caller which case happened.
        Try
            fault_code = 0
            extra_info = 0
            num_byte_ricevuti = 0
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E8"
            msgTx.num_max_retry = num_max_retry
            msgTx.rx_timeout_ms = 5000
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_232_Perform_Self_Test: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 1 And msgRx.numByteData <> 2 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_232_Perform_Self_Test: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                num_byte_ricevuti = msgRx.numByteData
                fault_code = msgRx.bufferData(0)
                If msgRx.numByteData >= 2 Then
                    extra_info = msgRx.bufferData(1)
                End If
                log.Msg("Tx_CCTalk_232_Perform_Self_Test: msgRx.sData=" & msgRx.sData, True)
                ' res is overwritten with OK on success, so the caller does not see whatever
                ' success code TxCommand set.
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_232_Perform_Self_Test: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_226_Request_Insertion_Counter(Optional ByRef count As Long = 0, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional flag_en_log As Boolean = True) As Boolean
        ' Header E2 (226) must return exactly three bytes, which NumeroDaBuffer turns into count
        ' using bytes 0 to 2. flag_en_log lets frequent pollers skip the success log line;
        ' failures are still logged.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E2"
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_226_Request_Insertion_Counter: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 3 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_226_Request_Insertion_Counter: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                count = NumeroDaBuffer(msgRx.bufferData, False, 0, 2)
                If flag_en_log Then
                    log.Msg("Tx_CCTalk_226_Request_Insertion_Counter: " & count, True)
                End If
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_226_Request_Insertion_Counter", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_230_Request_Inhibit_Status(Optional ByRef mask1 As Byte = &HFF,
                                                         Optional ByRef mask2 As Byte = &HFF,
                                                         Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE,
                                                         Optional flag_en_log As Boolean = True) As Boolean
        ' Header E6 (230) reads back the two inhibit mask bytes, in the same order
        ' Tx_CCTalk_231_Modify_Inhibit_Status writes them. Exactly two data bytes are required,
        ' and on failure the ByRef masks are not touched.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E6"
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_230_Request_Inhibit_Status: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 2 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_230_Request_Inhibit_Status: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                mask1 = msgRx.bufferData(0)
                mask2 = msgRx.bufferData(1)
                If flag_en_log Then
                    log.Msg("Tx_CCTalk_230_Request_Inhibit_Status: msgRx.sData=" & msgRx.sData, True)
                End If
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_230_Request_Inhibit_Status", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_225_Request_Accept_Counter(ByRef count As Long, Optional ByRef index_canale_1_16 As Integer = 0, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header E1 (225) has two retries. When a channel from 1 to 16 is given, it is sent as one
        ' zero-based hex byte, so channel 1 becomes "00" and channel 16 becomes "0F". An index of
        ' 0 sends no data. The 3-byte reply is decoded the same way as the insertion counter.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "E1"
            msgTx.num_max_retry = 2
            If index_canale_1_16 > 0 Then
                msgTx.sData = Hex(index_canale_1_16 - 1).ToString.PadLeft(2, "0")
            End If
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_225_Request_Accept_Counter: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 3 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_225_Request_Accept_Counter: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                count = NumeroDaBuffer(msgRx.bufferData, False, 0, 2)
                If index_canale_1_16 > 0 Then
                    log.Msg("Tx_CCTalk_225_Request_Accept_Counter: index_canale_1_16=" & index_canale_1_16 & "; count=" & count, True)
                Else
                    log.Msg("Tx_CCTalk_225_Request_Accept_Counter: count=" & count, True)
                End If
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_225_Request_Accept_Counter", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_243_Request_Database_Versione(ByRef db_version As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' db_version is cleared first. Header F3 (243) uses a short 200 ms timeout and one retry,
        ' and exactly one reply byte is accepted. The value then drives the file choice for
        ' AL66FG_V2 boards in Definisci_Quali_Parametri_Calib, where only 1 and 2 are accepted.
        Try
            db_version = 0
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "F3"
            msgTx.num_max_retry = 1
            msgTx.rx_timeout_ms = 200
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_243_Request_Database_Versione: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 1 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_243_Request_Database_Versione: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                db_version = msgRx.bufferData(0)
                log.Msg("Tx_CCTalk_243_Request_Database_Versione: db_version=" & db_version, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_243_Request_Database_Versione", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_194_Request_Reject_Counter(Optional ByRef count As Long = 0, Optional ByRef parametro As Byte = 0, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header C2 (194) sends the parameter as two hex digits only when it is above zero; zero
        ' sends an empty data field. Two retries are allowed, and the 3-byte reply becomes count
        ' as in the other counter reads. The log shows the data string that was actually sent next
        ' to the count.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "C2"
            msgTx.num_max_retry = 2
            If parametro > 0 Then
                msgTx.sData = HexConv(parametro, 2, False)
            Else
                msgTx.sData = ""
            End If
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_194_Request_Reject_Counter: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 3 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_194_Request_Reject_Counter: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                count = NumeroDaBuffer(msgRx.bufferData, False, 0, 2)
                log.Msg("Tx_CCTalk_194_Request_Reject_Counter: " & count & vbTab & msgTx.sData, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_194_Request_Reject_Counter", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_210_Modify_Sorter_Path(coin_pos As Byte, sorter_path As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header D2 (210) sends coin position then sorter path. Success depends only on TxCommand
        ' returning True: no ACK code and no reply length is checked, unlike the inhibit commands.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "D2"
            ReDim msgTx.bufferData(1)
            msgTx.bufferData(0) = coin_pos
            msgTx.bufferData(1) = sorter_path
            msgTx.numByteData = 2

            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                log.Msg("Tx_CCTalk_210_Modify_Sorter_Path: Ok! coin_pos=" & coin_pos & "; sorter_path=" & sorter_path & "", True)
                Return True
            Else
                log.Err("Tx_CCTalk_210_Modify_Sorter_Path: coin_pos=" & coin_pos & "; sorter_path=" & sorter_path & "; res=" & res.ToString & "")
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_210_Modify_Sorter_Path: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_209_Request_Sorter_Path(coin_pos As Byte, Optional ByRef sorter_path As Byte = 0, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header D1 (209) sends the coin position and expects exactly one byte, the sorter path. A
        ' failed exchange or a wrong length falls through to the final Return False; sorter_path
        ' is only written on success.
        Try

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "D1"
            msgTx.sData = HexConv(coin_pos, 2, False)

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_209_Request_Sorter_Path: res=" & res.ToString & "")
            Else
                log.Dbg("msgRx.sData=" & msgRx.sData)
                If msgRx.numByteData <> 1 Then
                    res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_209_Request_Sorter_Path: msgRx.numByteData=" & msgRx.numByteData & "")
                Else
                    sorter_path = msgRx.bufferData(0)
                    log.Msg("Tx_CCTalk_209_Request_Sorter_Path: coin_pos=" & coin_pos & "; sorter_path=" & sorter_path & "", True)
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_209_Request_Sorter_Path: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_193_Request_Fraud_Counter(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header C1 (193) needs at least three reply bytes. The counter is only logged, never
        ' returned, so the Boolean and res are the only results a caller gets.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "C1"
            msgTx.num_max_retry = 2
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_193_Request_Fraud_Counter: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 3 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_193_Request_Fraud_Counter: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                log.Msg("Tx_CCTalk_193_Request_Fraud_Counter: " & msgRx.sData, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_193_Request_Fraud_Counter", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_184_Request_Coin_Id(coin_position As Byte, ByRef sCoin_id As String, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' res is preset to ERRORE. Header B8 (184) takes the coin position and returns its
        ' identifier as ASCII. Unlike the board model read, the text is not trimmed, and sCoin_id
        ' keeps its previous value on failure.
        Try
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "B8"
            msgTx.sData = HexConv(coin_position, 2, False)

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_184_Request_Coin_Id: res=" & res.ToString)
            ElseIf msgRx.numByteData <= 0 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_184_Request_Coin_Id: msgRx.numByteData=" & msgRx.numByteData)
            Else
                sCoin_id = msgRx.sRxDataAscii
                log.Msg("Tx_CCTalk_184_Request_Coin_Id: " & coin_position & "=" & sCoin_id, True)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_184_Request_Coin_Id: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Legge gli input/select lines della gettoniera... (dipswitch) come byte...
    ''' Il trasferimento automatico, in base al bit della input line, e' attivo quando il bit e' a ZERO
    ''' </summary>
    ''' <param name="dip1">come byte...</param>
    ''' <param name="dip2">seconda byte...</param>
    Public Function Tx_CCTalk_237_Read_Input_Lines(ByRef dip1 As Byte, ByRef dip2 As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Header ED (237) must return exactly two bytes, which are passed back unchanged as the
        ' two input-line bytes. Per the summary above, a zero bit is the active state, so callers
        ' should test for cleared bits.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "ED"

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_237_Read_Input_Lines: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <> 2 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_237_Read_Input_Lines: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                dip1 = msgRx.bufferData(0)
                dip2 = msgRx.bufferData(1)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_237_Read_Input_Lines: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Parametri_Moneta_(ByRef dati_letti() As Integer, ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE, Optional numero_parametri As Integer = 0) As Boolean
        ' Sends FF with subheader FF_SUB_LEGGI_PARAM_MONETA. When numero_parametri is above zero,
        ' the reply length must match it exactly; an empty reply is always rejected. Each byte is
        ' widened into the Integer array without a sign, so values range from 0 to 255.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.subheader = FF_SUB_LEGGI_PARAM_MONETA


            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Parametri_Moneta: res=" & res.ToString)
                Return False
            ElseIf (numero_parametri > 0 And numero_parametri <> msgRx.numByteData) _
                Or msgRx.numByteData <= 0 _
                Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Parametri_Moneta: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                ' ReDim replaces any array the caller passed, so dati_letti always ends up with
                ' exactly as many entries as received bytes.
                ReDim dati_letti(UBound(msgRx.bufferData))
                Dim sStampa As String = ""
                For i = 0 To UBound(msgRx.bufferData)
                    dati_letti(i) = msgRx.bufferData(i)
                    sStampa &= dati_letti(i) & ";"
                Next
                log.Msg("Tx_CCTalk_Leggi_Parametri_Moneta: " & sStampa, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Leggi_Parametri_Moneta", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Manda il reset al seriale
    ''' </summary>
    Public Function Tx_CCTalk_Reset(Optional ByVal waitAfterReset_ms As Integer = 500, Optional num_max_tx As Integer = 0) As Boolean
        ' Header 01 is sent without a reply message. The wait happens only after a successful
        ' send, giving the board time to restart before the next command. num_max_tx becomes the
        ' message's retry count.
        Try

            log.Msg("*** Tx: RESET ***", True)
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "01"
            msgTx.num_max_retry = num_max_tx
            If objCCTalk.TxCommand(msgTx) Then
                Aspetta(waitAfterReset_ms)
                Return True
            End If
            log.Err("Tx_CCTalk_Reset=false")
        Catch ex As Exception
            log.Err("Tx_CCTalk_Reset: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Values stored in the flash validity byte. Both VALIDI and VALIDI_PRED enable reading the
    ''' correction block; any other byte value is treated as NON_VALIDO.
    ''' </summary>
    Public Enum STATO_CALIB_OFFSET
        NON_VALIDO = 0
        VALIDI = 1
        VALIDI_PRED = 2
    End Enum

    Public Function Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG_Speedy(ByRef offset_correzione_calibrazione() As Integer, ByRef stato_offset_validi As STATO_CALIB_OFFSET, ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        ' The output array is cleared and the state set to NON_VALIDO first, so an early failure
        ' leaves no stale offsets behind. The one-byte validity flag is read before the 13
        ' correction bytes.
        Try
            offset_correzione_calibrazione = Nothing
            stato_offset_validi = STATO_CALIB_OFFSET.NON_VALIDO
            Dim flag_offset_validi As Boolean = False
            'leggi prima gli offset validi: se non sono impostati non ha senso prendere l'immagine degli offset!
            Dim res_buff() As Byte = Nothing
            If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_FG_V3_CALIB_OFFSET_VALIDI, 1, res_buff, res)) Then
                log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                Return False
            End If
            ' The raw flash byte is stored into the enum only when it is 1 or 2. Any other value,
            ' such as an erased FF, maps to NON_VALIDO.
            Select Case res_buff(0)
                Case STATO_CALIB_OFFSET.VALIDI
                    stato_offset_validi = res_buff(0)
                    flag_offset_validi = True
                Case STATO_CALIB_OFFSET.VALIDI_PRED
                    stato_offset_validi = res_buff(0)
                    flag_offset_validi = True
                Case Else
                    stato_offset_validi = STATO_CALIB_OFFSET.NON_VALIDO
            End Select

            ' The 13 bytes are decoded as two's complement: bit 7 set means subtract 256. For
            ' example, FE (254) becomes -2 and 05 stays 5.
            If flag_offset_validi Then
                If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_FG_V3_CALIB_OFFSET_CORREZIONI, 13, res_buff, res)) Then
                    log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                    Return False
                End If
                Dim offset_correzione_calibrazione_ As Integer() = New Integer(12) {}
                Dim sStampa As String = ""
                For i = 1 To 13
                    Dim valore As Integer = res_buff(i - 1)
                    If (valore And &H80) > 0 Then
                        valore -= &H100
                    End If
                    offset_correzione_calibrazione_(i - 1) = valore
                    sStampa &= valore & ";"
                Next
                offset_correzione_calibrazione = offset_correzione_calibrazione_
                log.Msg("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: stato_offset_validi=" & stato_offset_validi.ToString & "; " & sStampa, True)

            Else
                ' With no valid flag, the method still succeeds and returns 13 zero offsets, so
                ' callers get a usable array and must look at stato_offset_validi to tell the two
                ' cases apart.
                ReDim offset_correzione_calibrazione(12)
                log.Msg("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: flag_offset_validi=false", True)
            End If
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
            Return True

        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG_Ivo(ByRef offset_correzione_calibrazione() As Integer, ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        ' Reads 13 correction bytes from the IND_FG_V2 address, with no validity flag check. The
        ' bytes use sign-magnitude, not two's complement: values of 128 or more drop bit 7 and are
        ' negated. For example, 130 becomes -2 and 128 becomes 0.
        Try
            offset_correzione_calibrazione = Nothing
            Dim res_buff() As Byte = Nothing
            If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_FG_V2_CALIB_OFFSET_CORREZIONI, 13, res_buff, res)) Then
                log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                Return False
            End If
            Dim offset_correzione_calibrazione_ As Integer() = New Integer(12) {}
            Dim sStampa As String = ""
            For i = 1 To 13
                Dim valore As Integer = res_buff(i - 1)
                If valore >= 128 Then
                    valore = -1 * (valore - 128)
                End If
                offset_correzione_calibrazione_(i - 1) = valore
                sStampa &= valore & ";"
            Next
            offset_correzione_calibrazione = offset_correzione_calibrazione_
            log.Msg("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: " & sStampa, True)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
            Return True

        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66FG: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Offset_Calibrazione_AL66(ByRef offset_correzione_calibrazione() As Integer, ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        ' Same decoding as the previous method, but for the six bytes at the IND_AL66_V2
        ' correction address, filling an array of six entries. For example, byte 0x85 (133) gives
        ' -5.
        Try
            offset_correzione_calibrazione = Nothing
            Dim res_buff() As Byte = Nothing
            If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_AL66_V2_CALIB_OFFSET_CORREZIONI, 6, res_buff, res)) Then
                log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                Return False
            End If
            Dim offset_correzione_calibrazione_ As Integer() = New Integer(5) {}
            Dim sStampa As String = ""
            For i = 1 To 6
                Dim valore As Integer = res_buff(i - 1)
                If valore >= 128 Then
                    valore = -1 * (valore - 128)
                End If
                offset_correzione_calibrazione_(i - 1) = valore
                sStampa &= valore & ";"
            Next
            offset_correzione_calibrazione = offset_correzione_calibrazione_
            log.Msg("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66: " & sStampa, True)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Offset_Calibrazione_AL66: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function


    Public Function Tx_CCTalk_Resetta5566ConMonitorMode() As Boolean
        ' Sends FF "06" with a 1000 ms timeout and one retry, then checks for the board's monitor
        ' mode at 38400 baud. This order matters because the monitor probe only makes sense after
        ' the reset command was accepted.
        Try
            log.Msg("*** Tx: RESET con monitor mode ***", True)
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "06"
            msgTx.rx_timeout_ms = 1000
            msgTx.num_max_retry = 1
            Dim result_comunicaz As CMyCCTalk.RISULTATO_COMUNICAZIONE
            If Not (objCCTalk.TxCommand(msgTx, msgRx, result_comunicaz)) Then
                log.Err("Tx_CCTalk_Resetta5566ConMonitorMode: TxCommand=false! res=" & result_comunicaz.ToString)
                Return False
            Else
                ' The baud rate is raised only for the "X" probe and set back to 9600 before any
                ' return. Without that, every later ccTalk command from this shared helper would
                ' be sent at the wrong speed. Monitor mode counts as found when the last received
                ' byte is the ASCII character "0".
                objCCTalk.ComSetBaudRate(38400)
                Dim flag_trovato_monitor_mode As Boolean = False
                Dim res As String
                Dim byteTxAscii(0) As Byte
                byteTxAscii(0) = Asc("X")
                Dim byteRxAscii() As Byte = Nothing
                res = objCCTalk.SendToMonitor(byteTxAscii, 500, byteRxAscii)
                If res.Trim.Length > 0 Then
                    If byteRxAscii(UBound(byteRxAscii)) = Asc("0") Then
                        flag_trovato_monitor_mode = True
                    End If
                End If
                objCCTalk.ComSetBaudRate(9600)
                If Not flag_trovato_monitor_mode Then
                    log.Err("Tx_CCTalk_Resetta5566ConMonitorMode: SendToMonitor=false!")
                    Return False
                Else
                    ' The 500 ms pause after a confirmed monitor answer gives the board time
                    ' before the next ccTalk command.
                    Aspetta(500)
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Resetta5566ConMonitorMode", ex)
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Conferma_In_Flash(Optional num_retry As Integer = 5) As Boolean
        ' Retries the factory write command with subheader FF_SUB_SCRIVI_PARAMETRI and data "C0EE"
        ' up to num_retry times, pausing 50 ms between attempts. A count of zero or less is raised
        ' to one attempt.
        Try
            If num_retry <= 0 Then num_retry = 1
            Dim flag_trovato As Boolean = False
            For t = 0 To num_retry - 1
                If objCCTalk.SendComandoFactory(FF_SUB_SCRIVI_PARAMETRI, "", "C0EE", 500, False, 5) Then
                    flag_trovato = True
                    Exit For
                Else
                    Aspetta(50)
                    log.Err("Tx_CCTalk_Conferma_In_Flash=false! #" & t)
                End If
            Next
            If Not flag_trovato Then
                log.Err("Tx_CCTalk_Conferma_In_Flash=false")
                Return False
            End If
            Dim res As CMyCCTalk.RISULTATO_COMUNICAZIONE
            ' When the config flag is set, a second fixed FF command with one retry is sent after
            ' the confirmation. Its failure makes the whole confirmation fail.
            If config.flag_en_cmd_trasferisci_ram_flash_monitor_u1_2 Then
                Dim msgRx As New CMyCCTalk.tCCTalkMsg
                Dim msgTx As New CMyCCTalk.tCCTalkMsg
                msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
                msgTx.header = "FF"
                msgTx.sData = "03835C2EB1F5DF"
                msgTx.rx_timeout_ms = 1000
                msgTx.num_max_retry = 1
                If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                    log.Err("Tx_CCTalk_Conferma_In_Flash: TxCommand=false! res=" & res.ToString)
                    Return False
                End If
            End If
            ' When reset after confirmation is configured, the board is reset through objCCTalk
            ' and then factory commands are enabled again before returning. Later flash writes
            ' therefore still find factory commands enabled, and a failure at either step returns
            ' False.
            If config.flag_reset_dopo_conferma_in_flash Then
                If Not (objCCTalk.Tx_Reset(500, 500)) Then
                    log.Err("Tx_CCTalk_Conferma_In_Flash: Tx_Reset=false")
                    Return False
                End If
                If Not (Abilitazione_Comandi_Fabbrica()) Then
                    log.Err("Tx_CCTalk_Conferma_In_Flash: Abilitazione_Comandi_Fabbrica=false")
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Conferma_In_Flash: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <param name="rilettura_forzata">
    ''' se true, legge prima 1 solo byte, e poi legge il dato...
    ''' </param>
    Public Function Tx_CCTalk_Flash_Leggi_Parametri(indirizzo As String, num_byte As Long, ByRef dati_letti() As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional rilettura_forzata As Boolean = False) As Boolean
        ' Builds FF data as subheader "02", then the address padded to four hex digits, then the
        ' byte count as two hex digits. For example, address "03ED" with one byte gives
        ' "0203ED01". With rilettura_forzata, a trailing "01" is added. When the config flag is
        ' set, the address first goes through InvertHexString.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            If config.flag_nella_leggi_flash_inverti_address Then
                indirizzo = InvertHexString(indirizzo)
            End If
            msgTx.sData = FF_SUB_LEGGI_PARAMETRI.PadLeft(2, "0") & _
                        indirizzo.PadLeft(4, "0") & _
                        Hex(num_byte).PadLeft(2, "0")
            If rilettura_forzata Then
                msgTx.sData &= Hex(1).PadLeft(2, "0")
            End If

            ' When TxCommand fails, the method falls to Return False without logging, and res
            ' keeps whatever TxCommand set. The reply must hold exactly num_byte bytes, otherwise
            ' res becomes ERRORE_RISPOSTA_NON_VALIDA.
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                If msgRx.numByteData <> num_byte Then
                    res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_Flash_Leggi_Parametri: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                Else
                    ' dati_letti is grown one element at a time with ReDim Preserve. It ends with
                    ' one entry per received byte, replacing any shorter array the caller passed.
                    For i = 0 To UBound(msgRx.bufferData)
                        ReDim Preserve dati_letti(i)
                        dati_letti(i) = msgRx.bufferData(i)
                    Next
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Flash_Leggi_Parametri: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function


    Public Function Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo As String, sDati As String, flag_conferma_flash As Boolean, suddividi_in_tx_ciascuna_con_max_byte As Integer) As Boolean
        Try

            ' Splits a long hex string into several writes of at most sott_byte bytes each. A size
            ' of zero or less means one write of the whole string. An empty sDati skips the loop
            ' and returns True with zero packets.
            Dim sott_byte As Integer = suddividi_in_tx_ciascuna_con_max_byte
            If sott_byte <= 0 Then
                sott_byte = sDati.Length / 2
            End If
            log.Msg("Tx_CCTalk_Flash_Scrivi_Parametri: suddividi_in_tx_ciascuna_con_max_byte=" & suddividi_in_tx_ciascuna_con_max_byte, True)
            Dim count_pacchetti As Integer = 0
            ' The hex address string is turned into a number through VB's "&H" conversion, for
            ' example "03EE" becomes 1006. That lets it be advanced by the chunk size and
            ' formatted back to four hex digits for each chunk.
            Dim ind_attuale_long As Long = "&H" & indirizzo
            Dim ind_posiz_str As Integer = 0
            While ind_posiz_str < sDati.Length
                Dim sDati_ As String = sDati.Substring(ind_posiz_str, Math.Min(sott_byte * 2, sDati.Length - ind_posiz_str))
                log.Msg(count_pacchetti & ";" & ind_posiz_str & ";" & HexConv(ind_attuale_long, 4, False) & ";" & sDati_, True)

                Dim flag_conferma_ As Boolean = False
                ' Flash confirmation is requested only for the chunk that reaches the end of the
                ' data. For example, 10 hex characters in 2-byte chunks give chunks at string
                ' positions 0, 4 and 8. Only at 8 does 8 + 4 reach at least 10, so the first two
                ' chunks are written without confirmation.
                If ind_posiz_str + (sott_byte * 2) >= sDati.Length Then
                    flag_conferma_ = flag_conferma_flash
                End If
                If Not Tx_CCTalk_Flash_Scrivi_Parametri(HexConv(ind_attuale_long, 4, False), sDati_, flag_conferma_) Then
                    log.Err("Tx_CCTalk_Flash_Scrivi_Parametri=false")
                    Return False
                End If
                ' A 100 ms pause between chunk writes, then the string position moves by two
                ' characters per byte and the flash address by one per byte.
                Aspetta(100)
                ind_posiz_str += (sott_byte * 2)
                ind_attuale_long += sott_byte
                count_pacchetti += 1
            End While
            log.Msg("Tx_CCTalk_Flash_Scrivi_Parametri: ok! countPacchetti=" & count_pacchetti, True)
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: " & ex.ToString)
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo As String, sDati As String, flag_conferma_flash As Boolean) As Boolean
        ' Checks that the string is valid hex and converts it to bytes. An empty or unconvertible
        ' string is rejected before any transmission, so a malformed string never reaches the
        ' board.
        If Not IsValidHex(sDati) Then
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: sDati=" & sDati)
            Return False
        End If
        Dim dati_da_scrivere() As Byte = Nothing
        If Not RicostruisciArrayDaStringaHexSenzaSeparatori(sDati, dati_da_scrivere, 0) Then
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: RicostruisciArrayDaStringaHexSenzaSeparatori=false")
            Return False
        End If
        If IsEmpty(dati_da_scrivere) Then
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: IsEmpty(b)")
            Return False
        End If
        If dati_da_scrivere.Length <= 0 Then
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: b.Length=" & dati_da_scrivere.Length)
            Return False
        End If
        Return Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo, dati_da_scrivere.Length, dati_da_scrivere, flag_conferma_flash)
    End Function

    ''' <summary>
    ''' Wraps a single byte in a one-element array, so byte order reversal never applies. Used for
    ''' the offset validity flag.
    ''' </summary>
    Public Function Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo As String, singolo_byte As Byte, flag_conferma_flash As Boolean) As Boolean
        Dim d(0) As Byte
        d(0) = singolo_byte
        Return Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo, 1, d, flag_conferma_flash)
    End Function

    ''' <summary>
    ''' Scrive parametri in flash
    ''' </summary>
    ''' <param name="flag_conferma_flash">TRUE, conferma indirizzamento in flash: comando . Questo verra' fatto dopo lo stesso indirizzamento a video alt + B, m e A!</param>
    Public Function Tx_CCTalk_Flash_Scrivi_Parametri(indirizzo As String, num_byte As Long, ByVal dati_da_scrivere() As Byte, flag_conferma_flash As Boolean) As Boolean
        ' The command string starts with the address padded to four hex digits, followed by each
        ' byte as two hex digits.
        Try
            Dim sTx As String = ""
            Dim flagOkCmd As Boolean = False
            sTx = indirizzo.PadLeft(4, "0")
            ' With config.flag_little_endian and more than one byte, the bytes are reversed before
            ' encoding. For example, 12 34 at address 0312 is sent as "03123412". Single-byte
            ' writes are never reversed.
            If config.flag_little_endian And num_byte > 1 Then
                Dim dati_little_endian(num_byte - 1) As Byte
                For x = 0 To num_byte - 1
                    dati_little_endian(x) = dati_da_scrivere(num_byte - 1 - x)
                Next
                dati_da_scrivere = dati_little_endian
            End If
            For it = 0 To num_byte - 1
                sTx &= Hex(dati_da_scrivere(it)).PadLeft(2, "0")
            Next
            ' The factory write uses subheader FF_SUB_SCRIVI_PARAMETRI. When confirmation is
            ' requested, success also needs Tx_CCTalk_Conferma_In_Flash with five attempts;
            ' otherwise the written values are not confirmed by this call.
            If objCCTalk.SendComandoFactory(FF_SUB_SCRIVI_PARAMETRI, sTx, 2000, 500, False, 5) Then
                If flag_conferma_flash Then
                    If Tx_CCTalk_Conferma_In_Flash(5) Then
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Flash_Scrivi_Parametri: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tenta di abilitare i comandi di fabbrica... Questo e' possibile solo con CPU SCHEDA v1.0 (il controllo viene fatto direttamente dalla cpu scheda).
    ''' </summary>
    ''' <param name="res">se la scheda non ha il firmware sedicente 'v1.0' si ricevera' ERRORE_RISPOSTA_NON_VALIDA, oppure ERRORE_COMANDO_NON_ABILITATO</param>
    Public Function Abilitazione_Comandi_Fabbrica(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' The fixed factory password from config is copied into objCCTalk on every call, just
        ' before enabling. The config pin-mode and full-procedure flags choose how CMyCCTalk runs
        ' the enable sequence.
        objCCTalk.sPasswordComandiFabbricaFissa = config.sPasswordDiFabbricaFissa_
        Return objCCTalk.Abilitazione_Comandi_Fabbrica(config.flag_pin_mode, res, config.flag_abilita_cmd_fabbrica_con_procedura_completa)
    End Function

    ''' <summary>
    ''' Fa scattare la bobina della moneta...
    ''' </summary>
    Public Function Tx_CCTalk_Test_Bobina(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Sends FF with data "0406". Success depends only on TxCommand returning True; the reply
        ' content is not checked.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0406"
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Test_Bobina: res=" & res.ToString)
                Return False
            Else
                log.Msg("Tx_CCTalk_Test_Bobina: ok", True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Test_Bobina", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Values of the first byte returned by Tx_CCTalk_Leggi_Stato_Gettoniera.
    ''' </summary>
    Public Enum STATO_GETTONIERA
        SM_GE_INIT = 0
        SM_GE_ATTESA_ABILITAZIONE
        SM_GE_ATTESA_MONETE
        SM_GE_STOP
        SM_GE_CALIBRAZIONE_FERRITE
    End Enum

    ''' <summary>
    ''' Values of the optional second byte returned by Tx_CCTalk_Leggi_Stato_Gettoniera.
    ''' </summary>
    Public Enum STATO_MISURAZIONE_MONETA
        GE_INIZIO_MISURAZIONE = 0           'l'ingresso dell'ottica #1 avvia una nuova misurazione 
        GE_CLASSIFICA_MONETA                'entrata in ottica #2..arrivata in ottica #3 (solo moneta "piccola", cioe' che occupa meno di 2 ottiche)
        GE_GESTIONE_MONETA_PICCOLA          'deciso quale tipo di moneta "piccola" e' entrata, creo la seconda ottica 
        GE_FINE_MISURAZIONE                 'lascio liberare le ottiche prima di fare una nuova misurazione
        GE_GESTIONE_ERRORE_MISURA           'se misurazione errata e successive sottocondizioni di errore
    End Enum

    ''' <summary>
    ''' Ritorna definito lo stato della gettoniera riguardante il processo di misurazione/validazione...
    ''' </summary>
    ''' <param name="statoMisurazMoneta">Lo stato della misurazione moneta (valido solo se la risposta contiene il secondo byte)</param>
    Public Function Tx_CCTalk_Leggi_Stato_Gettoniera(Optional ByRef stato As STATO_GETTONIERA = STATO_GETTONIERA.SM_GE_INIT, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional ByRef statoMisurazMoneta As STATO_MISURAZIONE_MONETA = STATO_MISURAZIONE_MONETA.GE_INIZIO_MISURAZIONE) As Boolean
        ' Sends FF "0C" with one retry and a 200 ms timeout. Byte 0 is cast to STATO_GETTONIERA.
        ' Bytes outside the enum are still stored, and their ToString in the log shows the bare
        ' number.
        Try
            Dim flagStampaStatoMisMon As Boolean = False
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0C"
            msgTx.num_max_retry = 1
            msgTx.rx_timeout_ms = 200
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Stato_Gettoniera: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 1 Then
                log.Err("Tx_CCTalk_Leggi_Stato_Gettoniera: msgRx.numByteData=" & msgRx.numByteData)
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Return False
            Else
                stato = msgRx.bufferData(0)
                ' The measurement state is reset to GE_INIZIO_MISURAZIONE before looking for byte
                ' 1. A one-byte reply therefore reports that value and not whatever the caller
                ' passed in.
                statoMisurazMoneta = STATO_MISURAZIONE_MONETA.GE_INIZIO_MISURAZIONE
                If msgRx.numByteData >= 2 Then
                    statoMisurazMoneta = msgRx.bufferData(1)
                End If
                log.Msg("Tx_CCTalk_Leggi_Stato_Gettoniera: " & msgRx.sData & " = " & stato.ToString & " " & statoMisurazMoneta.ToString, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Leggi_Stato_Gettoniera", ex)
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Storico_Errori_Gettoniera(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Sends FF "0B" with one retry and a 200 ms timeout. At least one reply byte is required.
        ' The history is only logged as hex; the caller gets just the Boolean and res.
        Try
            Dim flagStampaStatoMisMon As Boolean = False
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0B"
            msgTx.num_max_retry = 1
            msgTx.rx_timeout_ms = 200
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Storico_Errori_Gettoniera: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 1 Then
                log.Err("Tx_CCTalk_Leggi_Storico_Errori_Gettoniera: msgRx.numByteData=" & msgRx.numByteData)
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                Return False
            Else
                log.Msg("Tx_CCTalk_Leggi_Storico_Errori_Gettoniera: stato=" & msgRx.sData, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Leggi_Storico_Errori_Gettoniera", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Il comando viene trasmesso in tunnel... se va a buon fine:
    ''' - result_comunicazione = Ack_TUNNEL
    ''' altrimenti la gettoniera manda un numerico...
    ''' </summary>
    Public Function TxCommandTunnel(msgTx As CMyCCTalk.tCCTalkMsg, ByRef msgRx As CMyCCTalk.tCCTalkMsg, ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        ' Wraps TxCommand for commands the board forwards to another device. A reply whose first
        ' byte has bit 7 set is a success: exactly one byte equal to 0x80 gives ACK_TUNNEL,
        ' anything else with that bit gives OK.
        Try
            If (objCCTalk.TxCommand(msgTx, msgRx, result_comunicazione)) Then
                If msgRx.numByteData > 0 Then
                    If (msgRx.bufferData(0) And &H80) Then
                        If msgRx.numByteData = 1 And msgRx.bufferData(0) = Val("&h80") Then
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ACK_TUNNEL
                        Else
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
                        End If
                        Return True
                    Else
                        ' A first byte without bit 7 means failure. The value 0x0F is reported as
                        ' ERRORE_NACK_TUNNEL and any other value as an invalid reply. An empty
                        ' reply is also invalid. When TxCommand itself fails, its own result code
                        ' is kept.
                        If msgRx.bufferData(0) = &HF Then
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_NACK_TUNNEL
                        Else
                            result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                        End If
                    End If
                Else
                    result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                End If
            End If
        Catch ex As Exception
            log.Err("TxCommandTunnel: " & ex.ToString)
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Tunnel_Stato_Separatore(ByRef flagStatoSeparatoreOk As Boolean, ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE, Optional ByRef dati() As Byte = Nothing) As Boolean
        ' Sends FF "0AC0" through the tunnel and needs at least three bytes. The separator flag is
        ' True only when the first byte is exactly 0x80; any other first byte with bit 7 set still
        ' returns True, with the flag False. The raw reply is handed back through dati.
        Try
            flagStatoSeparatoreOk = False
            Dim flagStampaStatoMisMon As Boolean = False
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0AC0"
            If Not (TxCommandTunnel(msgTx, msgRx, result_comunicazione)) Then
                log.Err("Tx_CCTalk_Tunnel_Stato_Separatore: TxCommandTunnel=false! result_comunicazione=" & result_comunicazione.ToString)
            ElseIf msgRx.numByteData < 3 Then
                log.Err("Tx_CCTalk_Tunnel_Stato_Separatore: msgRx.numByteData=" & msgRx.numByteData)
                result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
            Else
                log.Msg("Tx_CCTalk_Tunnel_Stato_Separatore: " & msgTx.sData & " -> " & msgRx.sData, True)
                dati = msgRx.bufferData
                If Not (msgRx.bufferData(0) = &H80) Then
                    flagStatoSeparatoreOk = False
                Else
                    flagStatoSeparatoreOk = True
                End If
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Tunnel_Stato_Separatore", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads the separator state, then logs a block of separator memory through tunnel commands.
    ''' flagStatoOk is True only when the reply's hex text equals "800000".
    ''' </summary>
    Public Function Tx_CCTalk_Tunnel_Debug_Separatore(ByRef flagStatoOk As Boolean) As Boolean
        Try
            Dim flagStampaStatoMisMon As Boolean = False
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            Dim result_comunicaz As CMyCCTalk.RISULTATO_COMUNICAZIONE

            'stato separatore
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0AC0"
            If Not (TxCommandTunnel(msgTx, msgRx, result_comunicaz)) Then
                log.Err("Tx_CCTalk_Tunnel_Debug_Separatore: result_comunicazione=" & result_comunicaz.ToString)
                Return False
            Else
                log.Msg(msgTx.sData & "-> " & msgRx.sData, True)
                If msgRx.sData <> "800000" Then
                    flagStatoOk = False
                Else
                    flagStatoOk = True
                End If
            End If

            'lettura
            Dim indLong As Long = &H380
            ' Reads 0x380 to 0x3F0 inclusive, which is 113 bytes, in chunks of at most eight. That
            ' makes 14 eight-byte requests and a final one-byte request at 0x3F0. Each request is
            ' "0AD003", then the four-digit address, then the two-digit count, for example
            ' "0AD003038008".
            Dim indLongFINE As Long = &H3F0
            While indLong <= indLongFINE
                Dim num_byte_letture As Integer = Math.Min(8, indLongFINE - indLong + 1)

                msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
                msgTx.header = "FF"
                msgTx.sData = "0AD003" & HexConv(indLong, 4, False) & HexConv(num_byte_letture, 2, False)
                If Not (TxCommandTunnel(msgTx, msgRx, result_comunicaz)) Then
                    log.Err("Tx_CCTalk_Tunnel_Debug_Separatore: result_comunicazione=" & result_comunicaz.ToString)
                    ' A failed chunk stops the dump loop. Results are only logged, and the method
                    ' still returns True once the state read succeeded.
                    Exit While
                End If
                log.Msg(msgTx.sData & "-> " & msgRx.sData, True)

                'indirizzo
                indLong += num_byte_letture
            End While
            Return True
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Tunnel_Debug_Separatore", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "15" and needs at least seven bytes. Each of the first seven is logged under its
    ''' own label; nothing is returned besides the Boolean and res.
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Counter_Msg_Spi(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "15"

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Counter_Msg_Spi: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 7 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Counter_Msg_Spi: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            End If
            log.Msg("Tx_CCTalk_Leggi_Counter_Msg_Spi: " & msgRx.sData, True)

            Dim sLog As String = ""
            sLog = "n.msg=" & msgRx.bufferData(0)
            sLog &= "; n.msg=" & msgRx.bufferData(1)
            sLog &= "; sorter jammed=" & msgRx.bufferData(2)
            sLog &= "; msg error=" & msgRx.bufferData(3)
            sLog &= "; coin opto error=" & msgRx.bufferData(4)
            sLog &= "; direction error=" & msgRx.bufferData(5)
            sLog &= "; busy=" & msgRx.bufferData(6)
            log.Msg("Tx_CCTalk_Leggi_Counter_Msg_Spi: " & sLog, True)
            Return True
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Leggi_Counter_Msg_Spi", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function


    ''' <summary>
    ''' Fa uno scatto di pi3... misura e restituisce le coordinate X /Y a vuoto
    ''' </summary>
    Public Function Tx_CCTalk_Pi_Test(ByRef valore_a_vuoto() As Integer, pi3_sh1 As Integer, pi3_sh2 As Integer, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional arm As Boolean = False) As Boolean
        ' Sends FF "0407". When both parameters are above zero, each is appended as four hex
        ' digits, for example 300 and 500 give "0407012C01F4". If either is zero, neither is sent.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0407"
            If pi3_sh1 > 0 And pi3_sh2 > 0 Then
                msgTx.sData &= HexConv(pi3_sh1, 4, False)
                msgTx.sData &= HexConv(pi3_sh2, 4, False)
            End If
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Pi_Test: res=" & res.ToString)
                Return False
            ElseIf Not (arm) Then
                If msgRx.numByteData <> 6 Then
                    res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_Pi_Test: msgRx.numByteData=" & msgRx.numByteData.ToString)
                    Return False
                Else
                    ReDim valore_a_vuoto(3)
                    For i = 0 To 3
                        valore_a_vuoto(i) = msgRx.bufferData(i)

                    Next
                    Return True
                End If
            Else
                If msgRx.numByteData < 8 Then
                    res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_Pi_Test: msgRx.numByteData=" & msgRx.numByteData.ToString)
                    Return False
                Else
                    ' With arm, at least eight bytes are needed. They form four 16-bit values,
                    ' high byte first: bytes 01 2C give 1*256 + 44 = 300.
                    ReDim valore_a_vuoto(3)
                    valore_a_vuoto(0) = msgRx.bufferData(0) * 256 + msgRx.bufferData(1)
                    valore_a_vuoto(1) = msgRx.bufferData(2) * 256 + msgRx.bufferData(3)
                    valore_a_vuoto(2) = msgRx.bufferData(4) * 256 + msgRx.bufferData(5)
                    valore_a_vuoto(3) = msgRx.bufferData(6) * 256 + msgRx.bufferData(7)
                    Return True
                End If

            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Pi_Test", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Attende fino a time_ms, che il token del separatore sia ZERO (che che sia attivo).
    ''' </summary>
    ''' <param name="time_attesa_max_ms">millisec</param>
    Public Function Attendi_Fine_Spalettamento_Separatore(time_attesa_max_ms As Integer, Optional ByRef result_comunicazione As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Polls the separator state every 100 ms until it reports True or the timeout runs out. A
        ' failed or negative poll does not stop the loop. If the timeout expires,
        ' result_comunicazione holds the outcome of the last poll.
        Try
            Dim cronowaitspalettamento As New CMyCrono
            cronowaitspalettamento.Timeout(time_attesa_max_ms)
            While Not (cronowaitspalettamento.TimeoutExpired)
                Dim separatorePienoOAttivo As Boolean
                If Not (Tx_CCTalk_Tunnel_Stato_Separatore(separatorePienoOAttivo, result_comunicazione)) Then
                    log.Err("Attendi_Fine_Spalettamento_Separatore: Tx_CCTalk_Tunnel_Stato_Separatore=false!")
                Else
                    If separatorePienoOAttivo Then
                        log.Msg("Attendi_Fine_Spalettamento_Separatore: ok! (" & cronowaitspalettamento.LeggiTempoMillisec & " ms)", True)
                        Return True
                    Else
                        result_comunicazione = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    End If
                End If
                Aspetta(100)
            End While
            log.Err("Attendi_Fine_Spalettamento_Separatore: cronowaitspalettamento.TimeoutExpired")
        Catch ex As Exception
            log.Ex("Attendi_Fine_Spalettamento_Separatore", ex)
        End Try
        Return False
    End Function


    Public Function Tx_CCTalk_Leggi_Errori_Gettoniera(Optional ByRef pointer_buffer_in As Byte = 0, _
                                                      Optional ByRef pointer_buffer_out As Byte = 0, _
                                                      Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, _
                                                      Optional ByRef bufferData() As Byte = Nothing) As Boolean
        ' Sends FF "16" and needs at least 17 bytes. On a short reply, res keeps the value from
        ' TxCommand, and bufferData stays Nothing because it is cleared first.
        Try
            bufferData = Nothing
            Dim flagStampaStatoMisMon As Boolean = False
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "16"
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Errori_Gettoniera: TxCommandTunnel=false! res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 17 Then
                log.Err("Tx_CCTalk_Leggi_Errori_Gettoniera: msgRx.numByteData=" & res.ToString)
                Return False
            End If

            ' Bytes 6 and 7 are returned separately as the in and out positions of the board's
            ' circular buffer. The full reply is also handed back in bufferData.
            pointer_buffer_in = msgRx.bufferData(6)
            pointer_buffer_out = msgRx.bufferData(7)

            Dim sStr As String = ""
            sStr &= "Byte[0] = " & msgRx.bufferData(0) & " timeout sulla liberazione della prima ottica" & vbNewLine
            sStr &= "Byte[1] = " & msgRx.bufferData(1) & " timeout sull'oscuramento della seconda ottica nel caso di monete piccole" & vbNewLine
            sStr &= "Byte[2] = " & msgRx.bufferData(2) & " timeout sulla liberazione della seconda ottica (fine misurazione)" & vbNewLine
            sStr &= "Byte[3] = " & msgRx.bufferData(3) & " errore sulla misurazione (una moneta occupa la prima ottica prima che la precedente liberi la seconda)" & vbNewLine
            sStr &= "byte[4] = " & msgRx.bufferData(4) & " contatore delle monete che dovrebbero essere accettate ma finiscono nello scarto" & vbNewLine
            sStr &= "byte[5] = " & msgRx.bufferData(5) & " contatore ... ottica di ingresso occupata alla fine della misura della moneta (ossia monete entrate molto vicine fra loro!) " & vbNewLine
            sStr &= "byte[6] = " & msgRx.bufferData(6) & " pointer buffer circolare in" & vbNewLine
            sStr &= "byte[7] = " & msgRx.bufferData(7) & " pointer buffer circolare out" & vbNewLine
            sStr &= "byte[8] = " & msgRx.bufferData(8) & " contatore cicli misura - msb" & vbNewLine
            sStr &= "byte[9] = " & msgRx.bufferData(9) & " contatore cicli misura - lsb" & vbNewLine
            sStr &= "byte[10]= " & msgRx.bufferData(10) & " errore di occupazione dell'ottica di validazione da una moneta scartata" & vbNewLine
            sStr &= "byte[11]= " & msgRx.bufferData(11) & " errore di timeout sull'attraversamento dell'ottica di validazione" & vbNewLine
            sStr &= "byte[12]= " & msgRx.bufferData(12) & " [monete non validate perchè l'ottica 3 è occupata ?] " & vbNewLine
            sStr &= "byte[13]= " & msgRx.bufferData(13) & " [monete non validate perchè l'ottica di validazione è occupata?] " & vbNewLine
            sStr &= "byte[14]= " & msgRx.bufferData(14) & " moneta piccola alla fine della validazione con prima ottica oscurata (scarta 2 monete) " & vbNewLine
            sStr &= "byte[15]= " & msgRx.bufferData(15) & " filtraggio di 7ms sulla prima ottica (è una moneta se la vede occupata per 7ms)" & vbNewLine
            sStr &= "byte[16]= " & msgRx.bufferData(16) & " monete piccole"
            ' Bytes 17 to 20 are optional: each is described only when the reply is long enough to
            ' hold it. Replies of 17 to 21 bytes are therefore all accepted.
            If Not (UBound(msgRx.bufferData) < 17) Then
                sStr &= vbNewLine & "byte[17]= " & msgRx.bufferData(17) & " antifrode"
            End If
            If Not (UBound(msgRx.bufferData) < 18) Then
                sStr &= vbNewLine & "byte[18]= " & msgRx.bufferData(18) & " errore di timeout sull'occupazione dell'ottica #4, da parte di una moneta riconosciuta"
            End If
            If Not (UBound(msgRx.bufferData) < 19) Then
                sStr &= vbNewLine & "byte[19]= " & msgRx.bufferData(19) & " Timeout sull'occupazione dell'ottica #3 di una moneta scartata"
            End If
            If Not (UBound(msgRx.bufferData) < 20) Then
                sStr &= vbNewLine & "byte[20]= " & msgRx.bufferData(20) & " Timeout sulla liberazione dell'ottica #3 di una moneta scartata"
            End If
            log.Msg("Tx_CCTalk_Leggi_Errori_Gettoniera: " & msgRx.sData & vbNewLine & sStr, True)
            bufferData = msgRx.bufferData
            Return True
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Leggi_Errori_Gettoniera", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns an Object holding the Boolean. It has no Try,
    ''' so transmission exceptions reach the caller. Data is subheader "09" followed by the two
    ''' parameters, each formatted as two hex digits.
    ''' </summary>
    Public Function Tx_CCTalk_Autocalibrazione_Pi3_Start(Optional pi3s1 As Integer = 0, Optional pi3s2 As Integer = 0, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE)
        Dim msgRx As New CMyCCTalk.tCCTalkMsg
        Dim msgTx As New CMyCCTalk.tCCTalkMsg
        msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
        msgTx.header = "FF"
        msgTx.sData = FF_SUB_LOAD_RAM_DA_FLASH
        msgTx.sData &= HexConv(pi3s1, 2, False)
        msgTx.sData &= HexConv(pi3s2, 2, False)
        If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
            log.Err("Tx_CCTalk_Autocalibrazione_Pi3_Start: res=" & res.ToString)
            Return False
        Else
            log.Msg("Tx_CCTalk_Autocalibrazione_Pi3_Start: ok", True)
            Return True
        End If
    End Function

    ''' <summary>
    ''' legge lo stato di un'eventuale autocalibrazione del PI3
    ''' </summary>
    Public Function Tx_CCTalk_Autocalibrazione_Pi3_Leggi_Stato(ByRef stato_autocalibrazione As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        ' Uses the same subheader "09" as the start command but with no extra data, and reads the
        ' state from the first reply byte. A short reply returns False without changing res.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = FF_SUB_LOAD_RAM_DA_FLASH
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Autocalibrazione_Pi3_Leggi_Stato: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData < 1 Then
                log.Err("Tx_CCTalk_Autocalibrazione_Pi3_Leggi_Stato: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            Else
                stato_autocalibrazione = msgRx.bufferData(0)
                log.Msg("Tx_CCTalk_Autocalibrazione_Pi3_Leggi_Stato: stato_autocalibrazione=" & stato_autocalibrazione, True)
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Autocalibrazione_Pi3_Leggi_Stato", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "0408". Byte values up to 127 are taken as they are. Higher values are mapped to
    ''' 127 minus the value, for example 130 becomes -3.
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Temperatura(ByRef temperatura_gradi_C As Integer, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "0408"

            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Temperatura: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <= 0 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Temperatura: msgRx.numByteData=" & msgRx.numByteData.ToString)
                Return False
            Else
                temperatura_gradi_C = msgRx.bufferData(0)
                If temperatura_gradi_C > 127 Then
                    temperatura_gradi_C = 127 - temperatura_gradi_C
                End If
                Return True
            End If
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Pi_Test", ex)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "040A" with no bank byte. Exactly one reply byte is required. Failures are not
    ''' logged and no result code is returned; stato_dipswitch is cleared first so it reads 0 on
    ''' failure.
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Dipswitch_Speedy(ByRef stato_dipswitch As Byte) As Boolean
        Try
            stato_dipswitch = 0
            Dim res As CMyCCTalk.RISULTATO_COMUNICAZIONE
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "040A"
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                If msgRx.numByteData = 1 Then
                    stato_dipswitch = msgRx.bufferData(0)
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Dipswitch: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Like the Speedy variant, but the bank number is appended as two hex digits, for example bank
    ''' 1 gives "040A01". res starts as ERRORE, and a wrong-length reply returns False with the
    ''' TxCommand result left in res.
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Dipswitch_Fg(ByRef stato_dipswitch As Byte, quale_banco As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            stato_dipswitch = 0
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "040A" & HexConv(quale_banco, 2, False)
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                If msgRx.numByteData = 1 Then
                    stato_dipswitch = msgRx.bufferData(0)
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Dipswitch_Fg: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "1401"; only the success of the exchange is checked, not the reply content.
    ''' </summary>
    Public Function Tx_CCTalk_Enter_Test_Mode_(ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "1401"
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                log.Msg("Tx_CCTalk_Enter_Test_Mode: ok", True)
                Return True
            Else
                log.Err("Tx_CCTalk_Enter_Test_Mode: res=" & res.ToString)
                Return False
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Enter_Test_Mode: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "18". On failure res is overwritten with ERRORE, so the specific TxCommand code is
    ''' only kept in the log line.
    ''' </summary>
    Public Function Tx_CCTalk_Disabilita_Polling_Timeout(ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "18"
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                log.Msg("Tx_CCTalk_Disabilita_Polling_Timeout: ok", True)
                Return True
            Else
                log.Err("Tx_CCTalk_Disabilita_Polling_Timeout: res=" & res.ToString)
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Disabilita_Polling_Timeout: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "17". As with the polling command, the detailed failure code ends up only in the
    ''' log because res is reset to ERRORE.
    ''' </summary>
    Public Function Tx_CCTalk_Disabilita_Compensazione_Temperatura(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "17"
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                log.Msg("Tx_CCTalk_Disabilita_Compensazione_Temperatura: ok", True)
                Return True
            Else
                log.Err("Tx_CCTalk_Disabilita_Compensazione_Temperatura: res=" & res.ToString)
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Disabilita_Compensazione_Temperatura: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Sends FF "1A"; same success and failure handling as the other disable commands.
    ''' </summary>
    Public Function Tx_CCTalk_Disabilita_Self_Test(Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "1A"
            If objCCTalk.TxCommand(msgTx, msgRx, res) Then
                log.Msg("Tx_CCTalk_Disabilita_Self_Test: ok", True)
                Return True
            Else
                log.Err("Tx_CCTalk_Disabilita_Self_Test: res=" & res.ToString)
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Disabilita_Self_Test: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Mask_Canali_Programmati(ByRef mask_1_16 As UInt16, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional num_retry As Integer = 0, Optional rx_timeout_ms As Integer = 0) As Boolean
        ' Sends FF "1B". The caller's retry count and timeout are placed on the message. Exactly
        ' two bytes are needed, and they are combined into a 16-bit mask by
        ' NumeroDaBufferStartNumByte; the mask is cleared first so it reads 0 on failure.
        Try
            mask_1_16 = 0
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "1B"
            msgTx.num_max_retry = num_retry
            msgTx.rx_timeout_ms = rx_timeout_ms
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Mask_Canali_Programmati: res=" & res.ToString)
            ElseIf msgRx.numByteData <> 2 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Mask_Canali_Programmati: msgRx.numByteData=" & msgRx.numByteData.ToString)
            Else
                mask_1_16 = NumeroDaBufferStartNumByte(msgRx.bufferData, 0, 2, False)
                Return True
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Mask_Canali_Programmati: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Ritorna lo stato delle ottiche...
    ''' </summary>
    ''' <param name="stato_ottiche">byte &lt;ifotodx&gt;&lt;i1dx&gt;&lt;i2dx&gt;&lt;i3dx&gt;&lt;iout1dx&gt; &lt;iout2dx&gt;&lt;iout3dx&gt;&lt;imasterout1dx&gt; </param>
    Public Function Tx_CCTalk_Test_Ottiche(ByRef stato_ottiche As Byte, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional num_retry As Integer = 0, Optional rx_timeout_ms As Integer = 0) As Boolean
        ' Sends FF "040C". Only the first reply byte is used; its bits follow the layout given in
        ' the param summary.
        Try
            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "040C"
            msgTx.num_max_retry = num_retry
            msgTx.rx_timeout_ms = rx_timeout_ms
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Test_Ottiche: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <= 0 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Test_Ottiche: msgRx.numByteData=" & msgRx.numByteData.ToString)
                Return False
            End If
            stato_ottiche = msgRx.bufferData(0)
            log.Msg("Tx_CCTalk_Test_Ottiche: msgRx.sData=" & msgRx.sData, True)
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Test_Ottiche: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Protezione_Flash(ByRef flag_flash_is_protected As Boolean, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE, Optional num_retry As Integer = 0, Optional rx_timeout_ms As Integer = 0) As Boolean
        ' Sends FF "1C" and reads one status byte. Only two values are recognised: 0x3E means not
        ' protected and 0xBC means protected. Any other byte is an invalid reply and leaves
        ' flag_flash_is_protected unchanged.
        Try

            Dim msgRx As New CMyCCTalk.tCCTalkMsg
            Dim msgTx As New CMyCCTalk.tCCTalkMsg
            msgTx.tipoMsg = CMyCCTalk.TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = "1C"
            msgTx.num_max_retry = num_retry
            msgTx.rx_timeout_ms = rx_timeout_ms
            If Not (objCCTalk.TxCommand(msgTx, msgRx, res)) Then
                log.Err("Tx_CCTalk_Leggi_Protezione_Flash: res=" & res.ToString)
                Return False
            ElseIf msgRx.numByteData <= 0 Then
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Protezione_Flash: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            End If
            Dim stato_registro As Byte = msgRx.bufferData(0)
            If stato_registro = &H3E Then
                flag_flash_is_protected = False
            ElseIf stato_registro = &HBC Then
                flag_flash_is_protected = True
            Else
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Leggi_Protezione_Flash: msgRx.sData=" & msgRx.sData)
                Return False
            End If
            log.Msg("Tx_CCTalk_Leggi_Protezione_Flash: stato_registro=0x" & HexConv(stato_registro, 2, False) & "; flag_flash_is_protected=" & flag_flash_is_protected, True)
            Return True

        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Protezione_Flash: " & ex.ToString)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Progressivo_Master(ByRef progressivo_master As Integer, ByRef rev_master As Byte, ByRef flag_modified_by_user As Boolean, ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE) As Boolean
        ' One 3-byte flash read from IND_FG_REVISIONE_MASTER: byte 0 is the revision, and bytes 1
        ' and 2 are the progressive number.
        Try
            progressivo_master = 0
            Dim res_buff() As Byte = Nothing
            If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_FG_REVISIONE_MASTER, 3, res_buff, res)) Then
                log.Err("Tx_CCTalk_Leggi_Progressivo_Master: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                Return False
            End If

            flag_modified_by_user = False
            ' Bit 7 of byte 1 is checked only when bytes 1 and 2 are not both FF. When set, it
            ' marks a user modification and is cleared before decoding. For example, 81 02 gives
            ' flag True and is decoded as 01 02. An FF FF pair is decoded with no masking.
            If res_buff(1) <> &HFF Or res_buff(2) <> &HFF Then
                If res_buff(1) And &H80 Then
                    flag_modified_by_user = True
                    res_buff(1) = res_buff(1) And Not (&H80)
                End If
            End If
            rev_master = NumeroDaBufferStartNumByte(res_buff, 0, 1, True)
            progressivo_master = NumeroDaBufferStartNumByte(res_buff, 1, 2, True)
            log.Msg("Tx_CCTalk_Leggi_Progressivo_Master: progressivo_master=" & progressivo_master & "; rev_master=" & rev_master & "; flag_modified_by_user=" & flag_modified_by_user, True)

            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Progressivo_Master: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function

    Public Function Tx_CCTalk_Leggi_Seleziona_Pulse(ByRef flag_seleziona_pulse As Boolean, Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try

            Dim res_buff() As Byte = Nothing
            ' Reads the single byte at IND_FG_V3_SELEZIONA_PULSE. Only a value of exactly 1 sets
            ' the flag; any other byte, including FF, gives False.
            If Not (Tx_CCTalk_Flash_Leggi_Parametri(IND_FG_V3_SELEZIONA_PULSE, 1, res_buff, res)) Then
                log.Err("Tx_CCTalk_Leggi_Seleziona_Pulse: Tx_CCTalk_Flash_Leggi_Parametri=false! res=" & res.ToString)
                Return False
            End If

            If res_buff(0) = 1 Then
                flag_seleziona_pulse = True
            Else
                flag_seleziona_pulse = False
            End If
            log.Msg("Tx_CCTalk_Leggi_Seleziona_Pulse: flag_seleziona_pulse=" & flag_seleziona_pulse, True)

            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.OK
            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Seleziona_Pulse: " & ex.ToString)
        End Try
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function


    ''' <summary>
    ''' calibrazione... non ancora impostata...
    ''' </summary>
    Public Sub ElaboraMinEMaxConValoreConCalibrazione(ByRef getto_min_range As Integer, ByRef getto_max_range As Integer, calibrazione_val_da_aggiungere As Integer)
        ' 0 and 255 are treated as sentinels and left unchanged. Other limits are shifted by the
        ' same offset and clamped to 0..255. For example, min 100 and max 250 with +10 become 110
        ' and 255.
        On Error Resume Next

        If getto_min_range = 0 Or getto_min_range = 255 Then
        Else
            getto_min_range = ElaboraValoreConOffset(getto_min_range, calibrazione_val_da_aggiungere)
        End If

        If getto_max_range = 0 Or getto_max_range = 255 Then
            Exit Sub
        Else
            getto_max_range = ElaboraValoreConOffset(getto_max_range, calibrazione_val_da_aggiungere)
        End If
    End Sub

    Public Function ElaboraValoreConOffset(valore As Integer, calib_che_viene_aggiunta As Integer) As Integer
        ' Adds the offset and clamps the result to one byte's range. For example, 5 with -10 gives
        ' 0, and 250 with +10 gives 255.
        On Error Resume Next

        ElaboraValoreConOffset = valore
        ElaboraValoreConOffset += calib_che_viene_aggiunta
        If (ElaboraValoreConOffset < 0) Then
            ElaboraValoreConOffset = 0
        End If
        If (ElaboraValoreConOffset > 255) Then
            ElaboraValoreConOffset = 255
        End If
    End Function

    ''' <summary>
    ''' Indexes of the calibration parameter files; Numero_Campi is the count of real entries.
    ''' </summary>
    Public Enum FILE_PARAMETRI_CALIBRAZIONE As Integer
        FILE_CALIB_AL66FG_DB02 = 0
        FILE_CALIB_AL66FG_DB01 = 1
        FILE_CALIB_AL66FG_ANTONIO = 2
        Numero_Campi = 3
    End Enum

    Public Function Definisci_Quali_Parametri_Calib(tipo_scheda As GETTO_IDENTI_CARD, ByRef quale_file_calib As FILE_PARAMETRI_CALIBRAZIONE, Optional db_version As Byte = 0) As Boolean
        ' AL66FG_V2 boards need the database version, and only 1 and 2 are accepted. SPEEDY_01,
        ' AL66FG_V3 and AL66FGK03 all map to entry 2. Every other board type returns False,
        ' leaving quale_file_calib unchanged.
        Try
            Select Case tipo_scheda

                Case GETTO_IDENTI_CARD.AL66FG_V2
                    Select Case db_version
                        Case 1
                            quale_file_calib = FILE_PARAMETRI_CALIBRAZIONE.FILE_CALIB_AL66FG_DB01
                        Case 2
                            quale_file_calib = FILE_PARAMETRI_CALIBRAZIONE.FILE_CALIB_AL66FG_DB02
                        Case Else
                            log.Err("Definisci_Quali_Parametri_Calib: db_version=" & db_version)
                            Return False
                    End Select
                Case GETTO_IDENTI_CARD.SPEEDY_01, _
                     GETTO_IDENTI_CARD.AL66FG_V3, _
                     GETTO_IDENTI_CARD.AL66FGK03
                    quale_file_calib = FILE_PARAMETRI_CALIBRAZIONE.FILE_CALIB_AL66FG_ANTONIO
                Case Else
                    log.Err("Definisci_Quali_Parametri_Calib: tipo_scheda=" & tipo_scheda)
                    Return False
            End Select
            log.Msg("Definisci_Quali_Parametri_Calib: quale_file_calib=" & quale_file_calib.ToString, True)
            Return True
        Catch ex As Exception
            log.Ex("Definisci_Quali_Parametri_Calib", ex)
        End Try
        Return False
    End Function

    ''' <param name="flagConfermaInFlash">TRUE, se richiesta al termine del comando la conferma in flash dei nuovi valori appena modificati (NON QUELLI PRESENTI IN FLASH!)</param>
    Public Function Tx_CCTalk_Scrivi_Offset_Calibrazione_AL66FG_Speedy(offset_correzione_calibrazione() As Integer,
                                                              stato_offset_validi As STATO_CALIB_OFFSET,
                                                              Optional ByRef res As CMyCCTalk.RISULTATO_COMUNICAZIONE = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE,
                                                              Optional flagConfermaInFlash As Boolean = False) As Boolean
        ' Each of the 13 offsets must fit a signed byte. Negative values are stored as two's
        ' complement, for example -2 becomes 254 and is written "FE". Fewer than 13 elements cause
        ' an exception, which is reported as ERRORE_ECCEZIONE.
        Try

            Dim sDatiDaScrivereIndirizzoOffset As String = ""
            For i = 0 To 12
                Dim valore = offset_correzione_calibrazione(i)
                If valore > 127 Or valore < -128 Then
                    log.Err("Tx_CCTalk_Scrivi_Offset_Calibrazione_AL66FG_Speedy: valore=" & valore)
                    res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
                    Return False
                End If
                If valore < 0 Then
                    valore = 256 + valore
                End If
                sDatiDaScrivereIndirizzoOffset &= HexConv(valore, 2, False)
            Next

            'fase di scrittura con il primo dei 2 address...
            If Not (Tx_CCTalk_Flash_Scrivi_Parametri(IND_FG_V3_CALIB_OFFSET_CORREZIONI, sDatiDaScrivereIndirizzoOffset, flagConfermaInFlash)) Then
                log.Err("Tx_CCTalk_Flash_Scrivi_Parametri=false!")
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_SCRITTURA_FLASH
                Return False
            End If

            'Scrittura del flag che specifica se il contenuto del primo address sono i validi oppure gli impostati di fabbrica.
            If Not (Tx_CCTalk_Flash_Scrivi_Parametri(IND_FG_V3_CALIB_OFFSET_VALIDI, CByte(stato_offset_validi), flagConfermaInFlash)) Then
                log.Err("Tx_CCTalk_Flash_Scrivi_Parametri=false!")
                res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_SCRITTURA_FLASH
                Return False
            End If

            log.Msg("Tx_CCTalk_Scrivi_Offset_Calibrazione_AL66FG_Speedy: ok!", True)
            Return True

        Catch ex As Exception
            log.Ex("Tx_CCTalk_Scrivi_Offset_Calibrazione_AL66FG_Speedy", ex)
            res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE_ECCEZIONE
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Settings that change how commands are built. flag_little_endian reverses multi-byte writes,
    ''' flag_nella_leggi_flash_inverti_address transforms read addresses, and the two flash flags
    ''' add a confirmation command and a reset. The password and pin-mode fields feed
    ''' Abilitazione_Comandi_Fabbrica.
    ''' </summary>
    Public Structure tObjConfig
        Public flag_little_endian As Boolean
        Public flag_nella_leggi_flash_inverti_address As Boolean
        Public flag_en_cmd_trasferisci_ram_flash_monitor_u1_2 As Boolean
        Public flag_reset_dopo_conferma_in_flash As Boolean
        Public immagine_parametri_address_size_in_byte As Integer
        Public flag_abilita_cmd_fabbrica_con_procedura_completa As Boolean
        Public flag_pin_mode As Boolean
        Public sPasswordDiFabbricaFissa_ As String
        Public sPasswordDiFabbricaScambioChiavi As String

        ''' <summary>
        ''' Restores the intended defaults: pin mode on, a two-byte parameter address size, every
        ''' other flag off and empty passwords.
        ''' </summary>
        Public Sub Set_Default()
            flag_little_endian = False
            flag_nella_leggi_flash_inverti_address = False
            flag_en_cmd_trasferisci_ram_flash_monitor_u1_2 = False
            immagine_parametri_address_size_in_byte = 2
            flag_reset_dopo_conferma_in_flash = False
            flag_abilita_cmd_fabbrica_con_procedura_completa = False
            flag_pin_mode = True
            sPasswordDiFabbricaFissa_ = ""
            sPasswordDiFabbricaScambioChiavi = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Calibration data for one coin, where P holds the nominal value and T the tolerance for each
    ''' parameter index.
    ''' </summary>
    Public Structure tInfoFileCalibrazione
        Public P() As Integer
        Public T() As Integer
        Public maxError As Integer
        Public minInsertion As Integer
        Public id_tbl_monete As Long

        ''' <summary>
        ''' P minus T for one index. Under On Error Resume Next, an index out of range or missing
        ''' arrays leave the result at its default of 0 rather than throwing.
        ''' </summary>
        Public Function min(iParam As Integer) As Integer
            On Error Resume Next
            min = P(iParam) - T(iParam)
        End Function

        ''' <summary>
        ''' P plus T for one index, with the same On Error Resume Next behaviour: a failure gives 0.
        ''' </summary>
        Public Function max(iParam As Integer) As Integer
            On Error Resume Next
            max = P(iParam) + T(iParam)
        End Function
    End Structure

    Public Enum ENUM_OPZIONI_SWITCH As Integer
        DIPSWITCH_MODALITA_0_DEFAULT = 0
        DIPSWITCH_MODALITA_1 = 1
        DIPSWITCH_MODALITA_2 = 2
        DIPSWITCH_MODALITA_4 = 4
        DIPSWITCH_MODALITA_8 = 8
        DIPSWITCH_MODALITA_10 = &H10
    End Enum

    ''' <summary>
    ''' Board type codes matched in Definisci_Quali_Parametri_Calib. NON_LO_SO is the unknown value,
    ''' and Numero_Campi counts the entries before it.
    ''' </summary>
    Public Enum GETTO_IDENTI_CARD As Integer
        NON_LO_SO = 0
        AL66FG_V2 = 1
        SPEEDY_01 = 2
        AL66FG_V3 = 3
        AL66V2_01 = 4
        AL66_V_03 = 5
        AL66FGK03 = 6
        AL66_K_03 = 7
        AL55_V_03 = 8
        AL55_K_03 = 9
        Numero_Campi = 10
    End Enum

    Public Enum SUB_TIPO_GETTONIERA_ As Integer
        NON_LO_SO = 0
        SPEEDY = 1
        AL66FGV = 2
        AL66FGK = 3
        AL66FGS = 4
        AL66FGI = 5
        AL66V = 6
        AL66K = 7
        AL66S = 8
        AL66I = 9
        AL55V = 10
        AL55K = 11
        AL55S = 12
        AL55I = 13
        Numero_Campi = 14
    End Enum

    ''' <summary>
    ''' NON_DEFINITO is 255, kept apart from num_campi, so an unset byte read as FF maps to it.
    ''' </summary>
    Public Enum TIPI_DI_ALGORITMO_FG As Integer
        ALGO_DEFAULT = 0
        ALGO_ALT_1 = 1
        ALGO_ALT_2 = 2
        num_campi = 3
        NON_DEFINITO = 255
    End Enum

    ''' <summary>
    ''' NON_DEFINITO is 3, just past Numero_Campi, so it is not counted among the valid programming
    ''' types.
    ''' </summary>
    Public Enum TIPI_DI_PROGRAMMAZIONE_GETTONIERA As Integer
        IMMODIFICABILE = 0
        MODIFICABILE = 1
        Numero_Campi = 2
        NON_DEFINITO = 3
    End Enum

    Public Enum TIPO_SEPARATORE As Integer
        NON_LO_SO = 0
        AS_IS1_1 = 1
        Numero_Campi = 2
    End Enum

End Class
