' Validates and saves the coin mechanism's parameter area in Gettoniera.AreaP, and drives firmware
' upgrades and device discovery for the form. ControlloVariabili checks coin channels, IO
' activation-type rules and the bonus table, and reports failures through the shared Errore and
' Messaggio fields. SalvaFile writes the parameters as an INI-style text file. Leggi_Da_File_
' reads that file back into a byte image and passes it to Gettoniera.LeggiFile, and
' ScriviFileBackup reuses SalvaFile with a fixed name under BACKUP. Scegli_File, SalvaFile and the
' reader share sFileNameLast so dialogs open in the last folder used, while
' CercaSerialeEGettoniera opens serial ports through objGetto.objCCTalk, trying the configured
' port first.
Option Explicit On
Option Compare Binary

Imports SolvoTor.ModuleCCTalk
Imports SolvoTor.ModuleIO
Imports SolvoTor.Eccezione
Imports SolvoTor.ModuloCoseDiTutti
Imports ArrayCollaudoBratevia.ModuleCodiciErrore
Imports ArrayCollaudoBratevia.ModuleCostantiDelCollaudo
Imports ArrayCollaudoBratevia.ModuleCostantiProgramma
Imports ArrayCollaudoBratevia.ModuleFunzioniCollaudoBratevia
Imports ArrayCollaudoBratevia.ModuloCollaudoDmep
Imports CMP.ModuleWin32

Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form

#Region "Variabili Globali"


#End Region

#Region "Costanti Private"
    '*************************************************************************************************************************************
    '*** C O S T A N T I 
    '*************************************************************************************************************************************
    Private Const NUMERO_LIVELLI_BONUS As Integer = 10


#End Region

#Region "Funzioni e Subroutines Private"
    '*************************************************************************************************************************************
    '*** F U N Z I O N I  -  S U B R O U T I N E S  P R I V A T E
    '*************************************************************************************************************************************

    ''' <summary>
    ''' True when c has one of the listed types and another IO before it has one too, so that each
    ''' conflicting pair is reported once and no IO conflicts with itself.
    ''' </summary>
    Private Function CheckIsNotWithAny(c As PulseIO, list As Byte()) As Boolean
        ' Array.IndexOf finds c by reference, so Take keeps only the IOs placed before c in
        ' InOutPulse. For example, with IO0 of type 3, IO2 of type 5 and list {3,5}, IO0 gives
        ' False and IO2 gives True.
        Dim ios As PulseIO() = Gettoniera.AreaP.InOutPulse
        Return BuffersMatch(c.ActivateType, list) AndAlso
            ios.Take(Array.IndexOf(ios, c)).Any(Function(x) BuffersMatch(x.ActivateType, list))
    End Function

    ''' <summary>
    ''' True when activateType is one of the listed types.
    ''' </summary>
    Private Function BuffersMatch(activateType As Integer, list As Byte()) As Boolean
        ' Each byte of list is widened to Integer and compared with activateType; an empty list
        ' gives False.
        Return list.Any(Function(b) b = activateType)
    End Function

    ''' <summary>
    ''' Returns True when the configuration passes every check. On the first failure it sets Errore
    ''' to 340 (same channel), 345 (IO conflict) or 344 (missing IO or bonus mismatch), sets
    ''' Messaggio to a translated phrase and returns False without running the later checks. It can
    ''' also clear EnTabellaBonus as a side effect.
    ''' </summary>
    Private Function ControlloVariabili() As Boolean

        log.Msg("Controllo Variabili...", True)

        Dim ds As PulseIO()

        log.Msg("Controllo Variabili; stesso canale", True)
        ' Only enabled coins are compared, so a disabled coin may share a channel with any
        ' configuration.
        For Each moneta In From moneta1 In Gettoniera.AreaP.Monete Where moneta1.Abilitata
            ' The reference is the first enabled coin on the same channel. When that is the coin
            ' itself, value, currency and separator match and nothing is reported.
            Dim monetaConControllo = Gettoniera.AreaP.Monete.FirstOrDefault(Function(monetaControl) monetaControl.Abilitata AndAlso moneta.Canale = monetaControl.Canale)

            If monetaConControllo Is Nothing Then
                Continue For
            End If

            log.Msg(String.Format("Controllo Variabili; Stesso canale {0} {1} - {2} {3}   ", moneta.ID, moneta.CCTalkID, monetaConControllo.ID, monetaConControllo.CCTalkID), True)

            ' Coins on one channel must agree on value, currency and separator, because each coin
            ' is compared against the first enabled coin of its channel.
            If moneta.Valore <> monetaConControllo.Valore Or
                moneta.Valuta <> monetaConControllo.Valuta Or
                moneta.Separatore <> monetaConControllo.Separatore Then
                ' In multi-currency mode, indexes below 8 and indexes from 8 up form two groups,
                ' and a mismatch across the groups is tolerated. A coin with Indice 10 whose
                ' reference has Indice 3 is skipped, while two coins with Indice 2 and 5 still
                ' fail.
                If Gettoniera.AreaP.IsInModalityMultiValuta AndAlso
                        (
                            (moneta.Indice < 8 And monetaConControllo.Indice >= 8) Or
                            (moneta.Indice >= 8 And monetaConControllo.Indice < 8)
                        ) Then
                    Continue For
                End If
                log.Err(String.Format("Controllo Variabili; Stesso canale {0} {1} - {2} {3}; Configurazione diversa ", moneta.ID, moneta.CCTalkID, monetaConControllo.ID, monetaConControllo.CCTalkID))
                Errore = 340
                Messaggio = Traduci(FRASI.SAME_CHANNEL, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                Return False
            End If
        Next

        ds = Gettoniera.AreaP.InOutPulse

        ' Each IO's ActivateType selects up to three rules. mustBeNotWithAny allows at most one IO
        ' among the listed types, mustHave needs every listed type on some IO, and mustHaveOr
        ' needs at least one of them. Types not handled below, and type 7 with a Mask2 other than
        ' &H20 or &H40, set no rule.
        For h As Integer = 0 To ds.Count - 1
            log.Msg(String.Format("Controllo Variabili; controllo uscita {0}", ds(h).Nome), True)

            Dim mustBeNotWithAny As Byte() = Nothing
            Dim mustHave As Byte() = Nothing
            Dim mustHaveOr As Byte() = Nothing

            log.Msg(String.Format("Controllo Variabili; tipo= {0}", ds(h).ActivateType), True)

            Select Case ds(h).ActivateType
                Case 3
                    mustBeNotWithAny = {&H3, &H5}
                Case 4
                    mustHave = {&H84}
                Case 5
                    mustBeNotWithAny = {&H3, &H5}
                    mustHave = {&H83}
                Case 6
                    mustHave = {&H83, &H84}
                Case 7
                    Select Case ds(h).Mask2
                        Case &H20
                            mustHaveOr = {&H5}
                        Case &H40
                            mustHaveOr = {&H3, &H5}
                    End Select
                Case &H80
                    mustBeNotWithAny = {&H80}
                Case &H83
                    mustBeNotWithAny = {&H83}
                Case &H84
                    mustBeNotWithAny = {&H84}
                    mustHaveOr = {&H4, &H6}
                Case 129
                    ' manca addestramento
                Case 130
                    ' correzione
                Case CByte(&H8C)
                    ' Types &H8C and &H8D both need some IO whose ActivateType is 0.
                    mustHave = New Byte() {0}
                Case CByte(&H8D)
                    mustHave = New Byte() {0}
            End Select

            If mustBeNotWithAny IsNot Nothing Then
                log.Msg(String.Format("Controllo Variabili; controllo conflitto {0}", String.Join(",", mustBeNotWithAny)), True)

                ' The search runs over the whole array rather than starting from ds(h), so it
                ' returns the later IO of the first conflicting pair found. ds(h) itself is that
                ' match when it is the later member.
                Dim out2 As PulseIO = ds.FirstOrDefault(Function(c) CheckIsNotWithAny(c, mustBeNotWithAny))

                If out2 IsNot Nothing Then
                    'Procedura già presente
                    Errore = 345
                    Messaggio = String.Format(Traduci(FRASI.PRESENZA_CONFLITTO_FRA_CONFIG_IO, OPZIONI_TRADUCI_FRASE.AS_IT_IS), ds(h).Nome, out2.Nome)
                    log.Err(String.Format("Controllo Variabili - out= {0}; conflitto= {1}; out2= {2}", ds(h).Nome, out2.ActivateType, out2.Nome))
                    Return False
                End If
            End If

            If mustHave IsNot Nothing Then
                log.Msg(String.Format("Controllo Variabili; controllo mustHave: {0}", String.Join(",", mustHave)), True)

                ' Each required type is searched for on its own; the first one not found decides
                ' the message and stops the check.
                For Each i As Byte In mustHave
                    Dim ii As Byte = i
                    Dim out As PulseIO = ds.FirstOrDefault(Function(c) c.ActivateType = ii)
                    If out Is Nothing Then
                        Select Case ii
                            Case &H83
                                Messaggio = Traduci(FRASI.MUST_HAVE_INPUT_CREDIT_REQUEST, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                            Case &H84
                                Messaggio = Traduci(FRASI.MUST_HAVE_INPUT_RESET_SALES, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                            Case Else
                                Messaggio = Traduci(FRASI.DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                        End Select
                        Errore = 344
                        log.Err(String.Format("Controllo Variabili - Out= {0}; Must Have= {1}", ds(h).Nome, ii))
                        Return False
                    End If
                Next
            End If


            If mustHaveOr IsNot Nothing Then
                log.Msg(String.Format("Controllo Variabili; controllo mustHave: {0}", String.Join(",", mustHaveOr)), True)

                ' The test spans all IOs, ds(h) included. An IO of type &H84 passes only when some
                ' IO has type 4 or 6, and a type 4 IO in turn needs an IO of type &H84 through
                ' mustHave.
                Dim out As Boolean = ds.Any(Function(c) BuffersMatch(c.ActivateType, mustHaveOr))
                If Not out Then
                    Select Case ds(h).ActivateType
                        Case &H83
                            Messaggio = Traduci(FRASI.MUST_HAVE_OUTPUT_ON_REQUEST, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                        Case Else
                            Messaggio = Traduci(FRASI.DESC_ERR_GETTO_CONFIG_IO_MUST_HAVE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                    End Select
                    Errore = 344
                    log.Err("Controllo Variabili - out= " & ds(h).Nome & "; must_have_or= " & Stringa_Da_Buffer_Con_Separatore(mustHaveOr))
                    Return False
                End If
            End If
        Next

        '-------------------------------------------------------
        ' BUG: 3994; altrimenti posso comunque caricare il bonus vecchio; occorre eliminare i numeri presenti in qualche riga, non solo la prima
        If Gettoniera.AreaP.EnTabellaBonus Then
            ' Counts consecutive filled bonus rows from row 0. The first row whose threshold or
            ' credit count is zero ends the table, so rows after a gap are ignored. With rows 0
            ' and 1 filled and row 2 at threshold 0, the count is 2.
            Dim numeroRigheDiBonusPresenti As Integer = 0
            For indiceRigaBonus As Integer = 0 To NUMERO_LIVELLI_BONUS - 1

                '-------------------------------------------------------
                ' controllo importo e numero crediti, separatamente
                '-------------------------------------------------------
                If Gettoniera.AreaP.BonusImportoSoglia(indiceRigaBonus) = 0 Or Gettoniera.AreaP.BonusNumeroCrediti(indiceRigaBonus) = 0 Then
                    Exit For
                End If
                numeroRigheDiBonusPresenti = indiceRigaBonus + 1

                '-------------------------------------------------------
            Next

            '-------------------------------------------------------
            If numeroRigheDiBonusPresenti > 0 Then
                ' Compatibility with the outputs is checked only when at least one row is filled.
                If IsBonusCompatibileConConfigurazioneUscite() = False Then
                    Errore = 344
                    Messaggio = Traduci(FRASI.BONUS_NON_COMPATIBILE_USCITE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                    log.Err("Controllo Variabili - IsBonusCompatibileConConfigurazioneUscite=false")
                    Return False
                End If
            Else
                ' An enabled table with no filled rows is switched off in AreaP itself, so this
                ' check changes the parameters it validates.
                Gettoniera.AreaP.EnTabellaBonus = 0
            End If
            '-------------------------------------------------------
        End If
        '-------------------------------------------------------

        log.Msg("Controllo Variabili - Ok", True)
        Return True

    End Function

    ''' <summary>
    ''' Writes the current parameters to fileName, or to a path chosen in a save dialog when
    ''' fileName is empty. Returns False with Errore 2 when the dialog yields no name, and with
    ''' Errore 3 when writing throws.
    ''' </summary>
    Private Function SalvaFile(Optional fileName As String = "") As Boolean


        Try
            log.Msg("Scrivi Area Parametri su File...", True)

            Dim tentativi As Integer = 32
            Dim testoBuffer As String = ""
            Dim testoEstensioneDefault As String = Gettoniera.Prodotto.ToString

            '----------------------------------------------
            ' imposto il nome del file
            If IsEmpty(fileName) Then
                SaveFileDialog1.Title = Traduci(FRASI.BUTTON_SAVE_FILE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
                SaveFileDialog1.FileName = ""

                ' The dialog opens in the folder of the last file used when that file still
                ' exists. When sFileNameLast is set but the file is gone, InitialDirectory keeps
                ' whatever value it already had. With no previous file, the dialog starts in FILES
                ' under the application folder.
                If Not IsEmpty(sFileNameLast) Then
                    If System.IO.File.Exists(sFileNameLast) Then
                        SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(sFileNameLast)
                    End If
                Else
                    SaveFileDialog1.InitialDirectory = Application.StartupPath & "\FILES"
                End If
                ' The product name serves as the file extension, and Leggi_Da_File_ filters on the
                ' same extension.
                SaveFileDialog1.DefaultExt = testoEstensioneDefault
                SaveFileDialog1.Filter = "Text files (*." & testoEstensioneDefault & ")|*." & testoEstensioneDefault & "|All files (*.*)|*.*"
                ' The dialog result is not checked here; cancelling leaves FileName empty, which
                ' the next test catches.
                SaveFileDialog1.ShowDialog()

                fileName = SaveFileDialog1.FileName
                If IsEmpty(fileName) Then
                    log.Err("Scrivi_Buffer_Area_Parametri_Su_File! IsEmpty(fileName)!")
                    Errore = 2
                    Return False
                Else
                    ' Remembered so the next open or save dialog starts in the same folder.
                    sFileNameLast = fileName
                End If
            Else

            End If
            '----------------------------------------------

            ' preparo il contenuto del file
            testoBuffer = ";*************************************" & vbCrLf
            ' Lines starting with ';' are header comments. The [VersioneFile] section carries
            ' versione=1 and prodotto, which Leggi_Da_File_ requires to be at least 1 and equal to
            ' the current product name.
            testoBuffer = testoBuffer & "; " & CStr(DateTime.Now) & vbCrLf
            testoBuffer = testoBuffer & "; " & CInt(Gettoniera.Prodotto) & vbCrLf
            testoBuffer = testoBuffer & "; ProductName=" & Application.ProductName & vbCrLf
            testoBuffer = testoBuffer & "; ProductVersion=" & Application.ProductVersion & vbCrLf
            testoBuffer = testoBuffer & ";" & vbCrLf
            testoBuffer = testoBuffer & ";*************************************" & vbCrLf
            testoBuffer = testoBuffer & "[VersioneFile]" & vbCrLf
            testoBuffer = testoBuffer & "versione=" & 1 & vbCrLf
            testoBuffer = testoBuffer & "scheda=" & Gettoniera.Scheda & vbCrLf
            testoBuffer = testoBuffer & "software=" & Application.ProductVersion & vbCrLf
            testoBuffer = testoBuffer & "prodotto=" & Gettoniera.Prodotto.ToString & vbCrLf
            testoBuffer = testoBuffer & ";" & vbCrLf
            testoBuffer = testoBuffer & "[AREA_PARAM]" & vbCrLf
            ' Gettoniera.ScriviFile supplies the body of [AREA_PARAM]. The reader expects each key
            ' to be an address of four hex digits and each value a hex string without separators.
            testoBuffer = testoBuffer & Gettoniera.ScriviFile

            ' WriteAllText overwrites any existing file at the path.
            System.IO.File.WriteAllText(fileName, testoBuffer)

            Return True

        Catch ex As Exception
            log.Ex("Scrivi Area Parametri su File", ex)
        End Try

        Errore = 3
        Return False
    End Function

    ''' <summary>
    ''' Shows an open dialog for files with extension sDefaultExt and returns True with fileName set
    ''' to an existing file. On failure esito gives the cause: OPERAZIONE_ANNULLATA when no name was
    ''' chosen, ERR_FILE when the file does not exist, and ERRORE on an exception.
    ''' </summary>
    Private Function Scegli_File(ByRef esito As CODICI_RESULT_COLLAUDO, ByRef fileName As String, sDefaultExt As String)
        Try
            fileName = ""
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Title = Traduci(FRASI.SCEGLI_FILE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

            If Not IsEmpty(sFileNameLast) Then
                If System.IO.File.Exists(sFileNameLast) Then
                    OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(sFileNameLast)
                End If
            Else
                OpenFileDialog1.InitialDirectory = Application.StartupPath & "\FILES"
            End If
            OpenFileDialog1.DefaultExt = sDefaultExt
            OpenFileDialog1.Filter = "Text files (*." & sDefaultExt & ")|*." & sDefaultExt & "|All files (*.*)|*.*"

            OpenFileDialog1.ShowDialog()

            fileName = OpenFileDialog1.FileName
            If IsEmpty(fileName) Then
                log.Err("Scegli_File! IsEmpty(fileName)!")

                esito = CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA
                Return False
            End If
            If Not System.IO.File.Exists(fileName) Then
                log.Err("Scegli_File: File non esiste! filename=" & fileName)

                esito = CODICI_RESULT_COLLAUDO.ERR_FILE
                Return False
            End If

            sFileNameLast = fileName

            Return True
        Catch ex As Exception
            log.Ex("Scegli_File", ex)
        End Try

        esito = CODICI_RESULT_COLLAUDO.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Loads a parameter file into Gettoniera. The file is checked for version and product, then
    ''' each [AREA_PARAM] entry is decoded into a byte image that Gettoniera.LeggiFile receives
    ''' whole. Returns False with esito set to ERR_FILE, ERR_FILE_NON_VALIDO or ERRORE, or to the
    ''' code left by Scegli_File.
    ''' </summary>
    Private Function Leggi_Da_File_(ByRef esito As CODICI_RESULT_COLLAUDO, Optional fileName As String = "")
        Try
            ' The bounds are 0 to 2048, so the image holds 2049 bytes indexed by offset from the
            ' first coin address; bytes not present in the file stay zero.
            Dim ar(2048) As Byte
            Dim ii_pmmm As Integer
            Dim ii As Integer
            Dim indirizzo As Integer

            ' The hex string converts to 256, which is stored in info_procedura.indirizzo_iniziale
            ' after a successful load.
            ii = "&H" & "0100"

            '--------------------
            ' apre la finestra dialog per scegliere il file
            If IsEmpty(fileName) Then
                If Not Scegli_File(esito, fileName, Gettoniera.Prodotto.ToString) Then
                    log.Err("Leggi_Da_File! Scegli_File=false")
                    Return False
                End If
            Else
                If Not System.IO.File.Exists(fileName) Then
                    log.Err("Leggi_Da_File: non esiste! fileName=" & fileName)

                    esito = CODICI_RESULT_COLLAUDO.ERR_FILE
                    Return False
                End If
            End If

            '----------------------------------------------
            ' apro il file
            Dim objIniFiles As New cIniFiles(fileName)
            Dim sItem As String
            Dim sItemValue As String
            Dim countByte As Integer = 0
            Dim buffer_hex As Byte() = Nothing
            Dim pp As String() = Nothing
            Dim tot_keys As Integer = 0

            ' A file without a version key reads as 0 and is rejected.
            Dim iVersioneFile As Integer = objIniFiles.GetInteger("VersioneFile", "versione", 0)
            If iVersioneFile < 1 Then
                log.Err("Leggi_Da_File! iVersioneFile=" & CStr(iVersioneFile))
                esito = CODICI_RESULT_COLLAUDO.ERR_FILE_NON_VALIDO
                Return False
            End If
            Dim ProdottoFile As String
            ProdottoFile = objIniFiles.GetString("VersioneFile", "prodotto", CInt(0))
            If ProdottoFile <> Gettoniera.Prodotto.ToString Then
                log.Err("Leggi_Da_File! ProdottoFile=" & ProdottoFile)
                esito = CODICI_RESULT_COLLAUDO.ERR_FILE_NON_VALIDO
                Return False
            End If


            ' GetListOfKey fills pp with the key names and returns how many there are.
            tot_keys = objIniFiles.GetListOfKey("AREA_PARAM", pp)
            If tot_keys > 0 Then
                For i As Integer = 0 To tot_keys - 1
                    sItem = pp(i)
                    sItemValue = ""
                    sItemValue = objIniFiles.GetString("AREA_PARAM", sItem, "")
                    ' Only four-character keys that have a value are used; all other keys are
                    ' ignored. A file whose keys all have other lengths therefore ends with
                    ' countByte at 0.
                    If sItem.Length = 4 And Not IsEmpty(sItemValue) Then
                        ' A key of "01A0" becomes &H01A0 = 416. Subtracting the Moneta01 address
                        ' of the ARM or FreeScale memory map turns it into an index into ar, and
                        ' the decoded bytes fill ar from that index onward.
                        indirizzo = "&H" & sItem
                        ii_pmmm = indirizzo - If(Gettoniera.ARM, MemoriaARM.Moneta01, MemoriaFreeScale.Moneta01)

                        If RicostruisciArrayDaStringaHexSenzaSeparatori(sItemValue, buffer_hex, 0) Then
                            For j As Integer = 0 To UBound(buffer_hex)
                                ar(ii_pmmm + j) = buffer_hex(j)
                                countByte += 1
                            Next
                        End If
                    End If
                Next
            End If

            ' A file with valid headers but no usable parameter bytes is reported as ERR_FILE
            ' instead of being loaded.
            If Not (countByte > 0) Then
                log.Err("Leggi_Da_File: countByte=" & CStr(countByte))
                esito = CODICI_RESULT_COLLAUDO.ERR_FILE
                Return False
            End If

            Gettoniera.LeggiFile(ar)

            info_procedura.indirizzo_iniziale = ii


            Return True
        Catch ex As Exception
            log.Ex("Leggi_Da_File", ex)
        End Try

        esito = CODICI_RESULT_COLLAUDO.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Runs the main-board firmware upgrade from info_procedura.fileNameU19 through an upgrade
    ''' control shown on this form. On failure esito is mapped from the upgrade result by
    ''' Get_Codice_Da_Err_Upgrade; on success esito is left unchanged.
    ''' </summary>
    Private Function Aggiornamento_Fw(ByRef esito As CODICI_RESULT_COLLAUDO) As Boolean

        Try
            Dim esito_operazione As Boolean = False
            Dim esito_upgrade As UserControlUpgradeFw.RISULTATO_UPGRADE
            Dim flag_upgrade_eseguito As Boolean
            ' Downgrades are allowed unless the slow-update flag is set in the configuration.
            Dim downgrade_abilitato As Boolean = Not prmConfig.flag_aggiorna_slow
            Dim flag_controllo_matricola As Boolean = True
            Dim nomeFileHexDaAggiornare = info_procedura.fileNameU19
            Dim flag_controllo_prodotto As Boolean = True

            Dim userUpgradeFw As UserControlUpgradeFw = New UserControlUpgradeFw()

            userUpgradeFw.Visible = False
            Me.Controls.Add(userUpgradeFw)
            userUpgradeFw.Top = 200
            ' Centres the control horizontally: a form 900 wide with a control 500 wide gives Left
            ' 200.
            userUpgradeFw.Left = CInt((Me.Width - userUpgradeFw.Width) / 2)
            userUpgradeFw.Visible = True
            userUpgradeFw.BringToFront()

            ' Passing Not flag_controllo_matricola gives False for that argument, while the
            ' product check is passed as True.
            If userUpgradeFw.StartUpgradeFwMain(nomeFileHexDaAggiornare, objGetto.objCCTalk, esito_upgrade, Not flag_controllo_matricola, downgrade_abilitato, UserControlUpgradeFw.TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.GETTONIERA, flag_upgrade_eseguito, False, False, flag_controllo_prodotto) Then
                log.Msg("Aggiornamento_Fw: ok! flag_upgrade_eseguito=" & flag_upgrade_eseguito, True)
                esito_operazione = True
            Else
                log.Err("Aggiornamento_Fw: esito_upgrade=" & esito_upgrade.ToString)
                esito = ModuleCodiciErrore.Get_Codice_Da_Err_Upgrade(esito_upgrade)
                esito_operazione = False
            End If


            ' After either outcome the control is removed and disposed, so it does not stay on top
            ' of the form.
            Me.Controls.Remove(userUpgradeFw)
            userUpgradeFw.Dispose()
            userUpgradeFw = Nothing


            Return esito_operazione
        Catch ex As Exception
            log.Ex("Aggiornamento_Fw", ex)
        End Try

        esito = CODICI_RESULT_COLLAUDO.ERRORE
        Return False
    End Function


    ''' <summary>
    ''' Follows the same flow as Aggiornamento_Fw but for the separator. The file comes from
    ''' fileNameU20Hex, and the upgrade goes through StartUpgradeFwTunnel on the same objCCTalk.
    ''' </summary>
    Private Function Aggiornamento_Fw_Separatore(ByRef esito As CODICI_RESULT_COLLAUDO) As Boolean

        Try
            Dim esito_operazione As Boolean = False
            Dim esito_upgrade As UserControlUpgradeFw.RISULTATO_UPGRADE
            Dim flag_upgrade_eseguito As Boolean
            Dim downgrade_abilitato As Boolean = Not prmConfig.flag_aggiorna_slow
            Dim flag_controllo_matricola As Boolean = True
            Dim nomeFileHexDaAggiornare = info_procedura.fileNameU20Hex
            Dim flag_controllo_prodotto As Boolean = True

            Dim userUpgradeFw As UserControlUpgradeFw = New UserControlUpgradeFw()

            userUpgradeFw.Visible = False
            Me.Controls.Add(userUpgradeFw)
            userUpgradeFw.Top = 200
            userUpgradeFw.Left = CInt((Me.Width - userUpgradeFw.Width) / 2)
            userUpgradeFw.Visible = True
            userUpgradeFw.BringToFront()

            If userUpgradeFw.StartUpgradeFwTunnel(nomeFileHexDaAggiornare, objGetto.objCCTalk, esito_upgrade, Not flag_controllo_matricola, UserControlUpgradeFw.TIPOLOGIA_DISPOSITIVO_DA_AGGIORNARE.SEPARATORE_BRATEVIA, False) Then
                log.Msg("Aggiornamento_Fw: ok! flag_upgrade_eseguito=" & flag_upgrade_eseguito, True)
                esito_operazione = True
            Else
                log.Err("Aggiornamento_Fw: esito_upgrade=" & esito_upgrade.ToString)
                esito = ModuleCodiciErrore.Get_Codice_Da_Err_Upgrade(esito_upgrade)
                esito_operazione = False
            End If


            Me.Controls.Remove(userUpgradeFw)
            userUpgradeFw.Dispose()
            userUpgradeFw = Nothing


            Return esito_operazione
        Catch ex As Exception
            log.Ex("Aggiornamento_Fw", ex)
        End Try

        esito = CODICI_RESULT_COLLAUDO.ERRORE
        Return False
    End Function


    ''' <summary>
    ''' Saves the parameters through SalvaFile under BACKUP in the application folder, without a
    ''' dialog. Returns False on failure; esito is set to ERRORE only when an exception escapes,
    ''' because SalvaFile reports its own failures through Errore.
    ''' </summary>
    Private Function ScriviFileBackup(ByRef esito As CODICI_RESULT_COLLAUDO)

        Try
            log.Msg("Backup...", True)

            Dim dirname As String = Application.StartupPath & "\BACKUP"
            Dim fnBackup As String

            '----------------------------------------------------------
            ' BACKUP FILE; GESTIONE DEI NUMERI DI SERIALE SENZA BACKUP FILE; CAMBI DI MATRICOLA / SCHEDA
            '----------------------------------------------------------
            fnBackup = dirname & "\backup_" & Gettoniera.Seriale.Trim & "_"
            ' The name is backup_<serial>_ followed by the date as yyyyMMdd when backups are
            ' flagged as already present, or by 0 otherwise. With the date form, a second backup
            ' on the same day overwrites the first.
            If info_procedura.flagEsistonoFileBackup Then
                fnBackup = fnBackup & String.Format("{0:yyyyMMdd}", DateTime.Now) & ".txt"
            Else
                fnBackup = fnBackup & "0.txt"
            End If

            If Not SalvaFile(fnBackup) Then
                log.Err("Backup - False")
                Return False
            End If

            log.Msg("Backup - Ok", True)
            Return True

        Catch ex As Exception
            log.Ex("Scrivi_Variabili_Su_File_BackUp", ex)
        End Try

        esito = CODICI_RESULT_COLLAUDO.ERRORE
        Return False
    End Function

    ''' <summary>
    ''' Returns True when BACKUP holds at least one file matching backup_&lt;serial&gt;_*.txt, and
    ''' puts their paths in fileList. The serial is trimmed as in ScriviFileBackup, so both build
    ''' the same prefix.
    ''' </summary>
    Public Function EsisteFileBackup(sSerialNumberMicro As String, Optional ByRef fileList As String() = Nothing) As Boolean

        ' Errors such as a missing BACKUP folder are ignored, and execution continues to the
        ' emptiness test.
        On Error Resume Next
        Dim prefissoNomeFile As String = "backup_" & sSerialNumberMicro.Trim & "_"

        Dim dirname As String = Application.StartupPath & "\BACKUP"

        fileList = IO.Directory.GetFiles(dirname, prefissoNomeFile & "*.txt")

        If IsEmpty(fileList) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Disposes this form.
    ''' </summary>
    Private Sub TerminaProgramma()
        Dispose()
    End Sub


    ''' <summary>
    ''' Cerca Il Seriale Della Gettoniera connessa
    ''' - iCurrentCom Ha La Precedenza Perché E' La Com Su Cui E' Collegato Il Convertitore Rs232ttl
    ''' -  Per La Revision Tool; Viene Scritto resp->param_address=19 che default quindi non viene scritto sulla scheda; e viene utilizzato quindi 100 per il broadcast
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CercaSerialeEGettoniera() As Boolean
        Dim i_page As Integer = 0
        Dim objCC As CMyCCTalk = objGetto.objCCTalk

        Dim listaPorteCom() As String
        listaPorteCom = ElencoPorteSeriali()
        ' The configured port is tried first. With ports {COM1, COM3, COM5} and port_number 5,
        ' COM5 is swapped with the first entry, giving {COM5, COM3, COM1}; when the port is
        ' absent, the order is unchanged.
        Dim ultimaPortaRicercata = "COM" & prmConfig.port_number

        Dim indexPortaDaCercare As Integer
        For indexPortaDaCercare = 0 To UBound(listaPorteCom)
            If listaPorteCom(indexPortaDaCercare) = ultimaPortaRicercata Then
                If indexPortaDaCercare > 0 Then
                    listaPorteCom(indexPortaDaCercare) = listaPorteCom(0)
                    listaPorteCom(0) = ultimaPortaRicercata
                End If
                Exit For
            End If
        Next

        ' With no serial ports, an Eccezione with code 4 is thrown instead of returning False.
        If IsEmpty(listaPorteCom) Then
            log.Err("Cerca Gettoniera; Nessuna porta disponibile")
            Throw New Eccezione(4, "")
        End If
        For Each portaCom As String In listaPorteCom
            log.Msg("Cerca Gettoniera; porta=" & portaCom, True)

            ' Port names are expected to be a three-letter prefix followed by the number, so
            ' "COM12" gives 12.
            Dim portanoAsCOM = CInt(portaCom.Substring(3))

            Dim timeBetweenRetry As Integer
            ' A longer interval between open retries is used when RTS is enabled: 500 instead of
            ' 100.
            If prmConfig.flagEnRts Then
                timeBetweenRetry = 500
            Else
                timeBetweenRetry = 100
            End If


            ' Each port is opened at 9600 baud; when the open fails, the port is closed and the
            ' next one is tried.
            If objGetto.objCCTalk.ComOpenConRetry(portanoAsCOM, 9600, True, prmConfig.flagEnRts, timeBetweenRetry) = False Then
                log.Err("Cerca Gettoniera; ComOpenConRetry= false")
                objGetto.objCCTalk.ComClose()
            Else
                log.Msg("Cerca Gettoniera; ComOpenConRetry= Ok", True)
                ' When CercaSulBus finds the device, the port number is saved to the configuration
                ' so the next search starts there.
                If CercaSulBus(objCC) Then
                    Errore = 0
                    prmConfig.port_number = portanoAsCOM
                    log.Msg("Cerca Gettoniera= Ok", True)
                    Return True
                End If
            End If
        Next

        ' With automatic search enabled, the saved port is cleared after a failed search, so no
        ' port is preferred next time.
        If prmConfig.flagEnRicercaAuto = True Then
            prmConfig.port_number = 0
        End If
        log.Err("Cerca Gettoniera - Dispositivo Non Trovato")
        ' The thrown code is the current Errore when it equals NUMERO_LIVELLI_BONUS (10), and 34
        ' otherwise; a failed search never returns False.
        If Errore = NUMERO_LIVELLI_BONUS Then
            Throw New Eccezione(Errore, "")
        Else
            Throw New Eccezione(34, "")
        End If


    End Function

#End Region

#Region "Interfaccia per collaudatore"
    '*************************************************************************************************************************************
    '*** P R O P R I E T A
    '*************************************************************************************************************************************


#End Region

End Class
