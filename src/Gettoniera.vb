' Drives one coin acceptor over ccTalk through the CCTalk_Old wrapper. LeggiInfo checks category
' and manufacturer, reads the board model and software, and hands them to IdentificaScheda. That
' sets Prodotto, Tipo and the ARM flag, and ARM later picks the parameter addresses and layouts
' used by the master-progressive, factory-reset and display calls. Work on the parameter area goes
' to AreaParam, which shares the same wrapper and this instance. ScriviParametri writes the
' changed variables, syncs the local buffer, then stamps the master progressive and applies the
' pulse-time fix, in that order.
Option Explicit On

Imports SolvoTor.DisplayMap

Public Class Gettoniera

  Private Const PIN_MODE As Boolean = False
  Private Const ABILITA_FULL As Boolean = True

  Private Const PSW_FISSA As String = ""

  Private Const PSW_SCAMBIO As String = "PASSWORD_PLACEHOLDER"
  ''' <summary>
  ''' Key-exchange password handed to the link by AbilitaComandiFabbrica; IdentificaScheda reassigns
  ''' it for SV boards.
  ''' </summary>
  Private password As Byte() = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0}

  ''' <summary>
  ''' Low-level link; its serial port and destination address are reused by GetDisplay.
  ''' </summary>
  Private _cctalk As CMyCCTalk
  ''' <summary>
  ''' Command wrapper built on _cctalk and shared with AreaP, so both talk through the same link.
  ''' </summary>
  Private _ccgab As CCTalk_Old

  Public Property Letta As Boolean
  Public Property ARM As Boolean
  Public Property AreaP As AreaParam
  Public Property Scheda As String
  Public Property Prodotto As Prodotto
  Public Property Tipo As Tipo
  Public Property Produttore As String
  Public Property Categoria As String
  Public Property Seriale As String
  Public Property CodProdotto As String
  Public Property Software As String
  Public Property DIPSwitches As Byte()
  Public Property MasterRev As Integer
  Public Property MasterID As Integer
  Public Property Modificata As Boolean

  Public Property TotaleMonete As Integer
  Public Property TotaleImporto As String
  Public Property TotaleParziale As String
  Public Property Totali As Integer()
  Public Property Parziali As Integer()

  Public Property Display As Display

  ''' <summary>
  ''' Only pulse-capable (CCTalk_Impulsi) boards can report a pulse mode. On AL55 with bit 0 of
  ''' Opzioni2Dipswitch clear, SelPulse is cast to the Modalita with value 1 or 0. Otherwise bit 0
  ''' of DIP byte 1 decides: for example &amp;H05 gives CCTalk and &amp;H04 gives
  ''' CCTalk_Seriale_PULSE. LeggiInfo must have filled DIPSwitches first.
  ''' </summary>
  Public ReadOnly Property Modalita As Modalita
    Get
      If Tipo = Tipo.CCTalk_Impulsi Then
        If Prodotto = Prodotto.AL55 Then
          If (AreaP.Opzioni2Dipswitch And &H1) <> 0 Then
            Return If((DIPSwitches(1) And &H1) <> 0, Modalita.CCTalk, Modalita.CCTalk_Seriale_PULSE)
          Else
            Return CType(If(AreaP.SelPulse, 1, 0), Modalita)
          End If
        Else
          Return If((DIPSwitches(1) And &H1) <> 0, Modalita.CCTalk, Modalita.CCTalk_Seriale_PULSE)
        End If
      Else
        Return Modalita.CCTalk
      End If
    End Get
  End Property

  Public ReadOnly Property BugPulseTime As Boolean
    Get
      ' Software strings are compared as text, character by character, not as parsed version
      ' numbers.
      If Prodotto = Prodotto.AL55 And Software <= "u1.2 p2.0.2" Then Return True
      If Prodotto = Prodotto.AL66 And Software <= "u1.2 p2.0.6" Then Return True
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Nothing is read from the device here; LeggiInfo must be called before Modalita, DIPSwitchOn or
  ''' the ARM-dependent methods are used.
  ''' </summary>
  Public Sub New(cctalk As CMyCCTalk)
    Me._cctalk = cctalk
    _ccgab = New CCTalk_Old(_cctalk)
    AreaP = New AreaParam(_ccgab, Me)
  End Sub

  Public ReadOnly Property DIPSwitchOn As Boolean
    Get
      ' The loop covers bit 2 only (mask &H4), so DIP byte 1 = &H04 gives True and &H03 gives
      ' False.
      For bit As Integer = 2 To 2
        If (DIPSwitches(1) And (1 << bit)) > 0 Then Return True
      Next
      Return False
    End Get
  End Property

  '------------------------------------------------------------------

  '--------------------------

  Public Sub LeggiInfo()
    log.Msg("Gettoniera - Leggi Info", True)

    Categoria = _ccgab.H245_RequestEquipmentCategoryID
    Produttore = _ccgab.H246_RequestManufacturerID

    log.Msg("Gettoniera; Leggi Info; Categoria  = " & Categoria, True)
    log.Msg("Gettoniera; Leggi Info; Produttore = " & Produttore, True)

    ' A device that fails either check is left as NonIdentificato with no exception, and the
    ' remaining fields keep their previous values.
    If Categoria <> "Coin Acceptor" Or Produttore <> "Bratevia" Then
      Me.Prodotto = Prodotto.NonIdentificato
      Exit Sub
    End If

    Scheda = _ccgab.FF08_LeggiModelloScheda
    Software = _ccgab.H241_RequestSoftwareRevision

    ' Must run after Scheda and Software are read, and throws Eccezione 10 for an unknown board.
    IdentificaScheda()

    ' This board's input lines are not read; it gets two zero bytes, so DIPSwitches(1) is 0 for
    ' it.
    DIPSwitches = If(Scheda = "AG SPD 01", New Byte(1) {}, _ccgab.H237_ReadInputLines)
    Seriale = _ccgab.H242_RequestSerialNumber
    CodProdotto = _ccgab.H244_RequestProductCode

    log.Msg("Gettoniera; Leggi Info; Scheda     = " & Scheda, True)
    log.Msg("Gettoniera; Leggi Info; Seriale    = " & Seriale, True)
    log.Msg("Gettoniera; Leggi Info; V. Software= " & Software, True)

    ' Channels 0 to 11 are read twice: with an empty option for totals and with {1} for partials.
    ' Channel &H80 gives the money totals in hundredths, so 12345 becomes "123.45", formatted with
    ' the current culture's decimal separator.
    If ARM = True And Software >= "u1.5 A1.0.7" Then
      TotaleMonete = _ccgab.H226_RequestInsertionCounter()
      Totali = New Integer(11) {}
      Parziali = New Integer(11) {}
      For ii = 0 To 11
        Totali(ii) = _ccgab.H225_RequestAcceptCounter(CByte(ii), New Byte(0) {}, 3)
        Parziali(ii) = _ccgab.H225_RequestAcceptCounter(CByte(ii), New Byte(0) {1}, 3)
      Next
      Dim totale = _ccgab.H225_RequestAcceptCounter(&H80, New Byte(0) {}, 4)
      Dim parziale = _ccgab.H225_RequestAcceptCounter(&H80, New Byte(0) {1}, 4)
      TotaleImporto = (totale / 100.0).ToString("F2")
      TotaleParziale = (parziale / 100.0).ToString("F2")
    End If

  End Sub

  ''' <summary>
  ''' The board string alone fixes Prodotto and Tipo; any string not listed throws Eccezione 10. ARM
  ''' is only ever set to True here, so for other boards it keeps whatever value it already had.
  ''' </summary>
  Public Sub IdentificaScheda()
    Select Case Scheda
      Case "AG SPD 01"
        Prodotto = Prodotto.AL66SPEEDY
        Tipo = Tipo.CCTalk_Italy

      Case "AL66FG_03", "AL66FGK03", "GEARMFGV1", "GEARMFGK1",
          "GEARMFGV2", "GEARMFGK2", "GEARMFGV3", "GEARMFGK3",
          "GEARMFGV4", "GEARMFGK4", "GEARMFGK5", "GEARMFGV5"
        Prodotto = Prodotto.AL66FG
        Tipo = Tipo.CCTalk_Italy

      Case "AL66-V_03", "AL66-K_03", "GEARM66V1", "GEARM66K1",
          "GEARM66V2", "GEARM66K2", "GEARM66V3", "GEARM66K3",
          "GEARM66V4", "GEARM66K4", "GEARM66K5", "GEARM66V5"
        Prodotto = Prodotto.AL66
        Tipo = Tipo.CCTalk_Italy

      Case "AL55-V_03", "AL55-K_03", "GEARM55V1", "GEARM55K1",
          "GEARM55V2", "GEARM55K2", "GEARM55V3", "GEARM55K3",
          "GEARM55V4", "GEARM55K4", "GEARM55K5", "GEARM55V5"
        Prodotto = Prodotto.AL55
        Tipo = Tipo.CCTalk_Italy

      Case "CSPCM_01V", "CSPCM_01K"
        Prodotto = Prodotto.AL66FG
        Tipo = Tipo.CCTalk_Impulsi
        ' These two software releases on this board are treated as plain ccTalk rather than
        ' pulse-capable.
        If Software = "u1.2 p2.0.1" Or Software = "u1.2 p2.0.2" Then Tipo = Tipo.CCTalk

      Case "CSPCM661V", "CSPCM661K"
        Prodotto = Prodotto.AL66
        Tipo = Tipo.CCTalk_Impulsi

      Case "CSPCM551V", "CSPCM551K"
        Prodotto = Prodotto.AL55
        Tipo = Tipo.CCTalk_Impulsi

      Case "CSPCMLPK6", "CSPCMLPV6"
        Prodotto = Prodotto.AL66LP
        Tipo = Tipo.CCTalk_Impulsi
        ARM = True

      Case "CSPCM66V2", "CSPCM66K2", "CSPCM66V3", "CSPCM66K3",
          "CSPCM66V4", "CSPCM66K4", "CSPCM66V5", "CSPCM66K5",
          "CSPCM66V6", "CSPCM66K6"

        Prodotto = Prodotto.AL66
        Tipo = Tipo.CCTalk_Impulsi
        ARM = True

      Case "CSPCM55V2", "CSPCM55K2", "CSPCM55V3", "CSPCM55K3",
          "CSPCM55V4", "CSPCM55K4", "CSPCM55V5", "CSPCM55K5",
          "CSPCM55V6", "CSPCM55K6"
        Prodotto = Prodotto.AL55
        Tipo = Tipo.CCTalk_Impulsi
        ARM = True

      Case "CSPCMFGV2", "CSPCMFGK2", "CSPCMFGV3", "CSPCMFGK3",
          "CSPCMFGV4", "CSPCMFGK4", "CSPCMFGV5", "CSPCMFGK5",
          "CSPCMFGV6", "CSPCMFGK6"
        Prodotto = Prodotto.AL66FG
        Tipo = Tipo.CCTalk_Impulsi
        ARM = True

      Case "CSMDBFGK5"
        Prodotto = Prodotto.AL66FG
        Tipo = Tipo.CCTalk
        ARM = True

      Case "GEARMSV00", "GEARMSV02"
        Prodotto = Prodotto.SV
        Tipo = Tipo.CCTalk
        ARM = True
        password = New Byte() {&H0, &H0, &H0, &H0, &H0, &H0}

      Case Else
        log.Err("Gettoniera; Leggi Info; Scheda non identificata; Scheda= " & Scheda)
        Throw New Eccezione(10, "")

    End Select

    log.Msg("Gettoniera; Leggi Info; Scheda     = " & Scheda.ToString, True)
    log.Msg("Gettoniera; Leggi Info; Prodotto   = " & Me.Prodotto.ToString, True)
    log.Msg("Gettoniera; Leggi Info; Tipo       = " & Me.Tipo.ToString, True)

  End Sub

  ''' <summary>
  ''' Non-ARM boards store three bytes at 1019: the revision, then the ID high byte first. ARM
  ''' boards store four bytes at 3322 as two low-byte-first words. For example, ARM bytes
  ''' {5,0,&amp;H34,&amp;H82} give MasterRev 5 and MasterID &amp;H8234. Bit 15 then marks the ID as
  ''' modified and is stripped, leaving &amp;H234. The result is always True.
  ''' </summary>
  Public Function LeggiProgressivoMaster() As Boolean
    log.Msg("Gettoniera - Leggi Progressivo Master", True)

    Dim valori

    If ARM = False Then
      valori = _ccgab.FF02_LeggiParametri(1019, 3, False, False)
      MasterRev = valori(0)
      MasterID = valori(1) * 256 + valori(2)
    Else
      valori = _ccgab.FF02_LeggiParametri(3322, 4, True, False)
      MasterRev = valori(1) * 256 + valori(0)
      MasterID = valori(3) * 256 + valori(2)
    End If

    Modificata = False
    ' 65535 (all bits set) is excluded, so it is not treated as a flagged ID.
    If MasterID <> 65535 Then
      If (MasterID And &H8000) <> 0 Then
        Modificata = True
        MasterID = MasterID And &H7FFF
      End If
    End If

    log.Msg("Gettoniera - Leggi Progressivo Master" & " - " &
                        "progressivo_master= " & MasterRev & "; " &
                        "rev_master= " & MasterID & "; " &
                        "modificata= " & Modificata, True)
    Return True
  End Function

  Public Sub GetDisplay()

    ' Only FG and LP boards with ARM are queried. Display is left unchanged when there is no
    ' response.
    If (Prodotto = Prodotto.AL66FG Or Prodotto = Prodotto.AL66LP) And ARM = True Then

      ' Replaces the shared CcTalkCommand link with a new one on the same serial port and
      ' destination.
      CcTalkCommand.CcTalk = New CCTalk(_cctalk.objSerialPort) With {
        .Destination = _cctalk.destination_address
        }
      Dim response = CcTalkCommand.FFD0D0_RequestDisplayInfo()
      If response IsNot Nothing Then Display = New Display(Me, response)

    End If

  End Sub

  '-------------------------------------------

  Public Sub CambiaModalità()
    ' Flips only the value held by AreaP; nothing is sent to the device here.
    AreaP.SelPulse = Not AreaP.SelPulse
  End Sub

  Public Sub AbilitaComandiFabbrica()

    ' CCTalk_Italy boards skip factory-command enabling entirely.
    If Tipo = Tipo.CCTalk_Italy Then Exit Sub

    log.Msg("Gettoniera - Abilitazione Comandi di Fabbrica...", True)

    _cctalk.sPasswordComandiFabbricaFissa = PSW_FISSA
    _cctalk.sPasswordComandiFabbricaConScambioChiavi = password

    Dim cctalk As CMyCCTalk.RISULTATO_COMUNICAZIONE

    _cctalk.Abilitazione_Comandi_Fabbrica(PIN_MODE, cctalk, ABILITA_FULL)
    ' The communication outcome is mapped to a test result code, and any code other than no-error
    ' is thrown as Eccezione.
    Dim errore = Get_Codice_Da_Err_Comunicazione(cctalk)
    If errore <> CODICI_RESULT_COLLAUDO.COD_ERR_COLL_NO_ERROR Then
      log.Err("Gettoniera - Abilitazione comandi di fabbrica - CCTalk= " & cctalk.ToString)
      Throw New Eccezione(errore, "")
    End If
    log.Msg("Gettoniera - Abilitazione Comandi di Fabbrica - Ok", True)
  End Sub

  '---------------------------------------

  Public Sub LeggiParametri()
    log.Msg("Gettoniera; Lettura Area Parametri...", True)
    AreaP.LeggiParametri()
    log.Msg("Gettoniera; Lettura Area Parametri= Ok", True)
  End Sub

  Public Sub LeggiFile(buffer As Byte())
    log.Msg("Gettoniera; Lettura File...", True)
    AreaP.LeggiFile(buffer)
    log.Msg("Gettoniera; Lettura File - Ok", True)
  End Sub

  Public Sub ScriviParametri(scrittura As ModalitaScrittura, checks As Boolean())
    log.Msg("Gettoniera; Scrittura Area Parametri...", True)
    ' The sequence is: compute the changed variables from the checks, write them, copy them into
    ' AreaP._buffer so the local copy matches the device, then re-derive the variables from that
    ' buffer.
    Dim vars = AreaP.ScriviVariabili(scrittura, checks)
    AreaP.WriteAll(vars)
    For Each riga In vars
      AreaP._buffer(riga.Key) = riga.Value
    Next
    AreaP.LeggiVariabili()
    ' Runs after the parameter write so that the master stamp and the pulse fix land on top of it.
    ScriviProgressivoMaster()
    ScriviVersioneTime()
  End Sub

  Public Function ScriviFile() As String
    Dim ret As String

    log.Msg("Gettoniera; Scrittura Area Parametri su File...", True)

    ret = AreaP.ScriviFile()

    log.Msg("Gettoniera; Scrittura Area Parametri su File= OK", True)
    Return ret
  End Function

  Public Sub ScriviProgressivoMaster()

    ' The write happens at most once per LeggiProgressivoMaster read, because Modificata guards it
    ' and is then set.
    If Modificata = False Then
      log.Msg("Gettoniera; Scrittura Master...", True)

      ' This is the ID high byte with bit 7 set, for example MasterID &H234 gives &H82. It goes to
      ' the ID high byte (1020, or 3322+3 on ARM), which is the &H8000 flag that
      ' LeggiProgressivoMaster reads back.
      Dim val() As Byte = New Byte() {MasterID >> 8 Or &H80}

      If ARM = False Then
        _ccgab.FF03_ScriviParametri(1020, val)
      Else
        _ccgab.FF03_ScriviParametri(3325, val)
      End If

      Modificata = True
      log.Msg("Gettoniera; Scrittura Master= Ok", True)
    End If
  End Sub

  Public Sub ScriviVersioneTime()

    ' The fix is written only for firmware matched by BugPulseTime, and the PulseTimeFix flag
    ' stops it being repeated.
    If BugPulseTime = True And AreaP.PulseTimeFix = False Then
      log.Msg("Gettoniera; Fix Pulse Time Bug...", True)
      _ccgab.FF03_ScriviParametri(1004, New Byte() {1})
      AreaP.PulseTimeFix = True
      log.Msg("Gettoniera; Fix Pulse Time Bug= Ok", True)
    End If

  End Sub

  Public Sub RipristinaParametriFabbrica()
    ' The address depends on the memory type. The sequence writes 1, reads one byte back, then
    ' writes 0.
    Dim area = If(ARM, CInt(MemoriaARM.Area), CInt(MemoriaFreeScale.Area))

    _ccgab.FF03_ScriviParametri(area, New Byte() {1})
    _ccgab.FF02_LeggiParametri(area, 1, ARM, True)
    _ccgab.FF03_ScriviParametri(area, New Byte() {0})
  End Sub

  Public Function VerificaStatoSeparatore() As Boolean
    Return _ccgab.FF0A_requestSorterPathState
  End Function

  Public Sub ResetStatistiche()

    'azzera monetario parziale e resetta parziali monete su monetiere singole
    Dim ss = Hex(Seriale).PadLeft(6, "0"c)
    Dim buf = New Byte(2) {}
    buf(0) = CByte("&H" & ss.Substring(4, 2))
    buf(1) = CByte("&H" & ss.Substring(2, 2))
    buf(2) = CByte("&H" & ss.Substring(0, 2))
    _ccgab.H225_RequestAcceptCounter(&H8F, buf, 0)

    TotaleParziale = "0.00"
    ' This needs Parziali to have been allocated, which only LeggiInfo does on the ARM path.
    For ii = 0 To 11
      Parziali(ii) = 0
    Next
    ' A failure to record the reset info is logged and does not undo the reset.
    Try
      AggiornaInfoResetStatistiche()
    Catch ex As Exception
      log.Ex("ResetStatistiche", ex)
    End Try
  End Sub

  Public Sub DisableLowPowerMOde()
    If Prodotto = Prodotto.AL66LP Then
      _ccgab.FF3380_DisableLowPowerMode()
    End If
  End Sub

  ''' <summary>
  ''' The reset info is written only when the device reports that it supports it. The time is stored
  ''' in FAT format, and the author tag is padded to 16 characters and uppercased.
  ''' </summary>
  Public Sub AggiornaInfoResetStatistiche()
    Dim dt = Date.Now
    Dim fattime As UInteger = ConvertiDateToFattime(dt)
    If _ccgab.FF50_VerificaInfoStatistiche Then
      AreaP.Reset_stat_timestamp = fattime
      AreaP.Reset_stat_chi = GetBufferDaStringAscii("CoinSelectorExe".PadRight(16, " "c).ToUpper)
      Dim ret = _ccgab.FF50_ScriviInfoStatistiche(AreaP.Reset_stat_timestamp, AreaP.Reset_stat_chi, True)
      If ret = True Then
        log.Msg("AggiornaInfoResetStatistiche: FF50_ScriviInfoStatistiche= Ok", True)
      End If
    Else
    End If
  End Sub

End Class
