Imports System.IO.Ports
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Drives a ccTalk-style serial bus as master. Each command is built as hex text (destination, data
''' length, source 01, header, data, additive checksum) and written to objSerialPort. The reply is
''' read byte by byte, skipping any copy of the sent frame, then checked and split into payload
''' bytes in rxInfo. TxCommand is the common entry: it validates the request, waits out the minimum
''' gap tracked by cronoLastTx and cronoLastRx, and sends header FF, and every other header while
''' flag_comunicazione_cripto is off, through SendHeaderCKSChiaro; otherwise SendHeaderCKScriptato
''' wraps the frame with AES and sends it as header DC, after which TxCommand maps the flags in
''' rxInfo to a RISULTATO_COMUNICAZIONE code. ScambioChiaviDiffieHellman needs an open port and
''' calls RequestProductParameters first, because that reply picks the Diffie-Hellman group whose P
''' and G the key computation uses, while the Tx_ wrappers each fill one tCCTalkMsg and check the
''' reply length or ACK.
''' </summary>
Public Class CMyCCTalk

    ''' <summary>
    ''' Only CHECKSUM exists; TxCommand sends nothing and returns False for any other value, so
    ''' every request built here sets this field to CHECKSUM.
    ''' </summary>
    Public Enum TIPO_CCT_MSG
        CHECKSUM = 0
    End Enum


    ''' <summary>
    ''' Serves as both request and reply. On send, bufferData with numByteData above 0 takes
    ''' precedence over sData, subheader is put in front of the data, and a retry count or timeout
    ''' at or below zero is replaced by the defaults. moltiplicatoreByteTx divides the transmitted
    ''' length byte and moltiplicatoreByteRx multiplies the received one. On reply, TxCommand fills
    ''' numByteData, bufferData, sData as hex and sRxDataAscii with one character per byte, so an
    ''' index into sRxDataAscii is also a byte offset into bufferData.
    ''' </summary>
    Public Structure tCCTalkMsg
        Dim header As String
        Dim subheader As String
        Dim numByteData As Integer
        Dim bufferData As Byte()
        Dim sData As String
        Dim sRxDataAscii As String
        Dim tipoMsg As TIPO_CCT_MSG
        Dim num_max_retry As Integer
        Dim rx_timeout_ms As Integer
        Dim flag_broadcast As Boolean
        Dim flag_en_broadcast_multi_risposte As Boolean
        Dim moltiplicatoreByteRx As Integer
        Dim moltiplicatoreByteTx As Integer
        Dim flagDisabilitaAttesaMinimaFraTx As Boolean
        Dim flag_enable_verifica_se_in_monitor As Boolean   'quando sono in monitor il periferico e non risponde, in realtà risponde con un NACK, solo che io l'ho impostato in modo da ignorare le risposte di quel genere. Ciò significa che è un pò come se non avesse provato neanche a rispondere... e questa cosa va bene solo se flag_in_monitor_on_nack=true  oppure quando sono davvero certo che c'è solo quell'address sulla linea...

        ''' <summary>
        ''' Resets the fields it names to empty strings, zero, False and the CHECKSUM type;
        ''' bufferData becomes Nothing, which TxCommand treats as no binary payload and so falls
        ''' back to sData.
        ''' </summary>
        Sub clear()
            header = "" : subheader = ""
            numByteData = 0 : bufferData = Nothing
            sData = "" : sRxDataAscii = "" : tipoMsg = TIPO_CCT_MSG.CHECKSUM
            num_max_retry = 0 : rx_timeout_ms = 0
            flag_broadcast = False : flag_en_broadcast_multi_risposte = False
            moltiplicatoreByteRx = 0 : moltiplicatoreByteTx = 0
            flagDisabilitaAttesaMinimaFraTx = False
        End Sub
    End Structure
    ''' <summary>
    ''' Outcome of the last send, rebuilt at every attempt by SendHeaderCKSChiaro. RxByte holds
    ''' every byte read, including the copy of the sent frame when one precedes the reply. RxData
    ''' holds only the payload, and Risposta is hex text whose layout depends on which receive path
    ''' was taken. The flags tell TxCommand whether there was no reply, a bad checksum or a timeout.
    ''' </summary>
    Public Structure tRx
        Dim Risposta As String
        Dim RispostaAscii As String
        Dim flagRispostaNonValida As Boolean
        Dim flagNessunaRisposta As Boolean
        Dim flagTimeoutExpired As Boolean
        ''' <summary>
        ''' Set when a timed-out reply consisted of exactly one byte 0x35 after the skipped copy;
        ''' TxCommand reports it as ERRORE_IN_MONITOR only when the request enables that check.
        ''' </summary>
        Dim flagInMonitor As Boolean
        Dim RxData() As Byte
        Dim RxByte() As Byte
        ''' <summary>
        ''' Value of TimePassed.Timeout(-1) taken when the first byte past the skipped copy arrives;
        ''' TxCommand hands it back to callers in rxMsg.rx_timeout_ms and the receive log prints
        ''' MyRxTimeOut minus this value in ms.
        ''' </summary>
        Dim TimeRx As Long
    End Structure
    ''' <summary>
    ''' Node address written as the first frame byte (replaced by 00 for broadcasts) and expected as
    ''' the source byte in the ACK, NACK and BUSY patterns. The constructor sets it to 0, so callers
    ''' assign it before addressed commands.
    ''' </summary>
    Public destination_address As Byte

    Public Structure tInfoDispositivo
        Dim sManufacturerId As String
        Dim sEquipCategoryId As String
        Dim sSerialNumber As String
        Dim sProductCode As String
        Dim sSoftwareRevision As String
    End Structure

    ''' <summary>
    ''' When True, TxCommand sends every header except FF through the AES path;
    ''' ScambioChiaviDiffieHellman switches it off while exchanging keys and back on once the key is
    ''' in place.
    ''' </summary>
    Public flag_comunicazione_cripto As Boolean
    ''' <summary>
    ''' Cleared at the start of ScambioChiaviDiffieHellman and set True only at its two successful
    ''' exits.
    ''' </summary>
    Public flag_scambio_chiavi_cripto_eseguito As Boolean
    ''' <summary>
    ''' Set by TxCommand after any successful command while encryption is on; no code here clears
    ''' it, so it records that encrypted traffic succeeded at least once.
    ''' </summary>
    Public flag_comunicazione_cripto_latch As Boolean
    Public flag_rts_controlla_alimentazione As Boolean
    Public flag_virtual_com_usb As Boolean
    ''' <summary>
    ''' Gates the TX and RX log lines; the retry counter is only advanced while this is True.
    ''' </summary>
    Public flag_log_comunicazione As Boolean

    ''' <summary>
    ''' Counters of frames sent, replies processed and logged retries; IncrementaCounterTx and
    ''' IncrementaCounterRx restart them at 0 if the addition throws.
    ''' </summary>
    Public counter_msg_tx As Long
    Public counter_msg_rx As Long
    Public counter_retry As Long

    ''' <summary>
    ''' Defaults substituted by TxCommand when a request leaves retry count or timeout at zero or
    ''' below. The two gaps, in ms, are armed on cronoLastTx before each send and on cronoLastRx
    ''' after each receive.
    ''' </summary>
    Public Const DEFAULT_MAX_RETRY As Integer = 5
    Public Const DEFAULT_RX_TIMEOUT_MS As Integer = 500
    Public Const MIN_TIME_FRA_TX_MESSAGGI As Integer = 50
    Public Const MIN_TIME_FRA_RX_E_TX_MESSAGGI As Integer = 50

    ''' <summary>
    ''' Password text sent by the fixed-password unlock; Abilitazione_Comandi_Fabbrica fills it with
    ''' the built-in constant when it is empty.
    ''' </summary>
    Public sPasswordComandiFabbricaFissa As String
    ''' <summary>
    ''' Secret combined with the device challenge in
    ''' Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi_; indexes 0 to 5 are read, so it must
    ''' hold at least six bytes before that path runs.
    ''' </summary>
    Public sPasswordComandiFabbricaConScambioChiavi() As Byte

    ''' <summary>
    ''' TxCommand produces ERRORE, ERRORE_SERIALE, ERRORE_NESSUNA_RISPOSTA, ERRORE_IN_MONITOR,
    ''' ERRORE_RISPOSTA_NON_VALIDA, ERRORE_NACK, ERRORE_BUSY, ACK and OK; of these, only ACK and OK
    ''' come with a True return.
    ''' </summary>
    Public Enum RISULTATO_COMUNICAZIONE
        OK = 0
        ACK = 1
        ACK_TUNNEL = 2
        ERRORE_NACK = 10
        ERRORE_NESSUNA_RISPOSTA = 11
        ERRORE_RISPOSTA_NON_VALIDA = 12
        ERRORE_SERIALE = 13
        ERRORE_NACK_TUNNEL = 14
        ERRORE = 15
        ERRORE_BUSY = 16
        ERRORE_IN_MONITOR = 17
        ERRORE_SCRITTURA_FLASH = 18
        ERRORE_ECCEZIONE = 19
    End Enum
    ''' <summary>
    ''' Per-call switch set by TxCommand only when a request is both broadcast and asks for multiple
    ''' replies. SendHeaderCKSChiaro reads it for header FD to keep collecting until timeout, and
    ''' clears it after each receive.
    ''' </summary>
    Dim flag_en_broadcast_con_risposte_multiple As Boolean
    ''' <summary>
    ''' Port shared by every method; the constructor supplies it and ComOpen configures and opens
    ''' it.
    ''' </summary>
    Public objSerialPort As SerialPort
    Const BAUDRATE_DEFAULT As Integer = 9600
    ''' <summary>
    ''' Written by the send methods and read by TxCommand right after; the next send replaces it, so
    ''' its contents must be taken before another command goes out.
    ''' </summary>
    Public rxInfo As tRx
    ''' <summary>
    ''' Minimum-gap timers: unless the request sets flagDisabilitaAttesaMinimaFraTx, TxCommand
    ''' busy-waits, pumping the message loop, until both have expired.
    ''' </summary>
    Public cronoLastTx As New CMyCrono, cronoLastRx As New CMyCrono

    ''' <summary>
    ''' Sixteen-bit counter placed inside every encrypted block. It is advanced before each
    ''' encrypted attempt, wraps from 0xFFFF to 0, and is set back to 0 when a key exchange
    ''' completes.
    ''' </summary>
    Dim Challenge As Integer = 0
    Dim encryptor As ICryptoTransform
    Dim decryptor As ICryptoTransform
    Dim encrypted() As Byte
    Dim toEncrypt() As Byte
    ''' <summary>
    ''' AES engine used by CriptAes256 and mDeCriptAes256 together with ChiavePerAes256Byte and IV;
    ''' a fresh encryptor or decryptor is created from it for every 16-byte chunk.
    ''' </summary>
    Dim myRijndael As New RijndaelManaged
    Dim IV(15) As Byte
    ''' <summary>
    ''' Hex text of the prime, generator and default exponent loaded by the PreSetDiffie methods;
    ''' the length of HexE also sets how many random bytes the exchange draws for its private
    ''' exponent.
    ''' </summary>
    Dim HexP As String = ""
    Dim HexG As String = ""
    Dim HexE As String = ""
    ''' <summary>
    ''' Session key as hex text, the output of VerificaSeFareSHA on the shared secret; its first 64
    ''' hex characters become ChiavePerAes256Byte in reverse byte order.
    ''' </summary>
    Public ChiavePerAes256Hex As String = ""
    Dim ChiavePerAes256BigInt As BigInteger
    Dim ChiavePerAes256Byte() As Byte
    Dim G As BigInteger         'questo è considerata public anche se ha il dim, perchè se la metti su certi coin acceptor, poi rifà il diffi E Hellman solo se gli dai lo stesso G e P
    ''' <summary>
    ''' P is the modulus, B the device public value read back during the exchange, and Ex the
    ''' private exponent, replaced by a random value for every exchange.
    ''' </summary>
    Dim P As BigInteger
    Dim B As BigInteger
    ''' <summary>
    ''' Group size in bits chosen by RequestProductParameters: 256, 512, 1024 or 2048. It selects
    ''' the PreSetDiffie method, the expected byte length of the device public value, and whether
    ''' the secret is hashed.
    ''' </summary>
    Public DHchePossoUsare As Integer = 0
    Dim Ex As BigInteger
    ''' <summary>
    ''' Default fixed password for the factory unlock, used when sPasswordComandiFabbricaFissa is
    ''' empty; it is sent as data after subheader 01.
    ''' </summary>
    Const ABILITA_FACTORY_COMAND_PASSWORD As String = "EE23E911EC97"


    ''' <summary>
    ''' Each PreSetDiffie method stores one fixed group as hex text and parses it into P, G and a
    ''' default Ex with BigHexToBigDec. ScambioChiaviDiffieHellman overwrites Ex with a random
    ''' value, so for the exchange only P, G and the length of HexE matter.
    ''' </summary>
    Private Sub PreSetDiffie2048()
        HexP = "AD107E1E9123A9D0D660FAA79559C51FA20D64E5683B9FD1B54B1597B61D0A75E6FA141DF95A56DBAF9A3C407BA1DF15EB3D688A309C180E1DE6B85A1274A0A66D3F8152AD6AC2129037C9EDEFDA4DF8D91E8FEF55B7394B7AD5B7D0B6C12207C9F98D11ED34DBF6C6BA0B2C8BBC27BE6A00E0A0B9C49708B3BF8A317091883681286130BC8985DB1602E714415D9330278273C7DE31EFDC7310F7121FD5A07415987D9ADC0A486DCDF93ACC44328387315D75E198C641A480CD86A1B9E587E8BE60E69CC928B2B9C52172E413042E9B23F10B0E16E79763C9B53DCF4BA80A29E3FB73C16B8E75B97EF363E2FFA31F71CF9DE5384E71B81C0AC4DFFE0C10E64F"
        HexG = "AC4032EF4F2D9AE39DF30B5C8FFDAC506CDEBE7B89998CAF74866A08CFE4FFE3A6824A4E10B9A6F0DD921F01A70C4AFAAB739D7700C29F52C57DB17C620A8652BE5E9001A8D66AD7C17669101999024AF4D027275AC1348BB8A762D0521BC98AE247150422EA1ED409939D54DA7460CDB5F6C6B250717CBEF180EB34118E98D119529A45D6F834566E3025E316A330EFBB77A86F0C1AB15B051AE3D428C8F8ACB70A8137150B8EEB10E183EDD19963DDD9E263E4770589EF6AA21E7F5F2FF381B539CCE3409D13CD566AFBB48D6C019181E1BCFE94B30269EDFE72FE9B6AA4BD7B5A0F1C71CFFF4C19C418E1F6EC017981BC087F2A7065B384B890D3191F2BFA"
        HexE = "4FF3BC96C7FC6A6D71D3B363800A7CDFEF6FC41B4417EA15353B7590"
        P = BigHexToBigDec(HexP)
        G = BigHexToBigDec(HexG)
        Ex = BigHexToBigDec(HexE)
    End Sub
    Private Sub PreSetDiffie1024()
        HexP = "B10B8F96A080E01DDE92DE5EAE5D54EC52C99FBCFB06A3C69A6A9DCA52D23B616073E28675A23D189838EF1E2EE652C013ECB4AEA906112324975C3CD49B83BFACCBDD7D90C4BD7098488E9C219A73724EFFD6FAE5644738FAA31A4FF55BCCC0A151AF5F0DC8B4BD45BF37DF365C1A65E68CFDA76D4DA708DF1FB2BC2E4A4371"
        HexG = "A4D1CBD5C3FD34126765A442EFB99905F8104DD258AC507FD6406CFF14266D31266FEA1E5C41564B777E690F5504F213160217B4B01B886A5E91547F9E2749F4D7FBD7D3B9A92EE1909D0D2263F80A76A6A24C087A091F531DBF0A0169B6A28AD662A4D18E73AFA32D779D5918D08BC8858F4DCEF97C2A24855E6EEB22B3B2E5"
        HexE = "9392C9F9EB6A7A6A9022F7D83E7223C6835BBDDA"
        P = BigHexToBigDec(HexP)
        G = BigHexToBigDec(HexG)
        Ex = BigHexToBigDec(HexE)
    End Sub
    Private Sub PreSetDiffie512()
        HexP = "a36c0ce27ac6b409981b43be2e2b575e83fec8afa2aefc79bcc6e18e390f9a78d3814272d553c642cf2acd1b8fd0e0285199fb3644c33ca0d1b20f3d76cb7553"
        HexG = "03"
        HexE = "BBA2DC822939C78C3912C6661FA5438B20766222"
        P = BigHexToBigDec(HexP)
        G = BigHexToBigDec(HexG)
        Ex = BigHexToBigDec(HexE)
    End Sub
    Private Sub PreSetDiffie256()
        HexP = "F8A07ADE3A4D7D3CD44743D980F850EB161ECA30DD826FD08D86E6857AC09293"
        HexG = "03"
        HexE = "CC0A151AF5F0DC8B4BD45BF37DF365C1A65E68CF"
        P = BigHexToBigDec(HexP)
        G = BigHexToBigDec(HexG)
        Ex = BigHexToBigDec(HexE)
    End Sub
    Private Sub PreSetDiffie128()
        HexP = "BA2873DFB06057D43F2024744CEEE75B"
        HexG = "02"
        HexE = "B9A3B3AE8FEFC1A2930496507086F845"
        P = BigHexToBigDec(HexP)
        G = BigHexToBigDec(HexG)
        Ex = BigHexToBigDec(HexE)
    End Sub

    ''' <summary>
    ''' Allocates numByte + 1 bytes (VB arrays are declared by upper bound), fills them all with
    ''' cryptographic random data, then zeroes the last one. BigInteger reads the array as
    ''' little-endian two's complement, so that zero top byte keeps the result non-negative.
    ''' Example: a HexE of 40 hex characters gives numByte 20, a 21-byte buffer and an exponent
    ''' below 2^160.
    ''' </summary>
    Private Function GeneraEsponenteCasuale(ByVal numByte As Integer) As BigInteger
        Dim buf(numByte) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(buf)
        End Using
        buf(numByte) = 0
        Return New BigInteger(buf)
    End Function

    ''' <summary>
    ''' Turns big-endian hex text into a non-negative BigInteger by adding each byte times its power
    ''' of 256. Empty text gives 0 and odd length gets a leading 0. Example: "1A2" becomes "01A2";
    ''' the loop takes A2 first as 162 times 1, then 01 as 1 times 256, total 418.
    ''' </summary>
    Private Function BigHexToBigDec(ByVal MyHex As String) As BigInteger  ': Return BigDec
        Dim BigDec As BigInteger = 0

        If MyHex = "" Then Return BigDec

        ' Padding keeps every Mid call on a whole two-character byte; otherwise the pairs would
        ' straddle digit boundaries and every byte value would shift.
        If (MyHex.Length Mod 2 = 1) Then MyHex = "0" + MyHex

        Dim ILoop As BigInteger = 0
        Dim ByteCA As Integer = MyHex.Length / 2
        Dim MySubHex As String = ""
        Dim SubDec3 As Integer = 0
        Dim ValoreFinaleDiQuestoByte As BigInteger = 0
        Dim ByteNumber As Integer = 0
        Dim PositionX As Integer = 0
        Dim jLoop As Integer = 0

        ' Walks bytes from the rightmost pair leftward: ByteNumber counts from 1 and PositionX is
        ' the 1-based start of that pair, so the k-th pair from the right carries weight
        ' 2^(8(k-1)).
        For jLoop = ByteCA To 1 Step -1
            ' Keeps the user interface responding during long conversions such as 256-byte values,
            ' at the cost of letting other event handlers run in between.
            Application.DoEvents()

            'byteNumber
            ByteNumber = ByteNumber + 1

            'positionX
            PositionX = ((MyHex.Length - ByteNumber * 2)) + 1

            'mysubhex
            If PositionX = 0 Then
                MySubHex = Mid(MyHex, 1, 1)
            Else
                MySubHex = Mid(MyHex, PositionX, 2)
            End If

            'SubDec3
            SubDec3 = Val("&h" + MySubHex)

            'valorefinaledi questo byte
            Dim eso As BigInteger = 0
            eso = BigInteger.Pow(2, ((ByteNumber - 1) * 8))
            ValoreFinaleDiQuestoByte = BigInteger.Multiply(SubDec3, eso)

            BigDec = BigInteger.Add(BigDec, ValoreFinaleDiQuestoByte)
        Next jLoop

        Return BigDec
    End Function
    ''' <summary>
    ''' Turns a non-negative BigInteger into big-endian hex, two characters per byte, with no
    ''' leading zero byte. The first loop finds the smallest c with 256^c greater than MyDec; the
    ''' second extracts base-256 digits from c-1 down to 0. Example: 418 stops at c = 2 because
    ''' 65536 &gt; 418; then 418 divided by 256 is 1, giving "01", and the remainder 162 gives "A2",
    ''' so the result is "01A2".
    ''' </summary>
    Private Function BigDecToBigHex(ByVal MyDec As BigInteger) As String  ': Return BigHex
        Dim result As String = ""
        Dim value As BigInteger = MyDec
        Dim b As BigInteger = 0
        ' c starts at -1 so the first pass tests 256^0 = 1.
        Dim c As BigInteger = -1
        While True
            Application.DoEvents()
            c = BigInteger.Add(c, 1)
            b = BigInteger.Pow(256, c)
            If (b > MyDec) Then Exit While
        End While
        Dim res As BigInteger = 0
        Dim mol As BigInteger = 0
        Dim val2 As String = ""
        While True
            Application.DoEvents()
            c = BigInteger.Subtract(c, 1)
            b = BigInteger.Pow(256, c)
            res = BigInteger.Divide(value, b)
            val2 = Hex(res)
            ' Hex drops leading zeros, so single-digit values are padded to keep each byte two
            ' characters wide.
            If (val2.Length = 1) Then val2 = "0" + val2
            result = result + val2
            ' Ends right after the units byte is emitted, so the remainder update is skipped on
            ' the last digit.
            If (c = 0) Then Exit While
            mol = BigInteger.Multiply(b, res)
            value = BigInteger.Subtract(value, mol)
        End While

        Return result
    End Function


    ''' <summary>
    ''' Bitwise CRC-16 over hex text with polynomial 0x1021, initial value 0 and bits taken most
    ''' significant first, returned as four uppercase hex digits. Example: for "01", bits 7 to 1
    ''' leave Crc at 0; at bit 0 the data bit is 1 and the top Crc bit 0, so Crc becomes 0 xor
    ''' 0x1021 and the result is "1021". SendHeaderCKScriptato appends it low byte first.
    ''' </summary>
    Public Function CRC16(ByVal HexStr As String) As String  ': Return CRC16
        Dim i As Integer
        Dim BitS(7) As Byte
        For i = 0 To 7
            BitS(i) = 2 ^ i
        Next i
        Dim Crc As Long
        Dim Bb As Byte
        Dim BAndMe As Boolean
        Dim k As Integer
        Crc = 0
        For i = 1 To Len(HexStr) Step 2
            Bb = Val("&h" & Mid(HexStr, i, 2))
            For k = 7 To 0 Step -1
                ' True when the outgoing top bit of Crc differs from the current data bit; that
                ' decides whether the polynomial is folded in after the shift.
                BAndMe = (((Crc And &H8000) = &H8000) Xor ((Bb And BitS(k)) = BitS(k)))
                ' Masking to 15 bits before doubling keeps Crc within 16 bits inside the Long.
                Crc = (Crc And &H7FFF) * 2
                If BAndMe Then Crc = Crc Xor &H1021
            Next k
        Next i
        ' Right with four characters pads short values to four hex digits.
        CRC16 = Right("0000" + Hex(Crc), 4)
    End Function

    ''' <summary>
    ''' Encrypts hex text in 32-character (16-byte) chunks and concatenates the results, so the
    ''' output has the same length as the input. Input must be a whole number of chunks, which
    ''' SendHeaderCKScriptato guarantees through its zero padding.
    ''' </summary>
    Private Function CriptAes256(ByVal HexStrDaCriptare As String) As String

        Dim word() As String
        Dim iLoop As Integer, jLoop As Integer
        Dim CountWords As Integer
        Dim HexCrypted As String
        Dim XX As Integer

        ' CountWords is the index of the last chunk: 64 hex characters give 64 / 2 / 16 - 1 = 1,
        ' so chunks 0 and 1 are processed.
        CountWords = CInt(HexStrDaCriptare.Length / 2 / 16 - 1)
        Dim i As Integer = -1
        Dim j As Integer = 0
        iLoop = 0
        HexCrypted = ""
        Do
            Application.DoEvents()
            'estraggo le varie parole
            i += 1
            ReDim Preserve word(i)
            word(i) = Mid(HexStrDaCriptare, 32 * i + 1, 32)

            Try
                Dim CryptedString As String = ""

                Dim encoding As New ASCIIEncoding()


                ' A new encryptor per chunk restarts the cipher state, so each 16-byte chunk is
                ' encrypted on its own with the same key and IV and no chunk depends on the one
                ' before.
                encryptor = myRijndael.CreateEncryptor(ChiavePerAes256Byte, IV)

                Dim msEncrypt As New System.IO.MemoryStream()
                Dim csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)

                ' Sized to the chunk: 32 hex characters give 16 bytes, indexes 0 to 15.
                ReDim toEncrypt(0 To (word(i).Length / 2 - 1))
                For XX = 0 To (word(i).Length / 2 - 1)
                    toEncrypt(XX) = Val("&h" + Mid(word(i), 1 + XX * 2, 2))
                Next XX
                csEncrypt.Write(toEncrypt, 0, toEncrypt.Length)
                csEncrypt.FlushFinalBlock()

                encrypted = msEncrypt.ToArray()
                Dim CryptFinal_Len As Integer = encrypted.Length

                ' A full 16-byte chunk written through a CryptoStream under the default padding
                ' yields 32 bytes, a data block followed by a padding block; taking the first half
                ' keeps only the ciphertext of the chunk.
                For XX = 0 To (CryptFinal_Len / 2 - 1)
                    HexCrypted = HexCrypted + HexConv(encrypted(XX), 2, False)
                Next XX

            Catch e As Exception
                HexCrypted = ""

            End Try

            If (i >= CountWords) Then Exit Do
        Loop
        Return HexCrypted
    End Function

    ''' <summary>
    ''' Works chunk by chunk like CriptAes256: each 32-character chunk is parsed into bytes, a new
    ''' decryptor is made with the same key and IV, and the bytes pass through it. The returned text
    ''' is read from the array encrypted after the CryptoStream read over those same bytes, one hex
    ''' pair per input byte, so output length equals input length. Exceptions are rethrown, and
    ''' SendHeaderCKScriptato's handler turns them into False.
    ''' </summary>
    Private Function mDeCriptAes256(ByVal HexStrDaDecriptare As String) As String
        Dim word() As String

        Dim iLoop As Integer, jLoop As Integer
        Dim CountWords As Integer
        Dim DecryptedHexString As String
        Dim XX As Integer

        CountWords = CInt(HexStrDaDecriptare.Length / 2 / 16 - 1)
        Dim i As Integer = -1
        Dim j As Integer = 0
        iLoop = 0
        DecryptedHexString = ""
        Do
            Application.DoEvents()
            'estraggo le varie parole
            i += 1
            ReDim Preserve word(i)
            word(i) = Mid(HexStrDaDecriptare, 32 * i + 1, 32)

            Try
                decryptor = myRijndael.CreateDecryptor(ChiavePerAes256Byte, IV)

                ReDim encrypted(-1)
                For XX = 0 To (word(i).Length / 2 - 1)
                    ReDim Preserve encrypted(XX)
                    encrypted(XX) = CByte(Val("&h" + Mid(word(i), XX * 2 + 1, 2)))
                Next XX

                Dim DecryptedBlocks(encrypted.Length - 1) As Byte
                decryptor.TransformBlock(encrypted, 0, encrypted.Length, DecryptedBlocks, DecryptedBlocks.Length)

                Dim msDecrypt As New System.IO.MemoryStream(encrypted)
                Dim csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)

                csDecrypt.Read(encrypted, 0, encrypted.Length)


                Dim Len As Double
                ' Last byte index of the chunk, 15 for a full one.
                Len = word(i).Length / 2 - 1

                For dXX As Double = 0 To Len
                    DecryptedHexString = DecryptedHexString + HexConv(encrypted(dXX), 2, False)
                Next dXX

            Catch e As Exception
                Throw

            End Try

            If (i >= CountWords) Then Exit Do
        Loop

        Return DecryptedHexString
    End Function
    ''' <summary>
    ''' Derives the AES key text from the shared secret hex. For the 256-bit group the text is
    ''' returned unchanged. Otherwise it goes through InvertHexString, is parsed into bytes, and is
    ''' hashed with SHA-256. The 32-byte digest is formatted as 64 hex characters and passed through
    ''' InvertHexString again.
    ''' </summary>
    Private Function VerificaSeFareSHA(ByVal MyOriginalStr As String) As String  ': Return VerificaSeFareSHA
        If DHchePossoUsare = 256 Then
            Return MyOriginalStr
        Else
            MyOriginalStr = InvertHexString(MyOriginalStr)
            Dim hash1 As HashAlgorithm = New SHA256Managed()
            Dim bytes() As Byte
            ReDim bytes(-1)
            Dim iLoop As Integer = 0, j As Integer = -1
            For iLoop = 1 To MyOriginalStr.Length Step 2
                j = j + 1
                ReDim Preserve bytes(j)
                bytes(j) = Val("&h" & Mid(MyOriginalStr, iLoop, 2))
            Next iLoop
            Dim array2() As Byte = hash1.ComputeHash(bytes)
            Dim MyNewByte(array2.Length) As Byte
            Dim mystr As String = ""
            For iLoop = 0 To array2.Length - 1
                MyNewByte(iLoop) = (array2(iLoop))
                mystr = mystr + HexConv((array2(iLoop)), 2, False)
            Next iLoop
            MyOriginalStr = InvertHexString(mystr)

            Return MyOriginalStr
        End If
    End Function
    ' 20141114
    '''Inizio funzionalità criptazione con tx che contengono il CRC16
    '''''invio dei comandi criptati
    Private Function SendHeaderCKScriptato(ByVal sHeader As String, Optional ByVal Data As String = "", Optional ByVal MyRxTimeOut As Short = DEFAULT_RX_TIMEOUT_MS, Optional ByVal Broadcast As Boolean = False, Optional ByVal Tentmax As Byte = DEFAULT_MAX_RETRY, Optional MoltiplicatoreByteRx As Integer = 1, Optional moltiplicatoreByteTx As Integer = 1) As Boolean
        Try
            log.Dbg("SendHeaderCKScriptato: Invio con criptazione!")
            ' Arms the transmit gap timer for this send.
            cronoLastTx.Timeout(MIN_TIME_FRA_TX_MESSAGGI)
            Dim RxMessage As String
            Dim xx As Integer

            Dim Tent As Integer = 1
            Do
                ' Every attempt, retries included, carries a new Challenge value.
                Challenge += 1
                ' Keeps the counter within the two bytes it occupies in the block.
                If (Challenge = &H10000) Then Challenge = 0
                Dim strDaCriptare As String
                ' First byte of the block is the data length in bytes: data "0102" gives 02.
                strDaCriptare = HexConv(CInt(Data.Length / 2), 2, False)
                strDaCriptare = strDaCriptare + sHeader + HexConv(Challenge, 4, True) + Data
                Dim GiuntaGin As String = ""
                ' Adds zero bytes until the block plus its two CRC bytes fills whole 16-byte AES
                ' blocks. Example: one data byte gives 1 + 1 + 2 + 1 = 5 bytes, and 5 + 9 + 2 =
                ' 16, so nine 00 bytes are added.
                Do
                    Application.DoEvents()
                    ''qui devo fare un ciclo indefinito
                    If (((strDaCriptare.Length / 2) + (GiuntaGin.Length / 2) + 2) Mod 16) > 0 Then
                        GiuntaGin = GiuntaGin + "00"
                    Else
                        Exit Do
                    End If
                Loop
                strDaCriptare = strDaCriptare + GiuntaGin

                ' CRC is computed over the padded block and appended low byte first, so a CRC of
                ' "1021" is appended as "2110".
                Dim CRC16str As String = CRC16(strDaCriptare)
                Dim InvCRCDx As String = Mid(CRC16str, 3, 2)
                Dim InvCRCSx As String = Mid(CRC16str, 1, 2)
                strDaCriptare = strDaCriptare + InvCRCDx + InvCRCSx
                Dim strDopoCriptazione As String
                strDopoCriptazione = CriptAes256(strDaCriptare)
                log.Dbg("SendHeaderCKScriptato: Tent=" & Tent)
                log.Dbg("SendHeaderCKScriptato: StrutturaDaCriptare=" & strDaCriptare)
                log.Dbg("SendHeaderCKScriptato: DatiCriptati=" & strDopoCriptazione)
                ' A Tentmax of 1 makes SendHeaderCKSChiaro try once; repeats happen in this loop,
                ' each with the next Challenge value.
                If SendHeaderCKSChiaro("DC", strDopoCriptazione, MyRxTimeOut, Broadcast, 1, MoltiplicatoreByteRx, moltiplicatoreByteTx) = False Then
                    log.Err("SendHeaderCKScriptato: SendHeaderCKSChiaro=false")
                    Return False
                End If
                ' Either flag means the attempt failed; any other outcome ends the loop and the
                ' reply is decoded.
                If rxInfo.flagNessunaRisposta = True Or rxInfo.flagRispostaNonValida = True Then
                Else
                    Exit Do
                End If

                ' Retries wait 100 ms; once Tentmax is passed the failure stays in the rxInfo
                ' flags.
                Tent = 1 + Tent          'retry
                If Tent <= Tentmax Then
                    Aspetta(100)
                Else
                    Return True
                End If
            Loop

            'ritorno questi risultati:
            Dim DatiCriptatiConCRC As String = ""      'contiene anche CRC16
            RxMessage = ""
            ' RxData from the plain layer is the encrypted reply payload; it is turned back into
            ' hex for mDeCriptAes256.
            If IsNothing(rxInfo.RxData) = False Then
                If rxInfo.RxData.Length > 0 Then
                    For xx = 0 To rxInfo.RxData.Length - 1
                        DatiCriptatiConCRC = DatiCriptatiConCRC + Hex(rxInfo.RxData(xx)).PadLeft(2, "0")
                    Next
                End If
            End If

            Dim BufferStr As String = ""
            ' Decrypted hex of the reply block, which replaces the encrypted text in
            ' rxInfo.Risposta further down.
            BufferStr = mDeCriptAes256(DatiCriptatiConCRC)

            log.Dbg("SendHeaderCKScriptato: DatiSlaveCriptatiString=" & DatiCriptatiConCRC)
            log.Dbg("SendHeaderCKScriptato: DatiSlaveChiaroString=" & BufferStr)


            'len OK! adesso cerco di verificare la cosa:
            Dim LenBufferStr As Integer
            ' Byte 0 of the decrypted block gives a length L, and TxCommand reads byte 1 as the
            ' reply header. The 2L hex characters starting at byte 4 are taken; in that slice,
            ' byte 0 gives the data count n and the data starts at its byte 3. Example: L = 5 and
            ' slice 02 00 00 41 42 give n = 2 and data 41 42.
            LenBufferStr = Val("&H" + Mid(BufferStr, 1, 2))


            Dim InxRowRispostaDaVerificare As String = ""
            InxRowRispostaDaVerificare = Mid(BufferStr, 9, (LenBufferStr * 2))


            Dim len As Integer
            len = CInt(Val("&H" + Mid(InxRowRispostaDaVerificare, 1, 2)))

            Dim DatiLettiLord As String = ""
            DatiLettiLord = Mid(InxRowRispostaDaVerificare, 7, (len * 2))

            Dim RxData() As Byte
            Dim conta As Integer = 0
            Dim xxx As String = ""
            ReDim RxData(-1)
            ' Builds both the byte array and its ASCII text from the n data bytes, one character
            ' per byte.
            For xx = 1 To len
                ReDim Preserve RxData(conta)
                RxData(conta) = Val("&H" + Mid(DatiLettiLord, xx * 2 - 1, 2))
                xxx += Chr(RxData(conta))
                conta += 1
            Next xx

            ' The decoded reply replaces the plain-layer result, so TxCommand sees the decrypted
            ' hex in Risposta and the clear payload in RxData, while RxByte keeps the bytes as
            ' read from the port.
            With rxInfo
                .flagNessunaRisposta = False
                .flagRispostaNonValida = False
                .flagTimeoutExpired = False

                .Risposta = BufferStr       'qui metto la cosa chiara!
                .RispostaAscii = xxx
                .RxByte = rxInfo.RxByte     'qui metto la cosa quella originale criptata
                .RxData = RxData
            End With
            Return True
        Catch ex As Exception
            log.Ex("SendHeaderCKScriptato", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a Diffie-Hellman exchange with the device and installs the AES key. It first tries an
    ''' encrypted simple poll and stops if the device answers that way. Otherwise it switches
    ''' encryption off and reads product parameters to pick the group. It then sends its public
    ''' value under header EA, waits until the device reports ready, reads the device public value
    ''' under header EB, and derives the key from the shared secret.
    ''' </summary>
    Public Function ScambioChiaviDiffieHellman() As Boolean  ': Return impossibile eseguire lo scambio chiavi
        Dim MsgTxCCTalk As New tCCTalkMsg
        Dim MsgRxCCTalk As New tCCTalkMsg
        Dim MyResult As RISULTATO_COMUNICAZIONE
        Dim MyString As String = ""
        Dim A_Other As BigInteger
        Dim HexAOther As String = ""   'Other
        Dim HexBOther As String = ""   'Other

        Dim iLen As Integer  'questa mi serve a capire che numero di byte sta usando il microcontroller, se 64 byte o 128 byte o 256 byte!
        Dim Retry As Integer = 0

        Try
            ' Cleared first so any early return leaves the exchange marked as not done; encryption
            ' is switched on only for the probing poll below.
            flag_scambio_chiavi_cripto_eseguito = False
            flag_comunicazione_cripto = True
            '' Inizio
            'faccio una prova di scambio chiavi, cmq, a priori, lo vedo cn un semplice tx poll, se risponde, esco e torno true

            Dim Address As Byte = 2
            Dim MyChar As Integer = 200
            Dim flag_broadcast As Boolean = False

            Dim res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE

            ' Arguments are positional: 2 lands on the retry count, 200 on the timeout in ms,
            ' False keeps the minimum gap and the monitor check stays off. With encryption on, an
            ' ACK here means the device answered the encrypted poll.
            If Tx_SimplePoll(Address, MyChar, flag_broadcast, res, False) Then
                log.Msg("ScambioChiaviDiffieHellman: risponde già criptato!", True)
                flag_scambio_chiavi_cripto_eseguito = True
                Return True
            End If

            ' Key-exchange commands travel in clear, so the flag goes off before them and stays
            ' off if any step fails.
            flag_comunicazione_cripto = False
            Dim Info As New tInfoDispositivo
            Info = Nothing
            res = RISULTATO_COMUNICAZIONE.ERRORE
            ' Must come first: it sets DHchePossoUsare and loads P and G for the chosen group.
            If RequestProductParameters(Info, res) = False Then
                log.Err("ScambioChiaviDiffieHellman: RequestProductParameters=false")
                Return False
            End If

            'here we will use A_Other as the other part's A value to use
            Ex = GeneraEsponenteCasuale(HexE.Length \ 2)
            ' Public value G^Ex mod P, formatted as big-endian hex with no leading zero byte.
            Dim A_Public As BigInteger = BigInteger.ModPow(G, Ex, P)
            HexAOther = BigDecToBigHex(A_Public)
            Dim MsgInviaScambioChiavi As New tCCTalkMsg
            Dim MsgRispostaScambioChiavi As New tCCTalkMsg

            MsgInviaScambioChiavi = New tCCTalkMsg
            MsgRispostaScambioChiavi = New tCCTalkMsg
            MsgInviaScambioChiavi.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            MsgInviaScambioChiavi.header = "EA"
            ' With moltiplicatoreByteTx 16 the length byte counts 16-byte units, so a 256-byte
            ' value goes out with length byte 16 and fits the single length byte.
            MsgInviaScambioChiavi.sData = InvertHexString(HexAOther)

            MsgInviaScambioChiavi.moltiplicatoreByteTx = 16
            MsgInviaScambioChiavi.moltiplicatoreByteRx = 1
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(MsgInviaScambioChiavi, MsgRispostaScambioChiavi, MyResult) = False Then
                log.Err("ScambioChiaviDiffieHellman: TxCommand(SEND_DH_PUBLIC_KEY)=false! res=" & MyResult.ToString)
                Return False
            Else
                ' Only an ACK accepts the public value; an OK carrying data counts as failure.
                If MyResult <> RISULTATO_COMUNICAZIONE.ACK Then
                    log.Err("ScambioChiaviDiffieHellman: TxCommand(SEND_DH_PUBLIC_KEY)=false! risposta non valida!")
                    Return False
                End If
            End If

            'qua la periferica va nel monitor, quindi occorre solo attendere un pò
            Dim iLoop As Integer
            iLoop = 0
            ' Polls readiness up to 50 times 100 ms apart, each poll with its own 1 s reply
            ' timeout.
            Do
                iLoop += 1
                If Verifica_Se_Periferica_Pronta() Then Exit Do
                If iLoop > 50 Then
                    log.Msg("ScambioChiaviDiffieHellman: Verifica_Se_Periferica_Pronta=false", True)
                    Return False
                Else
                    log.Dbg("ScambioChiaviDiffieHellman: Verifica_Se_Periferica_Pronta=false #" & iLoop)
                    Aspetta(100)
                End If
            Loop

            ' Expected byte length of the device public value: the group size in bits divided by
            ' 8.
            If DHchePossoUsare = 256 Then
                iLen = 32 : End If
            If DHchePossoUsare = 512 Then
                iLen = 64 : End If
            If DHchePossoUsare = 1024 Then
                iLen = 128 : End If
            If DHchePossoUsare = 2048 Then
                iLen = 256 : End If

            'LEGGO l'altra A di diffie e HEllman (questo numero è di: 2048 bits e cioè 256 byte)
            MsgInviaScambioChiavi.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            MsgInviaScambioChiavi.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            MsgInviaScambioChiavi.header = "EB"
            MsgInviaScambioChiavi.sData = "01"
            ' Read request EB 01. moltiplicatoreByteRx 16 makes SendHeaderCKSChiaro multiply the
            ' reply length byte by 16, so a length byte of 16 is read as 256 data bytes.
            MsgInviaScambioChiavi.moltiplicatoreByteRx = 16
            MsgInviaScambioChiavi.moltiplicatoreByteTx = 1

            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(MsgInviaScambioChiavi, MsgRispostaScambioChiavi, MyResult) = False Then
                log.Err("ScambioChiaviDiffieHellman: TxCommand(READ_DH_PUBLIC_KEY)=false! res=" & MyResult.ToString)
                Return False
            Else
                ' After that expansion the payload length must match the group exactly; anything
                ' else ends the exchange.
                If MsgRispostaScambioChiavi.numByteData <> iLen Then
                    log.Err("ScambioChiaviDiffieHellman: TxCommand(READ_DH_PUBLIC_KEY) risposta non valida!")
                    Return False
                End If
            End If
            'a questo punto ho la risposta!

            ''mi attendo una risposta dal coin acceptor:
            HexBOther = InvertHexString(MsgRispostaScambioChiavi.sData)
            ' The device value comes through InvertHexString before parsing, the same treatment
            ' the own value received before sending.
            B = BigHexToBigDec(HexBOther)

            ' Shared secret B^Ex mod P; its hex goes to VerificaSeFareSHA, whose output is the key
            ' text.
            A_Other = BigInteger.ModPow(B, Ex, P)
            MyString = BigDecToBigHex(A_Other)

            ''qua devo fare un SHA256 dell'ultimo secret, ovviamente, solo se avevo scelto di toglierlo come predefinito!

            ChiavePerAes256Hex = VerificaSeFareSHA(MyString)

            ChiavePerAes256BigInt = BigHexToBigDec(ChiavePerAes256Hex)
            ' 32 bytes, the AES-256 key size.
            ReDim ChiavePerAes256Byte(31)
            Dim iLen2 As Integer = -1
            ' Fills the key from the first 64 hex characters in reverse pair order: key byte 0
            ' comes from characters 63-64, key byte 31 from characters 1-2.
            For iLoop = 31 To 0 Step -1
                iLen2 = iLen2 + 1
                ChiavePerAes256Byte(iLen2) = CByte(Val("&h" + Mid(ChiavePerAes256Hex, (iLoop + 1) * 2 - 1, 2)))
            Next iLoop


            ChiavePerAes256BigInt = BigHexToBigDec(ChiavePerAes256Hex)

            'GRANDE!
            log.Msg("ChiavePerAes256Hex calcolata", True)

            'qua la periferica va nel monitor, quindi occorre solo attendere un pò
            iLoop = 0
            ' Second readiness wait with the same limits before the new key is put into use.
            Do
                iLoop += 1
                If Verifica_Se_Periferica_Pronta() Then Exit Do
                If iLoop > 50 Then
                    log.Msg("ScambioChiaviDiffieHellman: Verifica_Se_Periferica_Pronta/2=false", True)
                    Return False
                Else
                    log.Dbg("ScambioChiaviDiffieHellman: Verifica_Se_Periferica_Pronta/2=false #" & iLoop)
                    Aspetta(100)
                End If
            Loop

            ' Restarts the encrypted block counter for the new key before encryption is switched
            ' back on.
            Challenge = 0

            flag_scambio_chiavi_cripto_eseguito = True              'qua solo quando tutto è andato bene metto il flag a true!
            flag_comunicazione_cripto = True
            Return True

        Catch ex As Exception
            log.Ex("ScambioChiaviDiffieHellman", ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the product parameter block with header C8 and data 01, then uses its byte 0 to pick
    ''' and load the Diffie-Hellman group. Byte 0 must be 2 to 5 and maps to 2^(byte0 + 6) bits: 2
    ''' gives 256, 3 gives 512, 4 gives 1024, 5 gives 2048. The reply must hold at least 42 bytes
    ''' because fixed offsets up to byte 41 are read.
    ''' </summary>
    Public Function RequestProductParameters(Optional ByRef info_lette As tInfoDispositivo = Nothing, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = DEFAULT_MAX_RETRY, Optional ByVal rx_timeout_ms As Integer = DEFAULT_RX_TIMEOUT_MS) As Boolean  ': Return impossibile eseguire lo scambio chiavi
        Try

            ' Clears every field so a failed read returns an empty structure.
            info_lette = Nothing
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg

            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "C8"
            msgTx.sData = "01"
            msgTx.num_max_retry = num_max_retry
            msgTx.rx_timeout_ms = rx_timeout_ms
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then Return False

            ' These checks set ERRORE_RISPOSTA_NON_VALIDA before returning; a TxCommand failure
            ' keeps the code TxCommand set.
            If msgRx.numByteData < 42 Then res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA : Return False
            If msgRx.bufferData(0) < 2 Or msgRx.bufferData(0) > 5 Then
                res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA : Return False
            End If
            Dim ValueTroppoGrande As Integer = (2 ^ (msgRx.bufferData(0) + 6))
            Dim ValueZoppoGrande2 As Integer = 2048
            If ValueTroppoGrande < ValueZoppoGrande2 Then
                DHchePossoUsare = ValueTroppoGrande
            Else
                DHchePossoUsare = ValueZoppoGrande2
            End If


            log.Msg("RequestProductParameters: DHchePossoUsare=" & DHchePossoUsare, True)
            ' Exactly one preset runs, because the range check leaves DHchePossoUsare at one of
            ' the four sizes.
            If DHchePossoUsare = 256 Then
                PreSetDiffie256() : End If
            If DHchePossoUsare = 512 Then
                PreSetDiffie512() : End If
            If DHchePossoUsare = 1024 Then
                PreSetDiffie1024() : End If
            If DHchePossoUsare = 2048 Then
                PreSetDiffie2048() : End If

            info_lette.sEquipCategoryId = ""
            ' Offsets follow a fixed block layout: ASCII characters 2-7 are the software revision,
            ' 16-31 the manufacturer id, 32-39 the product code, and bytes 12-15 the serial number
            ' through NumeroDaBufferStartNumByte.
            info_lette.sManufacturerId = (msgRx.sRxDataAscii.Substring(16, 16)).Trim
            info_lette.sProductCode = msgRx.sRxDataAscii.Substring(32, 8).Trim
            info_lette.sSerialNumber = NumeroDaBufferStartNumByte(msgRx.bufferData, 12, 4, False).ToString
            info_lette.sSoftwareRevision = msgRx.sRxDataAscii.Substring(2, 6).Trim


            'qua voglio vedere se vengono date o MENO i parametri di diffie e Hellman, nel senso che se non me li passa, voglio farci qualcosaaaaaaaaaaaaaaaaaaaaaaaaa
            ''come vedo se ME li passa? basta che li legga via protocollo cctalk, solo che devo vedere un comando di quella roba...
            Dim dh_counter As Long = NumeroDaBufferStartNumByte(msgRx.bufferData, 40, 2, False).ToString
            ' Bytes 40-41 are read and only logged.
            log.Msg("RequestProductParameters: dh_counter=" & dh_counter, True)

            Return True
        Catch ex As Exception
            log.Ex("RequestProductParameters", ex)
        End Try
        ' Reached only after an exception; the other failures return with res already set.
        res = CMyCCTalk.RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function



    ''' <summary>
    ''' Sends EB 00 with one attempt and a 1 s timeout. It reports ready only when the reply carries
    ''' exactly one data byte equal to 1. The values 0 and 2, any other value, a missing reply and
    ''' an exception all count as not ready.
    ''' </summary>
    Private Function Verifica_Se_Periferica_Pronta() As Boolean  ': Return conteggio
        Try
            Dim conteggio As Integer = -1


            Dim MsgTxCCTalk As New tCCTalkMsg
            Dim MsgRxCCTalk As New tCCTalkMsg
            Dim MyResult As RISULTATO_COMUNICAZIONE
            Dim MyString As String = ""

            MsgTxCCTalk = New tCCTalkMsg
            MsgRxCCTalk = New tCCTalkMsg
            MsgTxCCTalk.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            MsgTxCCTalk.header = "EB"
            MsgTxCCTalk.sData = "00"
            MsgTxCCTalk.rx_timeout_ms = 1000
            MsgTxCCTalk.num_max_retry = 1
            MsgTxCCTalk.moltiplicatoreByteTx = 1
            MsgTxCCTalk.moltiplicatoreByteRx = 1

            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(MsgTxCCTalk, MsgRxCCTalk, MyResult) = False Then Return False
            If (MsgRxCCTalk.numByteData <> 1) Then Return False
            If (MsgRxCCTalk.bufferData(0) = 1) Then Return True
            If (MsgRxCCTalk.bufferData(0) = 0) Then Return False
            If (MsgRxCCTalk.bufferData(0) = 2) Then Return False
        Catch ex As Exception
            log.Ex("Verifica_Se_Periferica_Pronta", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Matches an ACK at the end of the hex text: destination 01, length 00, source
    ''' destination_address, header 00, any checksum. The length test accepts 20 or more characters,
    ''' enough for a copy of a five-byte request plus the reply, or 10 or more starting with 01, a
    ''' reply with no copy. Example for address 2: "01000200FD" matches.
    ''' </summary>
    Private Function CheckAck(ByVal sReceivedMsg As String) As Boolean  ': Return controllo ok
        Dim flag As Boolean = False
        Dim sAckPattern As String
        ' Like treats each ? as any single character, so the checksum byte is free.
        sAckPattern = "0100" & Hex(destination_address).PadLeft(2, "0") & "00??"     'indica ben 4 byte che rappresentano il canale
        If (sReceivedMsg.Length >= 20) Or ((sReceivedMsg.Length >= 10) And (sReceivedMsg.Substring(0, 2) = "01")) Then
            If (sReceivedMsg Like "*" & sAckPattern) Then flag = True Else flag = False
        Else
            flag = False
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Same matching as CheckAck, with header byte 05 in the pattern.
    ''' </summary>
    Private Function CheckNack(ByVal sReceivedMsg As String) As Boolean  ': Return controllo ok
        Dim flag As Boolean = False
        Dim sNackPattern As String   'indica ben 4 byte che rappresentano il canale
        sNackPattern = "0100" & Hex(destination_address).PadLeft(2, "0") & "05??"
        If (sReceivedMsg.Length >= 20) Or ((sReceivedMsg.Length >= 10) And (sReceivedMsg.Substring(0, 2) = "01")) Then
            If (sReceivedMsg Like "*" & sNackPattern) Then flag = True Else flag = False
        Else
            flag = False
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Same matching as CheckAck, with header byte 06 in the pattern.
    ''' </summary>
    Private Function CheckBusy(ByVal sReceivedMsg As String) As Boolean  ': Return controllo ok
        Dim flag As Boolean = False
        Dim sBusyPattern As String   'indica ben 4 byte che rappresentano il canale
        sBusyPattern = "0100" & Hex(destination_address).PadLeft(2, "0") & "06??"
        If (sReceivedMsg.Length >= 20) Or ((sReceivedMsg.Length >= 10) And (sReceivedMsg.Substring(0, 2) = "01")) Then
            If (sReceivedMsg Like "*" & sBusyPattern) Then flag = True Else flag = False
        Else
            flag = False
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Appends the byte that makes all bytes sum to zero modulo 256. Example: "020001FE" sums to 2
    ''' + 0 + 1 + 254 = 257, which reduces to 1, so FF is appended and the frame becomes
    ''' "020001FEFF".
    ''' </summary>
    Private Function AddChkSum(ByVal sMsg As String) As String
        Dim itt As Short
        Dim len As Short
        Dim chksum As Long
        Dim appoint As Integer
        len = sMsg.Length

        chksum = 0
        For itt = 1 To len Step 2
            chksum = chksum + Val("&H" & Mid(sMsg, itt, 2))
        Next itt

        ' Subtracting 256 until at most 255 leaves the sum modulo 256.
        Do While True
            If chksum <= 255 Then Exit Do
            chksum = chksum - 256
        Loop

        ' A sum of 0 must append 00; setting it to 256 makes 256 - 256 = 0 instead of 256, which
        ' would not fit two hex digits.
        If chksum = 0 Then chksum = 256
        appoint = 256 - chksum
        Return sMsg & HexConv(appoint, 2, False)
    End Function

    ''' <summary>
    ''' Recomputes the checksum over all but the last byte and compares the texts; empty input
    ''' fails.
    ''' </summary>
    Private Function ControlloCkeckSumRisposta(ByVal sMsgDaVerificare As String) As Boolean  ': Return controllo ok
        Dim CodiceDaControllare As String
        Dim sTempVar As String
        Dim bRit As Boolean = False

        If sMsgDaVerificare = "" Then Return bRit

        ' Mid keeps all but the last two characters, dropping the received checksum.
        sTempVar = Mid(sMsgDaVerificare, 1, sMsgDaVerificare.Length - 2)
        CodiceDaControllare = AddChkSum(sTempVar)
        If CodiceDaControllare = sMsgDaVerificare Then bRit = True
        Return bRit
    End Function

    ''' <summary>
    ''' Sends one plain frame and collects the reply, retrying up to Tentmax times with 100 ms
    ''' between attempts. The frame holds the destination (00 for broadcast), the data length
    ''' divided by MoltiplicatoreByteTx, source 01, the header, the data and the checksum. It
    ''' returns False only when the port is closed or an exception escapes. Every other outcome, no
    ''' reply after all attempts included, returns True with the flags in rxInfo telling what
    ''' happened.
    ''' </summary>
    Private Function SendHeaderCKSChiaro(ByVal sHeader As String, Optional ByVal Data As String = "", Optional ByVal MyRxTimeOut As Short = DEFAULT_RX_TIMEOUT_MS, Optional ByVal Broadcast As Boolean = False, Optional ByVal Tentmax As Byte = DEFAULT_MAX_RETRY, Optional MoltiplicatoreByteRx As Integer = 1, Optional MoltiplicatoreByteTx As Integer = 1) As Boolean  ': Return controllo ok

        Dim msg As String
        Dim itt As Short
        Dim Tent As Short
        Dim sTemp As String
        Dim RowRispostaDaVerificare As String
        Dim RxMessage As String
        Dim iPos As Short
        Dim TimePassed As CMyCrono
        Dim TLocal As Integer
        Dim LenBufferEffettivo As Short
        Dim AddressStrFormattata As String = Hex(destination_address).PadLeft(2, "0")
        If Broadcast = True Then AddressStrFormattata = "00"

        Try
            rxInfo = New tRx

            ' A closed port fails at once, before any bytes are written.
            If objSerialPort.IsOpen = False Then Return False

            Tent = 1
            Dim MyFlag As Boolean = True

            While MyFlag

                MyFlag = False
                rxInfo = New tRx

                RxMessage = ""

                'AZZERO IL BUFFER IN INPUT E OUTPUT CMQ
                objSerialPort.DiscardInBuffer()
                objSerialPort.DiscardOutBuffer()

                '''''''''''''''''''''''OK! TRASMISSIONE!
                msg = AddressStrFormattata & HexConv(CLng(Data.Length / 2 / MoltiplicatoreByteTx), 2, False) & "01" & sHeader & Data
                ' Length byte example: 256 data bytes with MoltiplicatoreByteTx 16 give 256 / 16 =
                ' 16, written as 10 hex; the checksum covers everything before it.
                msg = AddChkSum(msg)
                Dim lenb As Short = msg.Length
                Dim ba(0) As Byte
                Dim pos As Short = 0
                ' Converts the hex text to bytes and a spaced hex copy for the log.
                For itt = 1 To lenb Step 2
                    Dim valByte As Byte = CByte("&H" & Mid(msg, itt, 2))
                    ReDim Preserve ba(pos)
                    ba(pos) = valByte
                    RxMessage = RxMessage + Hex(valByte).PadLeft(2, "0") + " "
                    pos += 1
                Next itt

                LogMessaggioTx(RxMessage, Tent) 'evento da passare
                IncrementaCounterTx()
                RxMessage = ""

                iPos = -1

                ' lenKey starts as the frame length in bytes, the number of leading received bytes
                ' treated as the copy of the sent frame.
                Dim lenKey As Short = CType((msg.Length / 2), Short)

                TimePassed = New CMyCrono
                TimePassed.Timeout(MyRxTimeOut)

                Dim len1 As Integer = ba.Length
                Dim pos2 As Integer = 0
                Dim len2 As Integer = 64
                ' Writes at most 64 bytes per call with a 1 ms pause between calls; a 261-byte
                ' frame takes five writes of 64, 64, 64, 64 and 5 bytes.
                Do
                    If objSerialPort.IsOpen = False Then Return False
                    If len1 > 64 Then
                        len2 = 64
                    Else
                        len2 = len1
                    End If
                    objSerialPort.Write(ba, pos2, len2)
                    pos2 = pos2 + 64
                    len1 = len1 - len2
                    If len1 = 0 Then Exit Do
                    Aspetta(1)
                Loop

                ' With no timeout no reply is awaited: the send is done and rxInfo reports no
                ' reply.
                If MyRxTimeOut = 0 Then
                    rxInfo.flagNessunaRisposta = True
                    Return True
                End If

                TLocal = 0
                RowRispostaDaVerificare = ""
                While True

                    ' Bytes are taken one at a time; the loop ends on a complete frame, a first FD
                    ' reply, a read error or the timeout.
                    If objSerialPort.BytesToRead > 0 Then
                        Try
                            iPos += 1
                            ReDim Preserve rxInfo.RxByte(iPos)
                            rxInfo.RxByte(iPos) = objSerialPort.ReadByte()


                            sTemp = HexConv(rxInfo.RxByte(iPos), 2, False)
                            ' The first received byte decides whether a copy of the sent frame
                            ' precedes the reply. If it is 01, or 02 on a broadcast (And binds
                            ' tighter than Or), the reply starts at once and TLocal and lenKey
                            ' become 0. Otherwise the first ba.Length bytes are skipped as the
                            ' copy.
                            If rxInfo.RxByte.Length = 1 Then
                                If Broadcast = True And sTemp = "02" Or sTemp = "01" Then
                                    TLocal = 0
                                    lenKey = 0
                                Else
                                    TLocal = ba.Length
                                End If
                            End If

                            ' TimeRx is taken once, at the first byte past the copy.
                            If rxInfo.RxByte.Length > TLocal And rxInfo.TimeRx <= 0 Then
                                rxInfo.TimeRx = TimePassed.Timeout(-1)
                            End If
                            RxMessage += sTemp

                            RowRispostaDaVerificare += sTemp + " "
                            ' Index TLocal + 1 is the reply length byte. With n equal to that byte
                            ' times MoltiplicatoreByteRx, the checksum sits at index lenKey + 4 +
                            ' n, after destination, length, source, header and n data bytes.
                            ' Example: with a 5-byte copy and an ACK, length 0 gives 9, so reading
                            ' stops after the tenth byte.
                            If iPos = TLocal + 1 Then
                                LenBufferEffettivo = MoltiplicatoreByteRx * rxInfo.RxByte(iPos) + 4 + lenKey
                                ReDim rxInfo.RxData(rxInfo.RxByte(iPos - 1) - 1)
                            End If
                            If LenBufferEffettivo > 0 Then
                                If iPos >= LenBufferEffettivo Then Exit While
                            End If

                            ' 20140706
                            ' Nella risposta alla net poll cerco solo 1 byte che ci dice se esiste il master.
                            ' Alla prima risposta ricevuta esco
                            If rxInfo.RxByte.Length > TLocal Then
                                ' For address poll FD, unless several replies were asked for, the
                                ' first byte past the copy ends the read, so the payload is that
                                ' single address byte.
                                If sHeader = "FD" Then
                                    If flag_en_broadcast_con_risposte_multiple = True Then
                                        '_acquisisco una lista e quindi proseguo a spedire
                                    Else
                                        '_On multiple false i'll wait one response
                                        Exit While
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' A read error drops whatever is still buffered and leaves the attempt
                            ' to the checks below.
                            objSerialPort.DiscardInBuffer()
                            Exit While
                        End Try

                    End If

                    If TimePassed.TimeoutExpired Then
                        'timeout
                        rxInfo.flagTimeoutExpired = True
                        Exit While
                    End If

                    Application.DoEvents()
                End While
                RowRispostaDaVerificare = RowRispostaDaVerificare & " " & "(" & CStr(MyRxTimeOut - rxInfo.TimeRx) & "ms)"
                LogMessaggioRx(RowRispostaDaVerificare)
                IncrementaCounterRx()

                MyFlag = False
                ' The multi-reply switch lasts for one receive; TxCommand sets it again on each
                ' call.
                flag_en_broadcast_con_risposte_multiple = False

                'La risposta è ricevuta e memorizzata in RxMessage, ora controllo:

                If Broadcast = True Or sHeader = "FC" Then        'controllo la lunghezza

                    ' Broadcast and FC replies are not parsed as frames: every byte past the copy
                    ' becomes payload, Risposta is the hex after the copy, and zero bytes show as
                    ' Chr(1) in the ASCII text. Nothing past the copy counts as no reply and is
                    ' retried.
                    If (1 + iPos) > TLocal Then       ''qui accetto risposte molto lunghe... cioè? risposte che nell'header msg non ho y byte ma y .... quanto voglio io..
                        rxInfo.Risposta = Mid(RxMessage, 2 * TLocal + 1)
                        iPos = 0
                        For itt = TLocal To UBound(rxInfo.RxByte)
                            ReDim Preserve rxInfo.RxData(iPos)
                            rxInfo.RxData(iPos) = rxInfo.RxByte(itt)
                            iPos = iPos + 1
                            If (rxInfo.RxByte(itt) = 0) Then
                                rxInfo.RispostaAscii += Chr(1)
                            Else
                                rxInfo.RispostaAscii += Chr(rxInfo.RxByte(itt))
                            End If
                        Next itt
                    Else
                        RxMessage = ""
                        rxInfo.flagNessunaRisposta = True
                        MyFlag = True
                    End If

                ElseIf rxInfo.flagTimeoutExpired Then
                    ' A timeout before a complete frame counts as no reply and is retried; a lone
                    ' 0x35 past the copy is recorded in flagInMonitor.
                    rxInfo.flagNessunaRisposta = True
                    MyFlag = True

                    Try
                        If rxInfo.RxByte.Length = TLocal + 1 Then
                            If rxInfo.RxByte(rxInfo.RxByte.Length - 1) = &H35 Then
                                rxInfo.flagInMonitor = True
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Else
                    ' A complete frame is accepted only when the checksum over the text past the
                    ' copy matches. Payload is indexes lenKey + 4 to LenBufferEffettivo - 1, the
                    ' data between header and checksum; with no data RxData stays Nothing.
                    ' Risposta keeps the whole text, copy included, so CheckAck and its siblings
                    ' match only its end.
                    If ControlloCkeckSumRisposta(Mid(RxMessage, lenKey * 2 + 1)) Then

                        iPos = 0
                        rxInfo.RxData = Nothing
                        rxInfo.RispostaAscii = ""
                        For itt = lenKey + 4 To LenBufferEffettivo - 1
                            ReDim Preserve rxInfo.RxData(iPos)
                            rxInfo.RxData(iPos) = rxInfo.RxByte(itt)
                            iPos = iPos + 1
                            If (rxInfo.RxByte(itt) = 0) Then
                                rxInfo.RispostaAscii += Chr(1)
                            Else
                                rxInfo.RispostaAscii += Chr(rxInfo.RxByte(itt))
                            End If
                        Next itt

                        rxInfo.Risposta = RxMessage

                    Else
                        MyFlag = True
                        rxInfo.flagRispostaNonValida = True
                    End If
                End If

                'qui controllo se devo ripetere la procedura
                If MyFlag Then
                    ' Tent counts attempts from 1; when Tentmax is reached the loop ends with the
                    ' failure flags still set.
                    Tent = Tent + 1
                    If Tent <= Tentmax Then
                        Aspetta(100)
                    Else
                        MyFlag = False
                    End If
                End If

            End While

            ' True here means the exchange ran, not that a valid reply came back.
            Return True
        Catch ex As Exception
            log.Err("SendHeaderCKS_Chiaro: " & ex.ToString)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Counts a processed reply and arms cronoLastRx, so the next TxCommand waits
    ''' MIN_TIME_FRA_RX_E_TX_MESSAGGI ms after it.
    ''' </summary>
    Private Sub IncrementaCounterRx()
        Try
            ' If the Long addition overflows, the counter restarts from 0.
            counter_msg_rx += 1
        Catch ex As Exception
            counter_msg_rx = 0
        End Try

        Try
            ' Failure to arm the timer is ignored, so the gap may simply not be enforced.
            cronoLastRx.Timeout(MIN_TIME_FRA_RX_E_TX_MESSAGGI)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same counting for sent frames; no gap timer is armed here, that is done by TxCommand and
    ''' SendHeaderCKScriptato.
    ''' </summary>
    Private Sub IncrementaCounterTx()
        Try
            counter_msg_tx += 1
        Catch ex As Exception
            counter_msg_tx = 0
        End Try

    End Sub


    ''' <summary>
    ''' Formats a byte array as spaced hex and forwards it to the text overload.
    ''' </summary>
    Private Sub LogMessaggioTx(ByVal buffer As Byte(), Optional ByVal iRetry As Integer = 0)
        ' Scorre array e monta una stringa da scrivere sul log
        Dim sMsg As String = ""
        For i As Integer = 0 To UBound(buffer)
            sMsg += Hex(buffer(i)).ToString.PadLeft(2, "0") & " "
        Next

        LogMessaggioTx(sMsg, iRetry)
    End Sub
    Private Sub LogMessaggioTx(ByVal sMsgSerialeLog As String, Optional ByVal iRetry As Integer = 0)
        ' Any logging failure is skipped silently, so it cannot break a transfer.
        On Error Resume Next
        If flag_log_comunicazione = True Then
            sMsgSerialeLog = sMsgSerialeLog.Trim
            ' Attempts after the first are tagged and counted in counter_retry.
            If iRetry > 1 Then
                log.Msg("TX > " & sMsgSerialeLog & "  [Retry#" & iRetry & "]", True)
                counter_retry += 1
            Else
                log.Msg("TX > " & sMsgSerialeLog, True)
            End If
        End If
    End Sub
    Private Sub LogMessaggioRx(ByVal sMsgSerialeLog As String)
        On Error Resume Next
        If flag_log_comunicazione = True Then
            sMsgSerialeLog = sMsgSerialeLog.Trim
            log.Msg("RX > " & sMsgSerialeLog, True)
        End If
    End Sub


    ''' <summary>
    ''' Overload for callers that need no reply; it discards rxMsg and the result code, and True
    ''' means ACK or OK.
    ''' </summary>
    Public Function TxCommand(ByVal txMsg As tCCTalkMsg) As Boolean  ': Return TxCommand
        Try
            Dim rxMsg As New tCCTalkMsg
            Dim result As New RISULTATO_COMUNICAZIONE
            Return TxCommand(txMsg, rxMsg, result)
        Catch ex As Exception
            log.Ex("SendComand", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Central send: builds the data text, validates it, applies defaults and the minimum gap,
    ''' routes to the plain or encrypted sender, turns the outcome into result and copies the
    ''' payload into rxMsg. It returns True only with result ACK or OK. rxMsg is filled whenever the
    ''' sender ran, even on NACK, BUSY or no reply, so callers can still read its data after a
    ''' failure.
    ''' </summary>
    Public Function TxCommand(ByVal txMsg As tCCTalkMsg, ByRef rxMsg As tCCTalkMsg, ByRef result As RISULTATO_COMUNICAZIONE) As Boolean
        Try

            ' Both outputs are reset first, so an early return leaves result ERRORE, or the
            ' specific code set just before it, and an empty rxMsg.
            result = RISULTATO_COMUNICAZIONE.ERRORE            'default
            rxMsg = New tCCTalkMsg

            Dim StrBufferTx As String = ""      ''qui devo mettere il buffer forse oppure il sData
            Dim conta As Integer
            Dim MoltiplicatoreByteTx As Integer
            Dim MoltiplicatoreByteRx As Integer
            Dim RegolaAttesaTraTx_Rx As Boolean

            ' Binary payload wins when both count and array are set; otherwise sData is used,
            ' trimmed.
            If (txMsg.numByteData > 0) And Not IsNothing(txMsg.bufferData) Then
                For conta = 0 To txMsg.numByteData - 1
                    StrBufferTx += Hex(txMsg.bufferData(conta)).PadLeft(2, "0")
                Next
            Else
                If Not IsEmpty(txMsg.sData) Then
                    StrBufferTx = txMsg.sData.Trim
                End If
            End If

            'struct subheader to string
            If Not IsEmpty(txMsg.subheader) Then
                ' Subheader goes first in the data, padded to two characters: "1" becomes "01".
                StrBufferTx = txMsg.subheader.PadLeft(2, "0") + StrBufferTx
            End If


            ' A closed port is reported as ERRORE_SERIALE before any validation.
            If objSerialPort.IsOpen = False Then
                result = RISULTATO_COMUNICAZIONE.ERRORE_SERIALE
                Return False
            End If


            'Check Valid !
            ''1)header
            If IsValidHex(txMsg.header) = False Then
                ' Header and data must both be valid hex before anything is sent.
                result = RISULTATO_COMUNICAZIONE.ERRORE
                Return False
            End If


            ''2)data
            If IsEmpty(StrBufferTx) = False Then
                If IsValidHex(StrBufferTx) = False Then
                    result = RISULTATO_COMUNICAZIONE.ERRORE
                    Return False
                End If
            End If

            ' These defaults change only the local copy: txMsg is a structure passed ByVal, so the
            ' caller's request keeps its values.
            If txMsg.num_max_retry <= 0 Then
                txMsg.num_max_retry = DEFAULT_MAX_RETRY
            End If
            If txMsg.rx_timeout_ms <= 0 Then
                txMsg.rx_timeout_ms = DEFAULT_RX_TIMEOUT_MS
            End If

            ' Multipliers below 2 are treated as 1.
            MoltiplicatoreByteRx = 1
            MoltiplicatoreByteTx = 1
            If txMsg.moltiplicatoreByteRx > 1 Then
                MoltiplicatoreByteRx = txMsg.moltiplicatoreByteRx
            End If
            If txMsg.moltiplicatoreByteTx > 1 Then
                MoltiplicatoreByteTx = txMsg.moltiplicatoreByteTx
            End If

            ' Unless disabled, waits until both gap timers have expired, pumping the message loop
            ' meanwhile.
            If txMsg.flagDisabilitaAttesaMinimaFraTx = False Then
                ' Ritardo minimo dopo un rx o un tx
                If cronoLastTx.TimeoutExpired = False Or cronoLastRx.TimeoutExpired = False Then
                    While Not (cronoLastTx.TimeoutExpired And cronoLastRx.TimeoutExpired)
                        Application.DoEvents()
                    End While
                End If
            End If

            flag_en_broadcast_con_risposte_multiple = False
            If txMsg.flag_en_broadcast_multi_risposte = True Then
                If txMsg.flag_broadcast = True Then
                    flag_en_broadcast_con_risposte_multiple = True
                End If
            End If

            ' Arming here makes the next TxCommand wait MIN_TIME_FRA_TX_MESSAGGI ms after this
            ' send starts.
            cronoLastTx.Timeout(MIN_TIME_FRA_TX_MESSAGGI)
            Dim bRit As Boolean = False
            If txMsg.tipoMsg = TIPO_CCT_MSG.CHECKSUM Then

                ' Header FF always goes in clear, even with encryption on; SendComandoFactory, the
                ' parameter read and the factory unlock all use it.
                If txMsg.header = "FF" Then     'nome "scripto del comando" per inviare ulteriori comandi
                    bRit = SendHeaderCKSChiaro(txMsg.header, StrBufferTx, txMsg.rx_timeout_ms, txMsg.flag_broadcast, txMsg.num_max_retry, MoltiplicatoreByteRx, MoltiplicatoreByteTx)
                Else
                    ' With encryption on the request goes through SendHeaderCKScriptato with the
                    ' same timeout, retry and multiplier settings, and travels as header DC.
                    If flag_comunicazione_cripto Then
                        bRit = SendHeaderCKScriptato(txMsg.header, StrBufferTx, txMsg.rx_timeout_ms, txMsg.flag_broadcast, txMsg.num_max_retry, MoltiplicatoreByteRx, MoltiplicatoreByteTx)

                        Dim RispostaTxt As String = ""

                        ' Rebuilds Risposta in the plain layout that CheckAck, CheckNack and
                        ' CheckBusy expect. It starts with a rebuilt copy of the request, then 01,
                        ' the payload length, destination_address, the header byte read from the
                        ' decrypted block, the payload, and FF in the checksum slot. Example: an
                        ' empty reply with header 00 from address 2 ends in "01000200FF", which
                        ' CheckAck matches.
                        If IsEmpty(rxInfo.Risposta) = False Then
                            If txMsg.numByteData = 0 Then
                                RispostaTxt = Hex(destination_address).PadLeft(2, "0") & "0001" & txMsg.header
                            Else
                                RispostaTxt = Hex(destination_address).PadLeft(2, "0") & HexConv(txMsg.bufferData.Length, 2, False) & "01" & txMsg.header & txMsg.sData
                            End If

                            RispostaTxt = AddChkSum(RispostaTxt)


                            'qui ricopio la risposta dentro il formato come sempre
                            Dim lineaDAta As Byte = 0
                            If IsEmpty(rxInfo.RxData) = False Then
                                lineaDAta = rxInfo.RxData.Length
                            End If
                            ' Characters 3-4 of the decrypted text are byte 1 of the decrypted
                            ' block, used as the reply header.
                            Dim StrRisposta As String = rxInfo.Risposta.Substring(2, 2)
                            RispostaTxt = RispostaTxt + "01" & Hex(lineaDAta).PadLeft(2, "0") & Hex(destination_address).PadLeft(2, "0") & StrRisposta


                            If lineaDAta > 0 Then
                                For xx As Integer = 0 To UBound(rxInfo.RxData)
                                    RispostaTxt = RispostaTxt & Hex(rxInfo.RxData(xx)).PadLeft(2, "0")
                                Next xx
                            End If

                            RispostaTxt = RispostaTxt & "FF"
                            rxInfo.Risposta = RispostaTxt
                            'Controllo risposta 08 nodeaddress 01 FF 00 08checksum, qua se ho una dataline > 1 e il microcontrollore è comaptibile
                            'allora io devo fare un check dell'header per decidere come gestire il tutto.
                        End If
                    Else
                        bRit = SendHeaderCKSChiaro(txMsg.header, StrBufferTx, txMsg.rx_timeout_ms, txMsg.flag_broadcast, txMsg.num_max_retry, MoltiplicatoreByteRx, MoltiplicatoreByteTx)
                    End If
                End If
            Else
                bRit = False
            End If

            ' A sender failure returns before rxMsg is filled, so it stays empty.
            If Not bRit Then
                result = RISULTATO_COMUNICAZIONE.ERRORE
                Return False
            End If


            ' Flag checks come before the pattern checks, since a missing or corrupt reply leaves
            ' Risposta without a usable frame.
            If rxInfo.flagNessunaRisposta Then

                result = RISULTATO_COMUNICAZIONE.ERRORE_NESSUNA_RISPOSTA
                bRit = False

                ' ERRORE_IN_MONITOR replaces the no-reply code only when the request asked for the
                ' check and a lone 0x35 was seen.
                If txMsg.flag_enable_verifica_se_in_monitor = True Then
                    If rxInfo.flagInMonitor = True Then
                        result = RISULTATO_COMUNICAZIONE.ERRORE_IN_MONITOR
                    End If
                End If

            ElseIf rxInfo.flagRispostaNonValida Then
                result = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                bRit = False
            Else
                ' The three patterns differ only in the header byte, 05, 06 or 00; a valid reply
                ' matching none of them, such as one carrying data, is OK.
                If CheckNack(rxInfo.Risposta) Then
                    result = RISULTATO_COMUNICAZIONE.ERRORE_NACK
                    bRit = False

                ElseIf CheckBusy(rxInfo.Risposta) Then
                    result = RISULTATO_COMUNICAZIONE.ERRORE_BUSY
                    bRit = False

                ElseIf CheckAck(rxInfo.Risposta) Then
                    result = RISULTATO_COMUNICAZIONE.ACK
                Else
                    result = RISULTATO_COMUNICAZIONE.OK
                End If
            End If

            If bRit And flag_comunicazione_cripto Then flag_comunicazione_cripto_latch = True

            rxMsg.header = txMsg.header
            rxMsg.tipoMsg = txMsg.tipoMsg
            rxMsg.numByteData = 0
            ' rx_timeout_ms carries TimeRx back to the caller.
            rxMsg.rx_timeout_ms = rxInfo.TimeRx
            ' Data fields keep their defaults when the reply has no payload, so callers check
            ' numByteData before reading bufferData.
            If IsNothing(rxInfo.RxData) = False Then
                If rxInfo.RxData.Length > 0 Then
                    rxMsg.numByteData = rxInfo.RxData.Length
                    rxMsg.bufferData = rxInfo.RxData
                    For conta = 0 To rxMsg.numByteData - 1
                        rxMsg.sData += Hex(rxMsg.bufferData(conta)).PadLeft(2, "0")
                        rxMsg.sRxDataAscii += Chr(rxMsg.bufferData(conta))
                    Next
                End If
            End If

            Return bRit
        Catch ex As Exception
            log.Ex("TxCommand", ex)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Sends a factory command: header FF with the subheader, padded to two characters, as first
    ''' data byte; being FF it always goes in clear. On success sRxData gets the reply payload as
    ''' hex; on failure it stays empty and the result code is logged.
    ''' </summary>
    Public Function SendComandoFactory(ByVal subheader As String, Optional ByVal sTxData As String = "", Optional ByRef sRxData As String = "", Optional ByVal MyRxTimeOut As Short = DEFAULT_RX_TIMEOUT_MS, Optional ByVal Broadcast As Boolean = False, Optional ByVal Tentmax As Byte = DEFAULT_MAX_RETRY)
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg
            Dim result As RISULTATO_COMUNICAZIONE
            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.sData = subheader.PadLeft(2, "0") & sTxData
            msgTx.rx_timeout_ms = MyRxTimeOut
            msgTx.num_max_retry = Tentmax
            msgTx.flag_broadcast = Broadcast

            sRxData = ""
            If TxCommand(msgTx, msgRx, result) = True Then
                sRxData = msgRx.sData
                Return True
            Else
                log.Err("SendComandoFactory: res=" & result.ToString)
            End If

        Catch ex As Exception
            log.Ex("InviaComandoFactory", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Raw exchange without framing or checksum. It writes bufferTx and, when a wait is given,
    ''' collects every byte read into bufferRx and info_rx, counting the first bufferTx.Length bytes
    ''' as the copy of the sent data. Waiting ends when bufferTx.Length + num_byte_da_ricevere bytes
    ''' are in (only when that count is positive), or when no byte has come for the current window.
    ''' </summary>
    Public Function SendToMonitor(ByVal bufferTx As Byte(), ByVal max_wait_risposta_msec As Integer, ByRef bufferRx As Byte(), ByVal num_byte_da_ricevere As Integer) As String  ': Return info_rx
        Try
            bufferRx = Nothing
            Dim info_rx As String = ""
            ' Both buffers are emptied so only bytes that follow this write are collected.
            objSerialPort.DiscardInBuffer()
            objSerialPort.DiscardOutBuffer()

            Dim sMsgRx As String = ""


            LogMessaggioTx(bufferTx)
            IncrementaCounterTx()

            sMsgRx = ""
            ' The wait window is first measured from the send.
            Dim dReceivedTime As DateTime = DateTime.Now

            objSerialPort.Write(bufferTx, 0, bufferTx.Length)

            If max_wait_risposta_msec > 0 Then
                Dim i1 As Integer = 0
                While True
                    Application.DoEvents()
                    If objSerialPort.BytesToRead > 0 Then
                        While objSerialPort.BytesToRead > 0
                            ReDim Preserve bufferRx(i1)
                            bufferRx(i1) = objSerialPort.ReadByte
                            info_rx += Hex(bufferRx(i1)).PadLeft(2, "0")
                            If (i1 > (bufferTx.Length - 1)) Then
                                sMsgRx = sMsgRx & Hex(bufferRx(i1)).PadLeft(2, "0") & " "
                                ' Once reply bytes arrive the window shrinks to 20 ms after the
                                ' last one. Example: with 500 ms, a reply starting after 120 ms
                                ' ends the wait about 20 ms after its last byte.
                                dReceivedTime = DateTime.Now
                                max_wait_risposta_msec = 20
                            End If
                            i1 += 1
                        End While
                        If (bufferRx.Length >= (bufferTx.Length + num_byte_da_ricevere)) And (num_byte_da_ricevere > 0) Then Exit While
                    Else
                        Try
                            ' Ticks are 100 ns, so dividing by 10000 gives ms.
                            Dim diff As Long = DateTime.Now.Subtract(dReceivedTime).Ticks / 10000
                            If diff >= max_wait_risposta_msec Then Exit While
                        Catch ex As Exception
                            Exit While
                        End Try
                    End If
                End While
            End If

            LogMessaggioRx(sMsgRx)
            IncrementaCounterRx()

            Return info_rx

        Catch ex As Exception
            log.Ex("SendToMonitor", ex)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Variant without an expected count. It stops right after the first batch of bytes beyond the
    ''' copy of bufferTx, or once max_wait_risposta_msec ms pass after the send with nothing
    ''' pending. The window never shrinks here, and a zero wait reads nothing.
    ''' </summary>
    Public Function SendToMonitor(ByVal bufferTx As Byte(), ByVal max_wait_risposta_msec As Integer, ByRef bufferRx As Byte()) As String  ': Return info_rx
        'in bufferRx la risposta del PC cosi in info_rx è ebpiegato in valori esadecimali
        Try
            bufferRx = Nothing
            Dim info_rx As String = ""
            Dim len_risposta_utile As Integer = 0

            objSerialPort.DiscardInBuffer()
            objSerialPort.DiscardOutBuffer()

            Dim sMsgRx As String = ""

            LogMessaggioTx(bufferTx)
            IncrementaCounterTx()

            sMsgRx = ""
            Dim dReceivedTime As DateTime = DateTime.Now

            objSerialPort.Write(bufferTx, 0, bufferTx.Length)

            If max_wait_risposta_msec > 0 Then
                Dim i1 As Integer = 0
                While True
                    Application.DoEvents()
                    If objSerialPort.BytesToRead > 0 Then
                        While objSerialPort.BytesToRead > 0
                            ReDim Preserve bufferRx(i1)
                            bufferRx(i1) = objSerialPort.ReadByte
                            info_rx += Hex(bufferRx(i1)).PadLeft(2, "0")
                            If (i1 > (bufferTx.Length - 1)) Then
                                sMsgRx = sMsgRx & Hex(bufferRx(i1)).PadLeft(2, "0") & " "
                            End If
                            i1 += 1
                        End While
                        ' Exits as soon as anything past the copy has been read; bytes arriving
                        ' later stay in the port buffer until the next discard.
                        If bufferRx.Length > bufferTx.Length Then Exit While
                    End If

                    ' With nothing pending, elapsed time is checked against the moment of the
                    ' send.
                    If objSerialPort.BytesToRead = 0 Then
                        If max_wait_risposta_msec > 0 Then
                            Try
                                Dim diff As Long = DateTime.Now.Subtract(dReceivedTime).Ticks / 10000
                                If diff >= max_wait_risposta_msec Then Exit While
                            Catch ex As Exception
                                Exit While
                            End Try
                        Else
                            Exit While
                        End If
                    End If
                End While
            End If
            LogMessaggioRx(sMsgRx)
            IncrementaCounterRx()
            Return info_rx

        Catch ex As Exception
            log.Ex("SendToMonitor", ex)
        End Try

        Return ""

    End Function

#Region "comandi comuni cctalk 4.5"

    ''' <summary>
    ''' Header 01 with default framing; True for ACK or OK.
    ''' </summary>
    Public Function Tx_Reset(Optional ByVal num_max_retry As Integer = DEFAULT_MAX_RETRY, Optional ByVal rx_timeout_ms As Integer = DEFAULT_RX_TIMEOUT_MS) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msg As New tCCTalkMsg
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "01"
            msg.num_max_retry = num_max_retry
            msg.rx_timeout_ms = rx_timeout_ms

            'qui qualora ci siano errori, devo mettere i retry
            Return TxCommand(msg)

        Catch ex As Exception
            log.Err("Tx_Reset: " & ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Header FE; only an ACK counts, so an OK carrying data fails with res OK.
    ''' flag_verifica_se_in_monitor lets res become ERRORE_IN_MONITOR when the device answered with
    ''' a lone 0x35.
    ''' </summary>
    Public Function Tx_SimplePoll(Optional ByVal num_max_retry As Integer = DEFAULT_MAX_RETRY, Optional ByVal rx_timeout_ms As Integer = DEFAULT_RX_TIMEOUT_MS, Optional ByVal flagDisabilitaAttesaMinBeforeTx As Boolean = False, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal flag_verifica_se_in_monitor As Boolean = False) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msg As New tCCTalkMsg
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "FE"
            msg.num_max_retry = num_max_retry
            msg.rx_timeout_ms = rx_timeout_ms
            msg.flagDisabilitaAttesaMinimaFraTx = flagDisabilitaAttesaMinBeforeTx
            msg.flag_enable_verifica_se_in_monitor = flag_verifica_se_in_monitor
            Dim msgRx As New tCCTalkMsg
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msg, msgRx, res) = False Then
                log.Err("Tx_SimplePoll (address=0x" & HexConv(destination_address, 2, False) & ") : res=" & res.ToString)
                Return False
            Else
                If res <> RISULTATO_COMUNICAZIONE.ACK Then
                    log.Err("Tx_SimplePoll: Risposta non ACK! res=" & res.ToString)
                    Return False
                Else
                    'OKKK!
                End If
            End If
            Return True
        Catch ex As Exception
            log.Err("Tx_SimplePoll: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Header F2 with default retries and timeout; an empty payload fails, otherwise NumeroDaBuffer
    ''' turns the payload into numero.
    ''' </summary>
    Public Function Tx_RequestSerialNumber(ByRef numero As Long) As Boolean  ': Return val numero
        Try
            Dim msg As New tCCTalkMsg
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "F2"

            Dim msgRx As New tCCTalkMsg
            Dim res As RISULTATO_COMUNICAZIONE
            If TxCommand(msg, msgRx, res) = False Then Return False
            If msgRx.numByteData <= 0 Then Return False

            numero = NumeroDaBuffer(msgRx.bufferData, False, 0, -1)

            Return True     'oKkk!

        Catch ex As Exception
            log.Ex("Tx_RequestSerialNumber", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads identity fields one command at a time, F6, F5, F2 and F4, then F1, stopping at the
    ''' first failure with res from that call. With flagOnlyHeader241 only F1, which is 241, is sent
    ''' and the serial number is set to 1. Fields not read stay Nothing.
    ''' </summary>
    Public Function Tx_Leggi_Info_Dispositivo(ByRef info_lette As tInfoDispositivo, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal flagOnlyHeader241 As Boolean = False) As Boolean  ': Return informazioni salvate tramite il comando C5
        Dim ret As Boolean
        Try
            info_lette = Nothing
            res = RISULTATO_COMUNICAZIONE.ERRORE

            Dim msg As New tCCTalkMsg

            ret = True

            If flagOnlyHeader241 = True Then
                log.Msg("flagOnlyHeader241=" & flagOnlyHeader241, True)
                info_lette.sSerialNumber = 1
            End If

            If flagOnlyHeader241 = False Then

                If ret = True Then
                    Dim msgtx As New tCCTalkMsg
                    msgtx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                    msgtx.header = "F6"       'manufacturer id
                    If TxCommand(msgtx, msg, res) = False Then
                        ret = False
                    Else
                        info_lette.sManufacturerId = msg.sRxDataAscii
                    End If
                End If

                If ret = True Then
                    Dim msgtx As New tCCTalkMsg
                    msgtx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                    msgtx.header = "F5"       'equip category id
                    If TxCommand(msgtx, msg, res) = False Then
                        ret = False
                    Else
                        info_lette.sEquipCategoryId = msg.sRxDataAscii
                    End If
                End If

                If ret = True Then
                    Dim msgtx As New tCCTalkMsg
                    msgtx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                    msgtx.header = "F2"       'serial number
                    If TxCommand(msgtx, msg, res) = False Then
                        ret = False
                    Else
                        If msg.numByteData <= 0 Then
                            ret = False
                        Else
                            Dim sn As Double
                            sn = NumeroDaBuffer(msg.bufferData, False, 0, -1)
                            ' Int drops any fraction of the value from NumeroDaBuffer before it is
                            ' formatted.
                            info_lette.sSerialNumber = Int(sn).ToString
                        End If
                    End If
                End If

                If ret = True Then
                    Dim msgtx As New tCCTalkMsg
                    msgtx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                    msgtx.header = "F4"       'product code
                    If TxCommand(msgtx, msg, res) = False Then
                        ret = False
                    Else
                        info_lette.sProductCode = msg.sRxDataAscii
                    End If
                End If

            End If


            If ret = True Then
                Dim msgtx As New tCCTalkMsg
                msgtx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                msgtx.header = "F1"       'software revision
                If TxCommand(msgtx, msg, res) = False Then
                    ret = False
                Else
                    info_lette.sSoftwareRevision = msg.sRxDataAscii
                End If
            End If

            If ret = False Then
                log.Err("Tx_Leggi_Info_Dispositivo: res=" & res.ToString)
            Else
                Dim sTempvar As String
                sTempvar = "--> Info lette:" & vbCrLf
                sTempvar = sTempvar & "sEquipCategory=" & info_lette.sEquipCategoryId & vbCrLf
                sTempvar = sTempvar & "sManufacturerId=" & info_lette.sManufacturerId & vbCrLf
                sTempvar = sTempvar & "sProdCode=" & info_lette.sProductCode & vbCrLf
                sTempvar = sTempvar & "sSerialNumber=" & info_lette.sSerialNumber & vbCrLf
                sTempvar = sTempvar & "sSoftwareRevision=" & info_lette.sSoftwareRevision
                log.Dbg(sTempvar)
            End If

            Return ret

        Catch ex As Exception
            log.Ex("Tx_Leggi_Info_Dispositivo", ex)
        End Try
        Return False
    End Function
#End Region

#Region "comandi cctalk 4.6 aggiuntivi"


    ''' <summary>
    ''' Broadcasts FD and takes the first address returned. The FD path in SendHeaderCKSChiaro stops
    ''' at the first byte past the copy, and exactly one payload byte is required.
    ''' </summary>
    Public Function Tx_AddressPoll(ByRef address_letto As Byte, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1000) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FD"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry
            msgTx.flag_broadcast = True
            msgTx.flag_en_broadcast_multi_risposte = False      'qui significa che voglio IL primo che mi risponde!

            log.Msg("Tx_AddressPoll...", True)

            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_AddressPoll: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <> 1 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("msgRx.numByteData=" & msgRx.numByteData)
                    log.Err("Tx_AddressPoll: res=" & res.ToString)
                    Return False
                End If
            End If

            'tutto OK!
            address_letto = msgRx.bufferData(0)
            log.Msg("Tx_AddressPoll: address=" & address_letto, True)


            Return True
        Catch ex As Exception
            log.Err("Tx_AddressPoll: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Broadcasts FD and collects until timeout; every byte past the copy is taken as one address,
    ''' so the list holds whatever bytes arrived, in arrival order.
    ''' </summary>
    Public Function Tx_AddressPoll_Con_Risposte_Multiple(ByRef address_letto() As Byte, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1000) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FD"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry
            msgTx.flag_broadcast = True
            msgTx.flag_en_broadcast_multi_risposte = True

            log.Msg("Tx_AddressPoll_Con_Risposte_Multiple...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_AddressPoll_Con_Risposte_Multiple: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <= 0 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("msgRx.numByteData=" & msgRx.numByteData)
                    log.Err("Tx_AddressPoll_Con_Risposte_Multiple: res=" & res.ToString)
                    Return False
                End If
            End If

            Dim sLista As String = ""
            ' Array sized to the payload, one address per byte.
            ReDim address_letto(0 To msgRx.numByteData - 1)
            For iLoop As Integer = 0 To msgRx.numByteData - 1
                address_letto(iLoop) = msgRx.bufferData(iLoop)
                sLista = sLista + address_letto(iLoop).ToString + ";"
            Next

            log.Msg("Tx_AddressPoll_Con_Risposte_Multiple: lista address= " & sLista, True)

            Return True
        Catch ex As Exception
            log.Err("Tx_AddressPoll_Con_Risposte_Multiple: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Switches the line off and on through RTS, with 1 s off, then polls for up to 500 ms with one
    ''' attempt per poll, a 30 ms timeout and no minimum gap; the first ACK returns True. res starts
    ''' as ERRORE_NESSUNA_RISPOSTA and ends with the last poll's code.
    ''' </summary>
    Public Function AttivaComunicazioneCCTsuiParalleli(ByRef res As RISULTATO_COMUNICAZIONE) As Boolean
        Try
            res = RISULTATO_COMUNICAZIONE.ERRORE_NESSUNA_RISPOSTA
            SetRtsEnable(False)
            Aspetta(1000)
            SetRtsEnable(True)

            Dim cronoTmp As New CMyCrono
            cronoTmp.Timeout(500)
            ' Polls back to back; each has its own 30 ms timeout, so several fit inside the 500
            ' ms.
            While cronoTmp.TimeoutExpired = False
                If Tx_SimplePoll(1, 30, True, res) Then
                    log.Msg("AttivaComunicazioneCCTsuiParalleli: LeggiTempoMillisec:" & cronoTmp.LeggiTempoMillisec(), True)
                    Return True
                End If
            End While

            log.Err("AttivaComunicazioneCCTsuiParalleli: res=" & res.ToString)
            Return False
        Catch ex As Exception
            log.Ex("AttivaComunicazioneCCTsuiParalleli", ex)
        End Try

        res = RISULTATO_COMUNICAZIONE.ERRORE
        Return False
    End Function


    ''' <summary>
    ''' Factory read under FF with subheader 02, a four-digit address and a count byte. Example:
    ''' address "10" and 8 bytes send data 02 0010 08. The reply must carry exactly num_byte bytes,
    ''' copied into dati_letti, which is grown with ReDim Preserve.
    ''' </summary>
    Public Function Tx_CCTalk_Leggi_Parametri(ByVal indirizzo As String, ByVal num_byte As Long, ByRef dati_letti As Byte()) As Boolean
        Dim res As RISULTATO_COMUNICAZIONE
        Try
            Dim msgRx As New tCCTalkMsg
            Dim msg As New tCCTalkMsg


            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "FF"
            msg.sData = ("02").PadLeft(2, "0") & indirizzo.PadLeft(4, "0") & Hex(num_byte).PadLeft(2, "0")

            If TxCommand(msg, msgRx, res) = True Then
                ' A short or long reply fails before dati_letti is touched.
                If msgRx.numByteData <> num_byte Then
                    log.Err("Tx_CCTalk_Leggi_Parametri: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If

                'tutto OK!
                For i As Integer = 0 To UBound(msgRx.bufferData)
                    ReDim Preserve dati_letti(i)
                    dati_letti(i) = msgRx.bufferData(i)
                Next
                Return True
            End If

        Catch ex As Exception
            log.Err("Tx_CCTalk_Leggi_Parametri: " & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Factory write through subheader 03: a four-digit address followed by num_byte data bytes,
    ''' sent with a 1 s timeout. With flag_conferma_flash, a second 03 with no data follows, the
    ''' same request that Tx_CCTalk_Conferma_In_Flash sends.
    ''' </summary>
    Public Function Tx_CCTalk_Scrivi_Parametri(ByVal indirizzo As String, ByVal num_byte As Long, ByVal dati_da_scrivere As Byte(), Optional ByVal flag_conferma_flash As Boolean = False) As Boolean
        Try
            Dim pos As Long
            Dim SData As String
            SData = (indirizzo).PadLeft(4, "0")
            ' num_byte sets how many bytes of dati_da_scrivere are written, so the array must hold
            ' at least that many.
            For pos = 0 To num_byte - 1
                SData = SData & Hex(dati_da_scrivere(pos)).PadLeft(2, "0")
            Next
            Dim header As String = "03"
            Dim RxData As String = ""
            If SendComandoFactory(header, SData, RxData, 1000) Then
                If flag_conferma_flash = True Then
                    header = "03"
                    SData = ""
                    RxData = ""
                    If SendComandoFactory(header, SData, RxData, DEFAULT_RX_TIMEOUT_MS) Then Return True
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Scrivi_Parametri: " & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Subheader 03 with no data, default timeout; True when SendComandoFactory gets ACK or OK.
    ''' </summary>
    Public Function Tx_CCTalk_Conferma_In_Flash() As Boolean
        Try
            Dim header As String = "03"
            Dim SData As String = ""
            Dim RxData As String = ""
            If SendComandoFactory(header, SData, RxData, DEFAULT_RX_TIMEOUT_MS) Then Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_Conferma_In_Flash: " & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Header E4 with 01 for normal operation or 00 for inhibit; ACK or OK both count as success.
    ''' </summary>
    Public Function Tx_CCTalk_Master_Inhibit_Status(ByVal flag_normal_operation_else_inhibit As Boolean) As Boolean
        Dim res As RISULTATO_COMUNICAZIONE
        Try
            Dim msgRx As New tCCTalkMsg
            Dim msg As New tCCTalkMsg
            ' Resets every field before filling.
            msg = Nothing
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "E4"
            msg.sData = IIf(flag_normal_operation_else_inhibit, "01", "00")

            If TxCommand(msg, msgRx, res) = False Then
                log.Err("Tx_CCTalk_Master_Inhibit_Status: res=" & res.ToString)
            Else
                Return True
            End If

        Catch ex As Exception
            log.Err("Tx_CCTalk_Master_Inhibit_Status: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Header C5 with a 1 s timeout. At least two payload bytes are required, and the first two
    ''' become four hex characters in the order received.
    ''' </summary>
    Public Function Tx_CCTalk_Calculate_Crc_Applicazione(ByRef sCrc As String, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE) As Boolean
        Try
            sCrc = ""
            Dim msgRx As New tCCTalkMsg
            Dim msg As New tCCTalkMsg
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "C5"
            msg.rx_timeout_ms = 1000
            If TxCommand(msg, msgRx, res) = True Then
                If msgRx.numByteData >= 2 Then
                    sCrc = Hex(msgRx.bufferData(0)).PadLeft(2, "0") & Hex(msgRx.bufferData(1)).PadLeft(2, "0")
                    log.Msg("Tx_CCTalk_Calculate_Crc_Applicazione: sCrc=" & sCrc.ToString, True)
                    Return True
                Else
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                End If
            End If

            log.Err("Tx_CCTalk_Calculate_Crc_Applicazione: res=" & res.ToString)
        Catch ex As Exception
            log.Err("Tx_CCTalk_Calculate_Crc_Applicazione: " & ex.ToString)
            res = RISULTATO_COMUNICAZIONE.ERRORE
        End Try
        Return False
    End Function
#End Region

#Region "comandi cctalk 4.7"
    ''' <summary>
    ''' Header FC, which SendHeaderCKSChiaro treats like a broadcast and keeps every byte past the
    ''' copy; exactly one byte is required.
    ''' </summary>
    Public Function Tx_CCTalk_252_AddressClash(Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1500) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FC"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry

            log.Msg("Tx_CCTalk_252_AddressClash...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_CCTalk_252_AddressClash: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <> 1 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_252_AddressClash: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If
            End If

            log.Msg("Tx_CCTalk_252_AddressClash: address=" & msgRx.bufferData(0), True)

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_252_AddressClash: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Header 04; the reply must carry exactly three bytes, logged as hex.
    ''' </summary>
    Public Function Tx_CCTalk_4_Request_Comms_Revision(Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1500) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "04"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry

            log.Msg("Tx_CCTalk_4_Request_Comms_Revision...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_CCTalk_4_Request_Comms_Revision: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <> 3 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_4_Request_Comms_Revision: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If
            End If

            log.Msg("Tx_CCTalk_4_Request_Comms_Revision: msgRx.sData=" & msgRx.sData, True)

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_4_Request_Comms_Revision: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Header 03; only an ACK passes, and any other successful code is turned into
    ''' ERRORE_RISPOSTA_NON_VALIDA.
    ''' </summary>
    Public Function Tx_CCTalk_3_Clear_Comms_Status_Variables(Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1500) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "03"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry

            log.Msg("Tx_CCTalk_3_Clear_Comms_Status_Variables...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_CCTalk_3_Clear_Comms_Status_Variables: res=" & res.ToString)
                Return False
            Else
                If res <> RISULTATO_COMUNICAZIONE.ACK Then
                    log.Err("Tx_CCTalk_3_Clear_Comms_Status_Variables: res=" & res.ToString)
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    Return False
                End If
            End If

            log.Msg("Tx_CCTalk_3_Clear_Comms_Status_Variables: res=" & res.ToString, True)

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_3_Clear_Comms_Status_Variables: " & ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Header 02; exactly three bytes are required and logged as hex.
    ''' </summary>
    Public Function Tx_CCTalk_2_Request_Comms_Status_Variables(Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1500) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "02"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry

            log.Msg("Tx_CCTalk_2_Request_Comms_Status_Variables...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_CCTalk_2_Request_Comms_Status_Variables: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <> 3 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_2_Request_Comms_Status_Variables: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If
            End If

            log.Msg("Tx_CCTalk_2_Request_Comms_Status_Variables: msgRx.sData=" & msgRx.sData, True)

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_2_Request_Comms_Status_Variables: " & ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Header C0; any non-empty payload is accepted and logged as text.
    ''' </summary>
    Public Function Tx_CCTalk_192_Request_Build_Code(Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal num_max_retry As Integer = 3, Optional ByVal rx_timeout_ms As Integer = 1500) As Boolean  ': Return informazioni salvate tramite il comando C5
        Try
            Dim msgTx As New tCCTalkMsg
            Dim msgRx As New tCCTalkMsg


            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "C0"
            msgTx.rx_timeout_ms = rx_timeout_ms
            msgTx.num_max_retry = num_max_retry

            log.Msg("Tx_CCTalk_192_Request_Build_Code...", True)
            'qui qualora ci siano errori, devo mettere i retry
            If TxCommand(msgTx, msgRx, res) = False Then
                log.Err("Tx_CCTalk_192_Request_Build_Code: res=" & res.ToString)
                Return False
            Else
                If msgRx.numByteData <= 0 Then
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    log.Err("Tx_CCTalk_192_Request_Build_Code: msgRx.numByteData=" & msgRx.numByteData)
                    Return False
                End If
            End If

            log.Msg("Tx_CCTalk_192_Request_Build_Code: msgRx.sRxDataAscii=" & msgRx.sRxDataAscii, True)

            Return True
        Catch ex As Exception
            log.Err("Tx_CCTalk_192_Request_Build_Code: " & ex.ToString)
        End Try
        Return False

    End Function

#End Region


    ''' <summary>
    ''' Enables factory commands. Unless the full procedure is requested, the fixed password, or the
    ''' built-in default when unset, is tried first. Only a NACK falls through to the key-based
    ''' procedure; any other failure returns False. In PIN mode a PIN is then sent through header
    ''' DA, and its failure is only logged.
    ''' </summary>
    Public Function Abilitazione_Comandi_Fabbrica(Optional ByVal flag_pin_mode As Boolean = False, Optional ByRef res As RISULTATO_COMUNICAZIONE = RISULTATO_COMUNICAZIONE.ERRORE, Optional ByVal flag_procedura_completa_scambio_chiavi As Boolean = False) As Boolean ': Return Informazioni
        Try
            res = RISULTATO_COMUNICAZIONE.ERRORE

            If flag_procedura_completa_scambio_chiavi = False Then
                If IsEmpty(sPasswordComandiFabbricaFissa) Then
                    sPasswordComandiFabbricaFissa = ABILITA_FACTORY_COMAND_PASSWORD
                End If
                If Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata_(sPasswordComandiFabbricaFissa, res) = False Then
                    If res = RISULTATO_COMUNICAZIONE.ERRORE_NACK Then
                        flag_procedura_completa_scambio_chiavi = True
                    Else
                        log.Err("Abilitazione_Comandi_Fabbrica: objCCTalk.Tx_CCTalk_Abilita_Comandi_Fabbrica: res=" & res.ToString)
                        Return False
                    End If
                End If
            End If

            If flag_procedura_completa_scambio_chiavi = True Then
                If Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi_(res) = False Then
                    log.Err("Abilitazione_Comandi_Fabbrica: Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi: res=" & res.ToString)
                    Return False
                End If
            End If


            If flag_pin_mode = True Then
                If Tx_CCTalk_Enter_Pin_Number("00000000", res) = False Then
                    log.Msg("Attenzione! Abilitazione_Comandi_Fabbrica: Tx_CCTalk_Enter_Pin_Number: res=" & res.ToString, True)
                End If
            End If

            Return True

        Catch ex As Exception
            log.Err("Abilitazione_Comandi_Fabbrica: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends FF, subheader 01 and the password. A successful TxCommand that is not an ACK becomes
    ''' ERRORE_RISPOSTA_NON_VALIDA. When TxCommand fails, res keeps its code, so a NACK reaches
    ''' Abilitazione_Comandi_Fabbrica and leads to the key-based procedure.
    ''' </summary>
    Private Function Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata_(ByVal pwd_da_tx As String, ByRef res As RISULTATO_COMUNICAZIONE) As Boolean  '
        Try
            res = RISULTATO_COMUNICAZIONE.ERRORE
            If IsEmpty(pwd_da_tx) Then pwd_da_tx = ABILITA_FACTORY_COMAND_PASSWORD

            Dim msgRx As New tCCTalkMsg
            Dim msgTx As New tCCTalkMsg

            msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msgTx.header = "FF"
            msgTx.subheader = "01"
            msgTx.sData = pwd_da_tx         'ovviamente qui deve essere passata la password già calcolata

            If TxCommand(msgTx, msgRx, res) Then
                If res <> RISULTATO_COMUNICAZIONE.ACK Then
                    log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata: res <> RISULTATO_COMUNICAZIONE.ACK! res=" & res.ToString)
                    Try
                        log.Dbg("msgRx.sData=" & msgRx.sData)
                    Catch ex As Exception

                    End Try
                    res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                    Return False
                Else
                    'tutto OK!

                End If
                Return True
            Else
                Try
                    log.Dbg("msgRx.sData=" & msgRx.sData)
                Catch ex As Exception

                End Try
                log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata: " & res.ToString())
            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata: " & ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Header DA with the PIN as data and two attempts; only an ACK counts.
    ''' </summary>
    Public Function Tx_CCTalk_Enter_Pin_Number(ByVal pin_number_hex As String, ByRef res As RISULTATO_COMUNICAZIONE) As Boolean  ': Return si è abilitato oppure no?
        Dim msg As tCCTalkMsg
        Dim msgRx As tCCTalkMsg
        Try
            res = RISULTATO_COMUNICAZIONE.ERRORE
            msg = New tCCTalkMsg
            msgRx = New tCCTalkMsg
            msg.tipoMsg = TIPO_CCT_MSG.CHECKSUM
            msg.header = "DA"
            msg.sData = pin_number_hex
            msg.num_max_retry = 2

            ' And evaluates both sides, so TxCommand always runs before res is compared with ACK.
            If TxCommand(msg, msgRx, res) And res = RISULTATO_COMUNICAZIONE.ACK Then
                Return True

            End If
        Catch ex As Exception
            log.Err("Tx_CCTalk_Enter_Pin_Number: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Key-based unlock: requests a challenge with FF 00, retrying only on NACK up to five times
    ''' 200 ms apart. It derives a six-byte password from the challenge and
    ''' sPasswordComandiFabbricaConScambioChiavi, then sends it through the fixed-password routine
    ''' with the same NACK-only retry at 250 ms.
    ''' </summary>
    Private Function Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi_(ByRef res As RISULTATO_COMUNICAZIONE) As Boolean  ': Return Informazioni
        Try
            res = RISULTATO_COMUNICAZIONE.ERRORE
            Dim msgRx As New tCCTalkMsg
            Dim msgTx As New tCCTalkMsg

            Dim retrycount As Integer = 0


            While True
                msgTx.tipoMsg = TIPO_CCT_MSG.CHECKSUM
                msgTx.header = "FF"
                msgTx.sData = "00"

                If TxCommand(msgTx, msgRx, res) = False Then
                    log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi: res=" & res.ToString)
                    If res = RISULTATO_COMUNICAZIONE.ERRORE_NACK Then
                        retrycount += 1
                        Aspetta(200)
                        If retrycount >= 5 Then
                            log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi=false: fine retry!")
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Exit While
                End If
            End While

            ' Six challenge bytes are required because indexes 0 to 5 are read below.
            If msgRx.numByteData < 6 Then
                res = RISULTATO_COMUNICAZIONE.ERRORE_RISPOSTA_NON_VALIDA
                log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi: msgRx.numByteData=" & msgRx.numByteData)
                Return False
            End If

            Dim CKDistrib As String = Chr(&H83) + Chr(&H5C) + Chr(&H2E) + Chr(&HB1) + Chr(&HF5) + Chr(&HDF)
            Dim all_key(5) As Integer
            Dim dato1 As Integer
            Dim dato2 As Integer
            Dim key As Integer

            ' Each key byte pairs a challenge byte with the secret byte of the same index, in a
            ' fixed shuffled order: key 0 from index 3, 1 from 4, 2 from 0, 3 from 5, 4 from 2, 5
            ' from 1, each through its own calcolaCKEY function.
            dato1 = CInt(msgRx.bufferData(3))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(3)
            all_key(0) = calcolaCKEYzero(dato1, dato2)

            dato1 = CInt(msgRx.bufferData(4))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(4)
            all_key(1) = calcolaCKEYuno(dato1, dato2)

            dato1 = CInt(msgRx.bufferData(0))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(0)
            all_key(2) = calcolaCKEYdue(dato1, dato2)

            dato1 = CInt(msgRx.bufferData(5))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(5)
            all_key(3) = calcolaCKEYtre(dato1, dato2)

            dato1 = CInt(msgRx.bufferData(2))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(2)
            all_key(4) = calcolaCKEYquattro(dato1, dato2)

            dato1 = CInt(msgRx.bufferData(1))
            dato2 = sPasswordComandiFabbricaConScambioChiavi(1)
            all_key(5) = calcolaCKEYcinque(dato1, dato2)

            Dim all_key_esa As String
            Dim xx As Integer

            all_key_esa = ""
            ' Key bytes become 12 hex characters in key order.
            For xx = 0 To 5
                all_key_esa = all_key_esa & HexConv(all_key(xx), 2, False)
            Next xx

            retrycount = 0
            Do
                If Tx_CCTalk_Abilita_Comandi_Fabbrica_Pwd_Gia_Calcolata_(all_key_esa, res) = False Then
                    log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi: invio pwd=false! res=" & res.ToString & IIf(retrycount > 0, "; retry=" & retrycount, ""))
                    If res = RISULTATO_COMUNICAZIONE.ERRORE_NACK Then
                        retrycount += 1
                        Aspetta(250)
                        If retrycount >= 5 Then
                            log.Err("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi: fine retry!")
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Exit Do
                End If
            Loop

            Return True
        Catch ex As Exception
            log.Ex("Tx_CCTalk_Abilita_Comandi_Fabbrica_Con_Scambio_Chiavi", ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Result of SwapNibble on dato1, converted to Integer through a String, then XOR dato2.
    ''' </summary>
    Private Function calcolaCKEYzero(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim risultato As Integer
        Dim all_key As String

        all_key = SwapNibble(dato1)
        risultato = all_key
        risultato = risultato Xor dato2

        calcolaCKEYzero = risultato
    End Function
    ''' <summary>
    ''' SwapNibble of dato1, XOR dato2, then SwapNibble again; each SwapNibble result passes through
    ''' a String.
    ''' </summary>
    Private Function calcolaCKEYuno(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim risultato As Integer
        Dim all_key As String

        all_key = SwapNibble(dato1)
        risultato = all_key
        risultato = risultato Xor dato2
        all_key = SwapNibble(risultato)
        risultato = all_key
        calcolaCKEYuno = risultato
    End Function
    ''' <summary>
    ''' Builds the 8-bit binary text of dato1, most significant bit first, flips every bit and
    ''' converts back, then XORs with dato2 and applies SwapNibble. For values 0 to 255 the flip
    ''' equals 255 - dato1. Example: 0x0F gives "00001111", flipped "11110000", which is 240.
    ''' </summary>
    Private Function calcolaCKEYdue(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim risultato1 As Integer

        Dim barray1 As String
        Dim xx As Integer
        barray1 = ""
        For xx = 7 To 0 Step -1
            If (2 ^ xx) <= dato1 Then
                barray1 = barray1 & "1"
                dato1 = CInt(dato1 - (2 ^ xx))
            Else
                barray1 = barray1 & "0"
            End If
        Next xx

        Dim str2 As String
        str2 = ""
        For xx = 1 To 8
            If Mid(barray1, xx, 1) = "1" Then str2 = str2 & "0" Else str2 = str2 & "1"
        Next xx

        Dim decimalvalue As Integer
        Dim conta As Integer = 0
        For xx = 8 To 1 Step -1
            If Mid(str2, xx, 1) = "1" Then decimalvalue += 2 ^ conta
            conta += 1
        Next xx

        risultato1 = (decimalvalue Xor dato2)

        Dim all_key As String
        all_key = SwapNibble(risultato1)
        risultato1 = all_key
        calcolaCKEYdue = risultato1
    End Function
    ''' <summary>
    ''' dato1 XOR dato2, then SwapNibble.
    ''' </summary>
    Private Function calcolaCKEYtre(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim risultato1 As Integer
        Dim xx As Integer
        Dim all_key As String
        Dim one_step As String
        risultato1 = dato1 Xor dato2
        all_key = SwapNibble(risultato1)
        risultato1 = all_key
        calcolaCKEYtre = risultato1
    End Function
    ''' <summary>
    ''' SwapNibble of dato1, XOR dato2, then the same 8-bit flip as calcolaCKEYdue, so for results
    ''' in 0-255 the output is 255 minus that value.
    ''' </summary>
    Private Function calcolaCKEYquattro(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim barray1 As String
        Dim xx As Integer

        Dim all_key As String
        Dim one_step As String

        all_key = SwapNibble(dato1)
        dato1 = all_key
        dato1 = dato1 Xor dato2
        barray1 = ""
        For xx = 7 To 0 Step -1
            If (2 ^ xx) <= dato1 Then
                barray1 = barray1 & "1"
                dato1 = CInt(dato1 - (2 ^ xx))
            Else
                barray1 = barray1 & "0"
            End If
        Next xx

        one_step = ""
        For xx = 1 To 8
            If Mid(barray1, xx, 1) = "1" Then
                one_step = one_step & "0"
            Else
                one_step = one_step & "1"
            End If
        Next xx

        Dim decimalvalue As Integer
        Dim conta As Integer

        conta = 0
        For xx = 8 To 1 Step -1
            If Mid(one_step, xx, 1) = "1" Then decimalvalue += (2 ^ conta)
            conta += 1
        Next xx
        calcolaCKEYquattro = decimalvalue

    End Function
    ''' <summary>
    ''' dato1 XOR dato2, then the 8-bit flip. Example: 0x12 XOR 0x34 = 0x26, flipped to 0xD9, which
    ''' is 217.
    ''' </summary>
    Private Function calcolaCKEYcinque(ByVal dato1 As Integer, ByVal dato2 As Integer) As Integer  ': Return
        Dim barray1 As String
        Dim xx As Integer
        Dim risultato1 As Integer
        Dim one_step As String

        risultato1 = dato1 Xor dato2

        barray1 = ""
        For xx = 7 To 0 Step -1
            If (2 ^ xx) <= risultato1 Then
                barray1 = barray1 & "1"
                risultato1 = CInt(risultato1 - (2 ^ xx))
            Else
                barray1 = barray1 & "0"
            End If
        Next xx

        one_step = ""
        For xx = 1 To 8
            If Mid(barray1, xx, 1) = "1" Then
                one_step = one_step & "0"
            Else
                one_step = one_step & "1"
            End If
        Next xx

        Dim decimalvalue As Integer
        Dim conta As Integer
        conta = 0
        For xx = 8 To 1 Step -1
            If Mid(one_step, xx, 1) = "1" Then decimalvalue += (2 ^ conta)
            conta += 1
        Next xx

        calcolaCKEYcinque = decimalvalue

    End Function

    ''' <summary>
    ''' Sets RTS to come and waits iTimeWait ms only when the level actually changed; False when the
    ''' port is closed.
    ''' </summary>
    Public Function SetRtsEnable(ByVal come As Boolean, Optional ByVal iTimeWait As Integer = 0) As Boolean
        Try
            If objSerialPort.IsOpen = False Then
                log.Err("SetRtsEnable: objSerialPort closed!")
                Return False
            End If

            Dim valCorrente As Boolean
            valCorrente = objSerialPort.RtsEnable
            If come = True Then
                objSerialPort.RtsEnable = True
            Else
                objSerialPort.RtsEnable = False
            End If

            If iTimeWait > 0 And come <> valCorrente Then Aspetta(iTimeWait)

            Return True
        Catch ex As Exception
            log.Err("SetRtsEnable: " & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' False when the port is closed or the check throws.
    ''' </summary>
    Public Function ComIsOpen() As Boolean  ': Return objSerialPort.IsOpen
        Try
            If objSerialPort.IsOpen Then Return True
        Catch ex As Exception
            log.Err("ComIsOpen: " & ex.ToString)

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Opens the port as COMn with 8 data bits, no parity, one stop bit, a 50 ms write timeout and
    ''' a 500 ms read timeout. A port_number of 0 or less takes the number EstraiNumeri extracts
    ''' from the current PortName, and a baud rate of 0 or less uses 9600. With flagChiudiERiapri
    ''' the port is closed and reopened; otherwise an already open port is kept as it is and True
    ''' returned.
    ''' </summary>
    Public Function ComOpen(Optional ByVal port_number As Integer = 0, Optional ByVal baud_rate As Integer = BAUDRATE_DEFAULT, Optional ByVal flagChiudiERiapri As Boolean = True, Optional ByVal flagRtsEnable As Boolean = False) As Boolean
        Try
            If port_number <= 0 Then
                'estraggo il num dalla porta prendendo solo i numeri
                Dim sTempVar As String
                sTempVar = EstraiNumeri(objSerialPort.PortName)
                port_number = CInt(sTempVar)
            End If
            If port_number <= 0 Then
                log.Err("ComOpen: port_number=" & port_number)
                Return False
            End If
            If baud_rate <= 0 Then baud_rate = BAUDRATE_DEFAULT


            If flagChiudiERiapri = True Then
                Try
                    'chiudiimo le eventuali vecchie comunicazioni aperte con questa porta seriale
                    objSerialPort.Close()
                Catch ex As Exception    'ko
                    log.Err("ComOpen: " & ex.ToString)
                End Try
            Else
                If objSerialPort.IsOpen Then
                    log.Msg("ComOpen: porta già aperta!", True)
                    Return True
                End If
            End If

            'imposto configurazione della COM
            With objSerialPort
                .PortName = "COM" & port_number.ToString
                .BaudRate = baud_rate
                .RtsEnable = flagRtsEnable
                .WriteTimeout = 50
                .ReadTimeout = DEFAULT_RX_TIMEOUT_MS
                .Parity = Parity.None
                .DataBits = 8
                .StopBits = StopBits.One
            End With

            'apro la comunicazione
            objSerialPort.Open()

            ' Drops anything received before the open so the first reply starts clean.
            objSerialPort.DiscardInBuffer()

            Return True
        Catch ex As Exception
            log.Err("ComOpen: " & ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True only if the port reports closed afterwards.
    ''' </summary>
    Public Function ComClose() As Boolean

        Try
            objSerialPort.Close()

        Catch ex As Exception
            log.Err("ComClose: " & ex.ToString)
        End Try

        Try
            log.Msg("ComClose: objSerialPort.IsOpen=" & objSerialPort.IsOpen, True)
            Return (objSerialPort.IsOpen = False)
        Catch ex As Exception
            log.Err("ComClose: " & ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Changes the baud rate without reopening; values of 0 or less are refused.
    ''' </summary>
    Public Function ComSetBaudRate(ByVal baud_rate As Long) As Boolean  ': Return informazioni
        Try
            If baud_rate <= 0 Then log.Err("ComSetBaudRate: baud_rate=" & baud_rate) : Return False

            objSerialPort.BaudRate = baud_rate
            Return True
        Catch ex As Exception
            log.Err("ComSetBaudRate: " & ex.ToString)
        End Try
        Return False
    End Function
    Public Function GetMyBaudrate() As Long   ': Return
        'torna la variabile comm e per poi poter effettuare una
        'riconfigurazione oppure un open a fronte di una chiusuradella stessa
        Try
            Return objSerialPort.BaudRate
        Catch ex As Exception
            log.Err("GetMyBaudrate: " & ex.ToString)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Number from EstraiNumeri on PortName, or 0 on error.
    ''' </summary>
    Public Function GetMyComPortNumber() As Integer ': Return Integer
        Try
            'questo perchè il nome della porta è composto da Com+numero della porta.
            'quindi eliminando i testi riesco a ricavare il numero della porta
            Dim sTempVar As String
            sTempVar = EstraiNumeri(objSerialPort.PortName)
            Return CInt(sTempVar)
        Catch ex As Exception
            log.Err("GetMyComPortNumber: " & ex.ToString)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Tries for up to 5 s. Each pass lists the serial ports through ElencoPorteSeriali and calls
    ''' ComOpen only when "COM" plus the number is present, waiting 250 ms after a failed open. A
    ''' port or baud rate of 0 or less reuses the current setting, and after success it waits
    ''' attesa_dopo_apertura_ms when positive.
    ''' </summary>
    Public Function ComOpenConRetry(Optional ByVal port_number As Integer = 0, Optional ByVal baud_rate As Integer = 0, Optional ByVal flagChiudiERiapri As Boolean = True, Optional ByVal flagRtsEnable As Boolean = False, Optional ByVal attesa_dopo_apertura_ms As Integer = 0) As Boolean  ': Return informazioni
        Try
            If port_number <= 0 Then port_number = GetMyComPortNumber()
            If baud_rate <= 0 Then baud_rate = GetMyBaudrate()

            Dim fStato_di_accettazione_comandi_USB As Boolean

            Dim ret As Boolean = False
            Dim cronoTmp As New CMyCrono

            cronoTmp.Timeout(5000)
            ' Exits as soon as an open succeeds or the 5 s run out.
            While (cronoTmp.TimeoutExpired = False And ret = False)
                Dim arrPorts() As String = ElencoPorteSeriali()
                Dim Port As String
                For Each Port In arrPorts
                    If Port = "COM" & port_number Then
                        If ComOpen(port_number, baud_rate, flagChiudiERiapri, flagRtsEnable) = True Then
                            ret = True
                        Else
                            log.Err("ComOpenConRetry: ComOpen=false")
                            Aspetta(250)
                        End If
                        Exit For
                    End If
                Next
                Application.DoEvents()
            End While

            If ret Then
                If attesa_dopo_apertura_ms > 0 Then
                    Aspetta(attesa_dopo_apertura_ms)
                End If
                log.Msg("ComOpenConRetry: Ok!", True)
            Else
                log.Err("ComOpenConRetry=false")
            End If

            Return ret

        Catch ex As Exception
            log.Ex("ComOpenConRetry", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses the given port or creates one; because objSeriale is ByRef, the caller's variable
    ''' receives the new port. The port is closed and the address set to 0, so ComOpen and
    ''' destination_address must be set before any command.
    ''' </summary>
    Public Sub New(Optional ByRef objSeriale As SerialPort = Nothing)
        Try
            If IsNothing(objSeriale) Then objSeriale = New SerialPort

            Me.objSerialPort = objSeriale

            Me.objSerialPort.Close()

            Me.destination_address = 0
        Catch ex As Exception
            log.Ex("CMyCCTalk.New()", ex)
        End Try
    End Sub

End Class
