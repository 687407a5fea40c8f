''' <summary>
''' Kind of display driven by the outputs (cbxDisplay index).
''' </summary>
Public Enum TipoDisplay As Byte
    ''' <summary>
    ''' On ARM devices this value is stored as the raw byte at address 2889 and read straight back
    ''' into Display, so each member's number must match the byte the device uses.
    ''' </summary>
    DOPPIO_TITOLO = 0
    CONTEGGIO = 1
    DIS = 2
    DISPLAY_STILE_COIN_MANAGER = 3
End Enum

''' <summary>
''' Keeps an address-keyed image of a coin device's parameter memory. Reads fill it over _cctalk in
''' packets of at most 16 bytes, and properties are decoded from it. ScriviVariabili encodes the
''' properties back into a dictionary of changed bytes. FreeScale and ARM devices use different
''' addresses and byte orders, chosen by _device.ARM.
''' </summary>
Public Class AreaParam

   '*****************************
   Private Const CAPACITA As Integer = 1024
   Private Const MAX_LETT As Integer = 16  'max. number of bytes to be read/written at one time
   Private Const N_CANALI As Integer = 16
   ''' <summary>
   ''' Number of offset entries. OffSets is sized to this, and LeggiCalibrazione fills indices 0 to
   ''' 12.
   ''' </summary>
   Private Const N_PARAM As Integer = 13
   Private Const N_USCITE As Integer = 8
   ''' <summary>
   ''' Bytes per coin channel on FreeScale. ScriviFile also uses it as the row width for both device
   ''' kinds.
   ''' </summary>
   Private Const L_CANALE As Integer = 32
   ''' <summary>
   ''' Bytes per coin channel on ARM. LeggiVariabili finds an ARM channel at Indice * 64 +
   ''' &amp;H500; for example, index 2 gives 128 + 1280 = 1408.
   ''' </summary>
   Private Const L_CANALE_ARM As Integer = 64
   ''' <summary>
   ''' Ten levels. Thresholds take 4 bytes each from 2932 to 2971, and credit counts take 2 bytes
   ''' each from 2972 to 2991.
   ''' </summary>
   Public Const BONUS_NUM_LIVELLI As Integer = 10
    '*****************************
   Private _device As SolvoTor.Gettoniera
   Private _cctalk As CCTalk_Old
   ''' <summary>
   ''' Filled with the same bytes as _buffer by Inizializza and every read method.
   ''' </summary>
   Private _parametri As New Dictionary(Of Integer, Byte)(CAPACITA)
   ''' <summary>
   ''' Working image of device memory, keyed by address. Reads and LeggiFile fill it, LeggiVariabili
   ''' decodes from it, and ScriviParametri sends from it. Reading a key that was never added throws
   ''' KeyNotFoundException.
   ''' </summary>
   Public _buffer As New Dictionary(Of Integer, Byte)(CAPACITA)

   ''' <summary>
   ''' Creates 16 Moneta and 8 PulseIO objects bound to the device. Reset_stat_chi and Nome_Locale
   ''' stay Nothing until an ARM decode sizes them.
   ''' </summary>
   Public Sub New(ByVal cctalk As CCTalk_Old, device As Gettoniera)
      Me._cctalk = cctalk
      Me._device = device
      ReDim Me.Monete(15)
      For i As Integer = 0 To 15
         Monete(i) = New Moneta(i, device)
      Next
      ReDim InOutPulse(7)
      For i As Integer = 0 To 7
         InOutPulse(i) = New PulseIO(i, device)
      Next
      ' Eight masks, matching the 8-byte output-mask block at 786–793 (FreeScale) or 2316–2323
      ' (ARM).
      ReDim OutMasks(7)
      ReDim OffSets(N_PARAM - 1)
      ReDim BonusImportoSoglia(BONUS_NUM_LIVELLI - 1)
      ReDim BonusNumeroCrediti(BONUS_NUM_LIVELLI - 1)
   End Sub
   '***************************************************   
   Public Property Monete As SolvoTor.Moneta()
   Public Property OutMasks() As Byte()
   Public Property Area As Integer
   Public Property Algoritmo As Integer
   Public Property Accumulatore As Integer
   Public Property InOutPulse As SolvoTor.PulseIO()
   Public Property AttivaOutsWarn As Boolean
   Public Property AttivaEventiErr As Boolean
   Public Property SelPulse As Boolean
   Public Property Display As TipoDisplay
   Public Property DisplayData As Byte
   Public Property DisplayDecimali As Byte
   Public Property DisplayMoltipl As Integer
   Public Property AbilitaForo As Boolean
   Public Property PulseTimeFix As Boolean
   Public Property AbilitaOffsets As Boolean
   Public Property OffSets() As Integer()
   Public Property DisabilitaAccumulo As Boolean
   Public Property InterbyteTimeout As Integer
   Public Property DisableReplyDelay As Boolean
   Public Property AzzeraCreditoResiduoSec As Byte
   Public Property OpzioniDipswitch As Byte
   Public Property Opzioni2Dipswitch As Byte
   Public Property EnCctAddressChange As Byte
   Public Property BonusToutAccumuloSec As Byte
   Public Property EnTabellaBonus As Byte
   Public Property BonusImportoSoglia As UInteger()
   Public Property BonusNumeroCrediti As UInt16()
   Public Property StepCredito As UInt16
   Public Property DisableAutoprogrammazione As Byte
   Public Property Reset_stat_timestamp As UInteger
   Public Property Reset_stat_chi As Byte()
   Public Property Nome_Locale As Byte()
   Public Property LP_goto_risparmio_energetico_timeout_sec As Byte
   Public Property LP_forza_spegnimento_lp_min As Byte
   Public Property LP_calcino_durata_partita_sec As UInt16
   '***************************************************

   Public Sub Inizializza()
      ' Both dictionaries are rebuilt with CAPACITA (1024) zero-valued keys starting at the
      ' device's Moneta01 address. Every address in that window can then be read, and any address
      ' outside it exists only once a read adds it.
      Me._parametri.Clear()
      Me._buffer.Clear()
      Dim indMONETA01 = If(_device.ARM, MemoriaARM.Moneta01, MemoriaFreeScale.Moneta01)
      For kadr = indMONETA01 To indMONETA01 + CAPACITA - 1
         Me._parametri.Add(kadr, 0)
         Me._buffer.Add(kadr, 0)
      Next
    End Sub
   '***************************************************
   Public Sub LeggiParametri()
      '**** costruisce un dictionary con tutte le possibili celle indirizzabili del modello 
      Me.Inizializza()
      '****
      '**** legge celle monete condizionali
      Me.LeggiMonete() 'copia celle monete in dictionary
      '****
      If Not _device.ARM Then
         ' Ranges are inclusive. 786–793 holds the eight output masks, and 810–972 covers the
         ' remaining FreeScale fields that LeggiVariabili decodes.
         Me.LeggiParametri(786, 793)
         Me.LeggiParametri(810, 972) 'in F.S.
      Else
         ' ARM layout: 2316–2323 holds the output masks, and 2818–3035 runs from Area through
         ' LP_calcino_durata_partita_sec.
         Me.LeggiParametri(2316, 2323)
         Me.LeggiParametri(2340, 2793)
         Me.LeggiParametri(2818, 3035) 'in ARM
      End If
      '****
      '**** legge fattori calibraz. e variabili
      Me.LeggiCalibrazione()
      ' Not reached when LeggiCalibrazione throws because offsets are disabled, so the properties
      ' keep their earlier values.
      Me.LeggiVariabili()
   End Sub
   '*****
   Public Sub LeggiMonete()
      ' usa buffer per essere sicuro di rileggere area
      Dim lun_canale As Integer = If(_device.ARM, L_CANALE_ARM, L_CANALE)
      ' Each channel is read in 16-byte chunks: four per channel on ARM (64 bytes) and two on
      ' FreeScale (32 bytes).
      For Each m In Monete
         For i As Integer = 0 To lun_canale - 1 Step 16
            Dim area() As Byte = _cctalk.FF02_LeggiParametri(m.Indirizzo + i, 16, _device.ARM, False)
            ' An all-zero first chunk marks the channel as absent, and its remaining chunks are
            ' skipped. A zero chunk found later is still stored.
            If i = 0 And area.All(Function(x) x = 0) Then
               'uscita in quanto canale non esistente
               Exit For
            Else
               For hj As Integer = 0 To 15
                  ' The byte is stored at channel base + chunk offset + index, so the reply must
                  ' hold at least 16 bytes.
                  _parametri(m.Indirizzo + hj + i) = area(hj)
                  _buffer(m.Indirizzo + hj + i) = area(hj)
               Next
            End If
         Next
      Next
   End Sub
   '***************************************************
   Public Sub LeggiParametri(ByVal primo As Integer, ByVal ultimo As Integer)
      ' Worked example for 810–972: reads start at 810, 826, … 970, which is 11 requests. The last
      ' one is 972 − 970 + 1 = 3 bytes long.
      For ind As Integer = primo To ultimo Step 16
         Dim lun_area As Integer = If(ind + 16 - 1 > ultimo, ultimo - ind + 1, 16) 'pacchetti da 16
         Dim area() As Byte = _cctalk.FF02_LeggiParametri(ind, lun_area, _device.ARM, False)
         For n As Integer = 0 To lun_area - 1
            Me._parametri(ind + n) = area(n) 'array interpretazione parametri
            Me._buffer(ind + n) = area(n)    'array di transito reale
         Next
      Next
   End Sub
   '***************************************************
   Public Sub LeggiCalibrazione()
      'GRANDEZZE
      If Not _device.ARM Then
         ' Reads 15 bytes. 1004 is the pulse-time flag, 1005 enables offsets, and 1006–1018 hold
         ' thirteen signed bytes.
         Me.LeggiParametri(1004, 1018)
         Me.AbilitaOffsets = (Me._buffer(1005)) > 0
         For i As Integer = 0 To 12
            Dim a As Integer = Me._buffer(1006 + i)
            ' Sign extension of a byte: 0xF0 = 240 becomes 240 − 256 = −16.
            If (a And &H80) > 0 Then a -= &H100
            Me.OffSets(i) = a
         Next
         Me.PulseTimeFix = (Me._buffer(1004)) = 1
      Else
         ' Reads 28 bytes. 3294 enables offsets, and 3296–3321 hold thirteen little-endian signed
         ' 16-bit values. PulseTimeFix is left unchanged on ARM.
         Me.LeggiParametri(3294, 3321)
         Me.AbilitaOffsets = (Me._buffer(3294)) > 0
         For i As Integer = 0 To 12
            Dim a = Me._buffer(3296 + i * 2 + 1) * 256
            Dim b = Me._buffer(3296 + i * 2 + 0)
            Dim c = a + b
            ' Example: low byte 0xFE and high byte 0xFF give 65534, which becomes 65534 − 65536 =
            ' −2.
            If (c And &H8000) > 0 Then c -= &H10000
            Me.OffSets(i) = c
         Next
      End If
      ' Throws after OffSets has already been updated. ScriviVariabili calls this method in every
      ' mode except File, so a zero enable byte also stops those writes.
      If Not Me.AbilitaOffsets Then Throw New Eccezione(33, "")
   End Sub
   '***************************************************
   Public Sub LeggiVariabili()
      ' Decodes only from _buffer and does no device I/O. That is why LeggiFile can call it on
      ' bytes loaded from a file.
      If Not _device.ARM Then 'LETTURA FreeScale
         For Each i In Monete
            Dim area = Me.LeggiRange(i.Indirizzo, L_CANALE)
            i.LeggiVariabili(area)
            ' Matched by CalcolaOffset(Rimuovi) in ScriviVariabili.
            i.CalcolaOffset(CalcoloOffset.Aggiungi)
         Next
         For i As Integer = 0 To 7
            Me.OutMasks(i) = Me._buffer(786 + i)
         Next
         Me.Area = Me._buffer(901)
         Me.Algoritmo = Me._buffer(902)
         ' FreeScale stores Accumulatore big-endian: 903 holds the high byte, so 0x01, 0x2C gives
         ' 300.
         Me.Accumulatore = Me._buffer(903) * 256 + Me._buffer(904)
         For Each i In InOutPulse
            Dim area = Me.LeggiRange(i.Indirizzo, 8)
            i.LeggiVariabili(area, _device.ARM)
         Next
         ' Only the exact value 1 counts as true; any other byte, including 2, decodes as False.
         Me.SelPulse = (Me._buffer(969)) = 1
         Me.AttivaOutsWarn = (Me._buffer(970)) = 1
         Me.AttivaEventiErr = (Me._buffer(971)) = 1
         Me.DisabilitaAccumulo = (Me._buffer(972)) = 1
      Else 'lettura ARM
         For Each i In Monete
            ' The ARM channel address comes from Indice rather than Indirizzo, at 64 bytes per
            ' channel from &H500.
            Dim area = Me.LeggiRange(i.Indice * L_CANALE_ARM + &H500, L_CANALE_ARM)
            i.LeggiVariabili_ARM(area)
            i.CalcolaOffset(CalcoloOffset.Aggiungi)
         Next
         For i As Integer = 0 To 7
            Me.OutMasks(i) = Me._buffer(2316 + i)
         Next
         Me.Area = Me._buffer(2818)
         Me.Algoritmo = Me._buffer(2819)
         ' ARM stores Accumulatore little-endian: 2820 is the low byte and 2821 the high byte.
         Me.Accumulatore = Me._buffer(2821) * 256 + Me._buffer(2820)
         For Each i In InOutPulse
            Dim area = Me.LeggiRange(i.Indirizzo, 8)
            i.LeggiVariabili(area, _device.ARM)
         Next
         Me.SelPulse = (Me._buffer(2886)) = 1
         Me.AttivaOutsWarn = (Me._buffer(2887)) = 1
         Me.AttivaEventiErr = (Me._buffer(2888)) = 1
         ' The raw byte is cast to TipoDisplay, so values above 3 are kept as they are.
         Me.Display = (Me._buffer(2889))
         Me.DisplayData = (Me._buffer(2890))
         ' The high nibble is the multiplier and the low nibble the decimals. For example, 0x23
         ' gives DisplayMoltipl 2 and DisplayDecimali 3.
         Me.DisplayMoltipl = CType(Me._buffer(2891) >> 4, Byte)
         Me.DisplayDecimali = Me._buffer(2891) And &HF
         ' True only when the little-endian 16-bit value at 2894–2895 is exactly 25.
         ' ScriviVariabili writes back 25 or 0.
         Me.AbilitaForo = ((Me._buffer(2894) + Me._buffer(2895) * 256) = 25)
         Me.DisabilitaAccumulo = ((Me._buffer(2896) + Me._buffer(2897) * 256) = 1)
         Me.InterbyteTimeout = (Me._buffer(2898))
         Me.DisableReplyDelay = (Me._buffer(2899)) = 1
         ' A timeout of 0, or any value above 50, is replaced by 50.
         If Me.InterbyteTimeout = 0 Or Me.InterbyteTimeout > 50 Then Me.InterbyteTimeout = 50
         Me.AzzeraCreditoResiduoSec = (Me._buffer(2925))   '(byte)
         Me.OpzioniDipswitch = (Me._buffer(2904))
         Me.Opzioni2Dipswitch = (Me._buffer(2927))
         ' Any stored value other than 1 is normalised to 0.
         Me.EnCctAddressChange = IIf(Me._buffer(2929) = 1, 1, 0) 'Byte
         Me.BonusToutAccumuloSec = Me._buffer(2930)   '(byte)
         Me.EnTabellaBonus = Me._buffer(2931)   '(byte)
         For kadr As Integer = 0 To BONUS_NUM_LIVELLI - 1
            Me.BonusImportoSoglia(kadr) = 0
            ' Builds a little-endian 32-bit value by taking the highest byte first. For example,
            ' bytes 0x10, 0x27, 0, 0 give 10000.
            For x As Integer = 3 To 0 Step -1
               Me.BonusImportoSoglia(kadr) *= 256
               Me.BonusImportoSoglia(kadr) += (Me._buffer(2932 + kadr * 4 + x))
            Next
            Me.BonusNumeroCrediti(kadr) = 0
            ' A 16-bit little-endian value built the same way. The high byte is at most 255 × 256,
            ' so UInt16 cannot overflow.
            For x As Integer = 1 To 0 Step -1
               Me.BonusNumeroCrediti(kadr) *= 256
               Me.BonusNumeroCrediti(kadr) += (Me._buffer(2972 + kadr * 2 + x))
            Next
         Next
         Me.StepCredito = (Me._buffer(2992) + Me._buffer(2993) * 256)  'UInt16
         Me.DisableAutoprogrammazione = (Me._buffer(2909))   '(byte)
         Me.Reset_stat_timestamp = 0
         ' A 32-bit little-endian value read from 2996–2999.
         For x As Integer = 3 To 0 Step -1
            Me.Reset_stat_timestamp *= 256
            Me.Reset_stat_timestamp += (Me._buffer(2996 + x))
         Next
         ' Sixteen raw bytes from 3000–3015; Nome_Locale below takes 3016–3031.
         ReDim Me.Reset_stat_chi(15)
         For kadr As Integer = 0 To UBound(Reset_stat_chi)
            Me.Reset_stat_chi(kadr) = (Me._buffer(3000 + kadr))
         Next
         ReDim Me.Nome_Locale(15)
         For kadr As Integer = 0 To UBound(Nome_Locale)
            Me.Nome_Locale(kadr) = (Me._buffer(3016 + kadr))
         Next
         Me.LP_goto_risparmio_energetico_timeout_sec = (Me._buffer(3032))   '(byte)
         Me.LP_forza_spegnimento_lp_min = (Me._buffer(3033))   '(byte)
         Me.LP_calcino_durata_partita_sec = (Me._buffer(3034) + Me._buffer(3035) * 256)  'UInt16
      End If
   End Sub
   '****
   Public Sub LeggiFile(ByVal buffer As Byte())
      'è dentro da gestion_file
      'legge dictionary con parametri letti da file
      'pulisce buffer esistente ad eventuali parametri mancanti
      'chiama LeggiVar senza calibr 
      Dim indMONETA01 = If(_device.ARM, MemoriaARM.Moneta01, MemoriaFreeScale.Moneta01)
      ' File byte n maps to address Moneta01 + n.
      For n As Integer = 0 To buffer.Length - 1
         ' Only addresses already present in _buffer are overwritten. File bytes beyond that
         ' window are dropped, and addresses the file does not reach keep their current bytes.
         If _buffer.Any(Function(x) x.Key = indMONETA01 + n) Then
            _buffer(indMONETA01 + n) = buffer(n)
         End If
      Next
      'azzero calibrazione
      Me.AbilitaOffsets = False
      ' Resets the thirteen offsets to zero instead of reading calibration from the device.
      ReDim Me.OffSets(N_PARAM - 1)
      ' leggo variabili
      Me.LeggiVariabili()
   End Sub
   '***************************************************
   Public Function ScriviVariabili(ByVal scrittura As ModalitaScrittura, ByVal checks As Boolean()) As Dictionary(Of Integer, Byte)
      'usa Buffer come sorgente e destinazione
      Dim bufferAllocazione As New Dictionary(Of Integer, Byte)
      '*************
      log.Msg("Area Parametri; Scrivi Variabili...", True)
      ' Uscite mode skips coin channels and the ARM AbilitaForo bytes.
      If Not scrittura = ModalitaScrittura.Uscite Then
         ' Re-reads calibration from the device, which can throw Eccezione 33. File mode skips
         ' this and uses OffSets as they are.
         If Not scrittura = ModalitaScrittura.File Then Me.LeggiCalibrazione()
         For kadr As Integer = 0 To Me.Monete.Length - 1
            Dim i = Me.Monete(kadr)
            ' Called for every coin, checked or not, before any bytes are encoded.
            If Not scrittura = ModalitaScrittura.File Then i.CalcolaOffset(CalcoloOffset.Rimuovi)
            ' checks must have at least Monete.Length (16) entries. Unchecked coins add no bytes
            ' to the result.
            If (checks(kadr)) Then
               Dim area
               If _device.ARM Then
                  area = i.ScriviVariabili_ARM
               Else
                  area = i.ScriviVariabili
               End If
               For bb = 0 To area.Length - 1
                  bufferAllocazione(i.Indirizzo + bb) = area(bb)
               Next
            End If
         Next
         If _device.ARM Then
            ' Encodes AbilitaForo as 25 in the low byte, the same value decoding tests for.
            bufferAllocazione(2894) = If(AbilitaForo, 25, 0)
            bufferAllocazione(2895) = 0
         End If
      End If
      '***********
      If scrittura <> ModalitaScrittura.Canali Then
         ' Recomputed on every non-Canali write, replacing the value that was decoded.
         Me.DisabilitaAccumulo = False
         ' calcola se ci sono ImpPulseCRT lunghi
         If Me.InOutPulse.Any(Function(x) x.ActivateType = 3 And x.OutputType = 1) Then
            For Each l In Me.InOutPulse.Where(Function(x) x.ActivateType = 2 And x.OutputType = 0)
               If (l.TimeOn + l.TimeOff) > 300 Then Me.DisabilitaAccumulo = True
            Next
         End If
         For Each i In Me.InOutPulse
            Dim area = i.ScriviVariabili
            For bb As Integer = 0 To area.Length - 1
               bufferAllocazione(i.Indirizzo + bb) = area(bb)
            Next
         Next
         If Not _device.ARM Then 'scrittura Freescale
            For i As Integer = 0 To 7
               bufferAllocazione(786 + i) = Me.OutMasks(i)
            Next
            ' Accumulatore must be in 0–65535. Otherwise the implicit conversion to Byte
            ' overflows.
            bufferAllocazione(903) = (Me.Accumulatore >> 8)
            bufferAllocazione(904) = (Me.Accumulatore) And &HFF
            bufferAllocazione(970) = If(Me.AttivaOutsWarn = True, 1, 0)
            bufferAllocazione(971) = If(Me.AttivaEventiErr = True, 1, 0)
            bufferAllocazione(969) = If(Me.SelPulse = True, 1, 0)
            bufferAllocazione(972) = If(Me.DisabilitaAccumulo = True, 1, 0)
         Else 'scrittura ARM 
            For i As Integer = 0 To 7
               bufferAllocazione(2316 + i) = Me.OutMasks(i)
            Next
            bufferAllocazione(2821) = (Me.Accumulatore >> 8)
            bufferAllocazione(2820) = (Me.Accumulatore) And &HFF
            bufferAllocazione(2887) = If(Me.AttivaOutsWarn = True, 1, 0)
            bufferAllocazione(2888) = If(Me.AttivaEventiErr = True, 1, 0)
            bufferAllocazione(2889) = Me.Display
            bufferAllocazione(2890) = Me.DisplayData
            ' DisplayMoltipl and DisplayDecimali must each fit in 0–15; 2 and 3 pack to 0x23, and
            ' a larger multiplier overflows CType.
            bufferAllocazione(2891) = CType(Me.DisplayMoltipl << 4 Or Me.DisplayDecimali, Byte)
            bufferAllocazione(2886) = If(Me.SelPulse = True, 1, 0)
            bufferAllocazione(2899) = If(Me.DisableReplyDelay = True, 1, 0)
            ' InterbyteTimeout must be in 0–255 for CType to succeed.
            bufferAllocazione(2898) = CType(Me.InterbyteTimeout, Byte)
            bufferAllocazione(2896) = If(Me.DisabilitaAccumulo = True, 1, 0)
            bufferAllocazione(2897) = 0
            bufferAllocazione(2925) = CType(Me.AzzeraCreditoResiduoSec, Byte)
            bufferAllocazione(2904) = CType(Me.OpzioniDipswitch, Byte)
            bufferAllocazione(2927) = CType(Me.Opzioni2Dipswitch, Byte)
            ' Any nonzero value is written as 1.
            bufferAllocazione(2929) = If(Me.EnCctAddressChange = 0, 0, 1)
            bufferAllocazione(2930) = CType(Me.BonusToutAccumuloSec, Byte)
            bufferAllocazione(2931) = CType(Me.EnTabellaBonus, Byte)
            For kadr As Integer = 0 To BONUS_NUM_LIVELLI - 1
               Dim k = Me.BonusImportoSoglia(kadr)
               ' Little-endian encoding, lowest byte first. For example, 10000 is written as 0x10,
               ' 0x27, 0, 0.
               For x As Integer = 0 To 3
                  bufferAllocazione(2932 + kadr * 4 + x) = CType(k And &HFF, Byte)
                  k >>= 8
               Next
               k = Me.BonusNumeroCrediti(kadr)
               For x As Integer = 0 To 1
                  bufferAllocazione(2972 + kadr * 2 + x) = CType(k And &HFF, Byte)
                  k >>= 8
               Next
            Next
            ' StepCredito is written only when OpzioniDipswitch is 8. In any other mode both bytes
            ' are cleared, so a later read returns 0.
            If Me.OpzioniDipswitch = 8 Then
               bufferAllocazione(2993) = CType(Me.StepCredito >> 8, Byte)
               bufferAllocazione(2992) = CType(Me.StepCredito And &HFF, Byte)
            Else
               bufferAllocazione(2993) = 0
               bufferAllocazione(2992) = 0
            End If
            bufferAllocazione(2909) = CType(Me.DisableAutoprogrammazione, Byte)
            bufferAllocazione(3032) = CType(Me.LP_goto_risparmio_energetico_timeout_sec, Byte)
            bufferAllocazione(3033) = CType(Me.LP_forza_spegnimento_lp_min, Byte)
            bufferAllocazione(3035) = CType(Me.LP_calcino_durata_partita_sec >> 8, Byte) 'UInt16
            bufferAllocazione(3034) = CType(Me.LP_calcino_durata_partita_sec And &HFF, Byte) 'UInt16
         End If
      End If
      log.Msg("Area Parametri; Scrivi Variabili= OK", True)
      ' Returns only the encoded bytes. Neither _buffer nor the device is changed here, so the
      ' caller decides where they go.
      Return bufferAllocazione
   End Function
   '***************************************************


   Public Function ScriviFile() As String
      ' Every coin is marked, so the export encodes all 16 channels.
      Dim checks(15) As Boolean
      For kadr As Integer = 0 To 15
         checks(kadr) = True
      Next
      'riscrive celle modificate in buffer
      Dim newVar = Me.ScriviVariabili(ModalitaScrittura.File, checks)
      ' New values are merged into a copy of _buffer, so the export reflects the current properties
      ' and not only what was last read, while _buffer keeps the device's bytes (the coin ranges
      ' here carry the offsets, which a later decode of _buffer would add again).
      Dim _buffer As New Dictionary(Of Integer, Byte)(Me._buffer)
      For Each k In newVar
         _buffer(k.Key) = k.Value
      Next
      Dim area As String = ""
      ' FreeScale coin channels fill 256–767 (16 × 32 bytes); on ARM they fill 1280–2303 (16 × 64
      ' bytes).
      If Not _device.ARM Then 'scrittura Freescale
         area += Me.ScriviFile(_buffer, 256, 767)
         area += Me.ScriviFile(_buffer, 786, 793)
         area += Me.ScriviFile(_buffer, 810, 972)
      Else 'scrittura ARM 
         area += Me.ScriviFile(_buffer, 1280, 2303)
         area += Me.ScriviFile(_buffer, 2316, 2323)
         area += Me.ScriviFile(_buffer, 2340, 2793)
         area += Me.ScriviFile(_buffer, 2819, 3035)
      End If
      Return area
   End Function

   ''' <summary>
   ''' Writes rows of the form "AAAA=" followed by up to 32 bytes, each as two hex digits, and a
   ''' newline. For example, 786–793 gives one row starting "0312=" with 16 hex characters. A
   ''' missing key throws.
   ''' </summary>
   Public Function ScriviFile(ByVal buffer As Dictionary(Of Integer, Byte), ByVal primo As Integer, ByVal ultimo As Integer) As String
      Dim lun_canale As Integer = L_CANALE
      Dim area As String = ""
      For ind As Integer = primo To ultimo Step lun_canale
         area += Hex(ind).PadLeft(4, "0"c) & "="
         Dim lun_area As Integer = lun_canale
         If ind + lun_canale - 1 > ultimo Then lun_area = ultimo - ind + 1
         For bb As Integer = 0 To lun_area - 1
            area += Hex(buffer(ind + bb)).PadLeft(2, "0"c)
         Next
         area += vbNewLine
      Next
      Return area
   End Function
   '***************************************************
   Public Sub ScriviParametri(ByVal scrittura As ModalitaScrittura)
      '***************** solo correzioni importi monete
      If scrittura <> ModalitaScrittura.Uscite Then
         If Not _device.ARM Then 'scrittura Freescale
            ' Sends the current _buffer contents, not the property values. FreeScale channels and
            ' fields up to Algoritmo go in the channel group.
            Me.ScriviParametri(256, 767)
            Me.ScriviParametri(810, 902)
         Else 'scrittura ARM 
            Me.ScriviParametri(1280, 2303)
            Me.ScriviParametri(2340, 2793)
            Me.ScriviParametri(2818, 2819)
            ' In a mode that is neither Uscite nor Canali, both groups are sent, so on ARM
            ' 2894–2895 go out twice (again within 2820–3035).
            Me.ScriviParametri(2894, 2895)
         End If
      End If
      '***************** uscite          
      If scrittura <> ModalitaScrittura.Canali Then
         If Not _device.ARM Then 'scrittura Freescale
            Me.ScriviParametri(786, 793)
            Me.ScriviParametri(903, 972)
         Else 'scrittura ARM 
            Me.ScriviParametri(2316, 2323)
            Me.ScriviParametri(2820, 3035)
         End If
      End If
   End Sub
   '*****
   Public Sub ScriviParametri(ByVal primo As Integer, ByVal ultimo As Integer)
      For ind As Integer = primo To ultimo Step 16
         Dim lun_area As Integer = 16
         ' Same 16-byte packetisation as reading. A missing key throws before that packet is sent,
         ' after earlier packets have already been written.
         If ind + 16 - 1 > ultimo Then lun_area = ultimo - ind + 1 'pacchetti da 16
         Dim area(lun_area - 1) As Byte
         For x As Integer = 0 To lun_area - 1
            area(x) = Me._buffer(ind + x)
         Next
         Me._cctalk.FF03_ScriviParametri(ind, area)
      Next
   End Sub
   '***************************************************
   Public Sub WriteAll(ByVal buffer As Dictionary(Of Integer, Byte))
      'legge e scrive tutta l'area differenziando pagine interamente scritte
      'bufferizzando in pagine da 16 e scrivendo solo quando la pagina è completa
      '*****
      buffer = (From x In buffer Order By x.Key).ToDictionary(Function(x) x.Key, Function(x) x.Value)
      ' ordino i dati e dopo li metto in buffer
      Dim dim_buff As Integer = buffer.Max(Function(x) x.Key)
      ' Set when the pending run must be sent: either it has reached 16 bytes, or the current
      ' address is absent.
      Dim pagina_incompleta As Boolean = False
      Dim buff As New Dictionary(Of Integer, Byte)
      ' Runs one address past the highest key. That address is always absent, so the last partial
      ' run is always sent. An empty dictionary makes Max throw.
      For addr As Integer = 0 To dim_buff + 1
         If buffer.ContainsKey(addr) Then
            buff.Add(addr, buffer(addr))
            ' azzero per sapere che devo ripetere scrittura
            pagina_incompleta = False
            ' Runs are split every 16 bytes counted from the run's first key, not on aligned
            ' pages. Example: keys 2894–2895 followed by a missing 2896 send one 2-byte packet at
            ' 2894.
            If buff.Count = 16 Then pagina_incompleta = True
         Else
            'questa e' l area mancante
            'cmq, non azzero per ricordarmi che devo ripetere scrittura
            pagina_incompleta = True
         End If
         If pagina_incompleta And buff.Count > 0 Then
            Dim list_buff As New List(Of Byte)
            For Each e In buff
               list_buff.Add(e.Value)
            Next
            ' Each packet starts at the first address in the run. Keys below 0 are never visited,
            ' so they are never sent.
            _cctalk.FF03_ScriviParametri(buff.First.Key, list_buff.ToArray)
            buff.Clear()
         End If
      Next
   End Sub
   ''' <summary>
   ''' Addresses absent from _buffer are skipped, so the result can be shorter than num.
   ''' </summary>
   Public Function LeggiRange(ByVal indirizzo As Integer, ByVal num As Integer) As Byte()
      Return _buffer.
         Where(Function(x) (x.Key >= indirizzo) And (x.Key < (indirizzo + num))).
         Select(Function(x) x.Value).ToArray()
   End Function

   ''' <summary>
   ''' True only for the exact dipswitch value 4.
   ''' </summary>
   Public Function IsInModalityMultiValuta() As Boolean
      Return OpzioniDipswitch = 4
   End Function

End Class
