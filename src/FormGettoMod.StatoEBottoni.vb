Imports System.IO
Imports System.Threading.Thread
Imports BrateviaClassLibrary


Partial Public Class FormGettoMod
    Inherits System.Windows.Forms.Form






    ''' <summary>
    ''' Imposta StatusLabel sul Msg Vuoto.
    ''' </summary>
    Private Sub SetMsgVuoto()
        ToolStripStatusLabelAutoma.Text = ""
        ToolStripStatusLabelAutoma.ForeColor = Color.Blue
    End Sub


    ''' <summary>
    ''' Imposta StatusLabel con il messaggio "Attendere...".
    ''' </summary>
    Private Sub SetMsgInCorso()
        ToolStripStatusLabelAutoma.Text = Traduci(FRASI.ATTENDERE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ToolStripStatusLabelAutoma.ForeColor = Color.Blue
    End Sub


    ''' <summary>
    ''' Imposta StatusLabel sul risultato dell'azione richiesta come Riuscita (OK).
    ''' </summary>
    Private Sub SetResultOk()
        Select Case azione_richiesta
            ' For these actions the routines write their own partial results, so the label is only
            ' cleared here. The text is empty, and the Green colour applies to whatever those
            ' routines write next.
            Case AZIONI.AGGIORNAMENTO_FW, AZIONI.UPGRATE_SORTER
                'in caso di aggiornamento o di upgrade hardware, le versioni raggruppano più azioni distinte, l'impostazione parziale OK viene quindi impostata dalle routine
                ToolStripStatusLabelAutoma.Text = ""
                ToolStripStatusLabelAutoma.ForeColor = Color.Green
            Case Else
                Dim sAzione As String = TraduciAzione(azione_richiesta)
                sAzione = sAzione.ToUpper
                ToolStripStatusLabelAutoma.Text = sAzione & " : OK"
                ToolStripStatusLabelAutoma.ForeColor = Color.Green
        End Select

        ' The outcome is stored for the procedure even when the label is cleared.
        info_procedura.risultato = CODICI_RESULT_COLLAUDO.OK
    End Sub


    ''' <summary>
    ''' Imposta StatusLabel sul risultato dell'azione richiesta come Risultato di Errore (NON OK).
    ''' </summary>
    ''' <param name="codice">Codice Errore di collaudo.</param>
    ''' <param name="sMessaggioPerUtente">Messaggio da mostrare all'utente in caso si desideri uno specifico messaggio oltre a quello tradotto del codice di errore. (Molto spesso utilizzato per segnalare un numero errore dello strumento, e.g. del Micro o della Monetina).</param>
    Private Sub SetResultError(ByVal codice As CODICI_RESULT_COLLAUDO, Optional ByVal sMessaggioPerUtente As String = "")
        Dim sAzione As String = TraduciAzione(azione_richiesta)
        sAzione = sAzione.ToUpper

        Select Case codice
            ' A cancelled operation is shown in silver with no message box.
            Case CODICI_RESULT_COLLAUDO.OPERAZIONE_ANNULLATA

                sAzione = sAzione & " : " & Traduci(FRASI.DESC_OPERAZIONE_ANNULLATA, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)

                ToolStripStatusLabelAutoma.Text = sAzione
                ToolStripStatusLabelAutoma.ForeColor = Color.Silver
            Case Else
                sAzione = sAzione & " : " & Traduci(FRASI.ERRORE, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO) & " (" & codice & ")"

                ToolStripStatusLabelAutoma.Text = sAzione
                ToolStripStatusLabelAutoma.ForeColor = Color.Red

                ' A caller-supplied message replaces the translated description of the code rather
                ' than adding to it.
                If Not (IsEmpty(sMessaggioPerUtente)) Then
                    sAzione = sAzione & ControlChars.NewLine & sMessaggioPerUtente
                Else
                    sAzione = sAzione & ControlChars.NewLine & TraduciCodiciRisultato(codice).ToString
                End If

                MostraMessageBox_Error(sAzione, "")


        End Select

        ' The error code is stored for every case, cancellation included.
        info_procedura.risultato = codice
    End Sub

    Private Sub DisabilitaBottoniPerUtente()
        AbilitaBottoniPerUtente(False)
    End Sub

    Private Sub AbilitaBottoniPerUtente(Optional ByVal flagAbilita As Boolean = True)
        Dim flag_getto_collegata As Boolean
        flag_getto_collegata = False
        If Not (Gettoniera Is Nothing) Then
            ' A device counts as connected only when its Tipo is not Undefined.
            flag_getto_collegata = (Gettoniera.Tipo <> Tipo.Undefined)
        End If

        ' Tabs are removed and re-added on every call, so the order of the Add calls below is the
        ' tab order. tabInfo is always index 0. Index 0 is selected first: under Mono, clearing
        ' with focus inside a later selected page reads a tab index that is already gone.
        TabControl1.SelectedIndex = 0
        TabControl1.TabPages.Clear()
        TabControl1.TabPages.Add(tabInfo)
        AbilitaToolStripMenuItem.Visible = False
        AbilitaToolStripMenuItem.Enabled = False

        If (flagAbilita) Then
            pnlToolBar.Visible = True
            MenuStrip1.Enabled = True
            If (flag_getto_collegata) Then
                TabControl1.Enabled = True
            Else
                TabControl1.Enabled = False
                ButtonBackup.Visible = False
                ' Index 0 is tabInfo, the only page present at this point.
                TabControl1.SelectedIndex = 0
            End If

            ButtonOpenFile.Visible = flag_getto_collegata
            ButtonSalvaFile.Visible = flag_getto_collegata

            ' Writing to the device is hidden while the DIP switches are on.
            ButtonScriviSuDevice.Visible = If(flag_getto_collegata, Not Gettoniera?.DIPSwitchOn, False)

            ButtonAggiornaFw.Visible = flag_getto_collegata And prmConfig.flag_enable_upgrade_fw

            'abilita i tasti del programmatore se:
            '   - ho una gettoniera collegate CCTALK 
            '   - e la gettoniera non 66Speedy o 66Speedy non identificata => in questo modo è possibile effettuare le operazioni nel caso le gettoniere non avessero il bluetooth 
            ButtonTestHw.Visible = If(Gettoniera?.Tipo = Tipo.CCTalk_Italy, Not Gettoniera?.Prodotto = Prodotto.AL66SPEEDY, False) Or flag_getto_collegata
            ' With Gettoniera Nothing, the null-conditional comparison yields Nothing and If takes
            ' the False branch.
            ButtonTestMonete.Visible = If(Gettoniera?.Tipo = Tipo.CCTalk_Italy, True, False) Or flag_getto_collegata
            ButtonProgramMonete.Visible = flag_getto_collegata

            btnModalita.Visible = If(Gettoniera?.Prodotto = Prodotto.AL55, True, False) And flag_getto_collegata

            '---------------

            'blocco reset al 55 che necessita i dip con funzionalità opzionale disattivata per la gettoniera
            Try
                If Not (IsEmpty(Gettoniera)) Then
                    'FUNZIONALITA ABILITAZIONE 66 con 55
                    If (Gettoniera?.Prodotto = Prodotto.AL55 And (Gettoniera.AreaP.Opzioni2Dipswitch And 1) <> 0) Then btnModalita.Visible = False

                End If

            Catch ex As Exception

            End Try


            ButtonCercaGetto.Enabled = True
            ButtonEsci.Enabled = True
            ButtonLeggiDaDevice.Enabled = True

            mnuStrumenti.Enabled = flag_getto_collegata
            RipristinoParamteriDiFabbricaToolStripMenuItem.Enabled = flag_getto_collegata

            btn_upgradeSorter.Enabled = flag_getto_collegata

            ' With super user on, the Tools menu is enabled even when no device is connected.
            If (prmConfig.flag_enable_super_user) Then
                mnuStrumenti.Enabled = True
                AbilitaToolStripMenuItem.Visible = True
                AbilitaToolStripMenuItem.Enabled = True
            End If



            ' This overrides the visibility set earlier from prmConfig.flag_enable_upgrade_fw. The
            ' button shows only with a device connected and a licence file that Leggi and
            ' Controlla both pass without throwing.
            ButtonAggiornaFw.Visible = False
            If (flag_getto_collegata And File.Exists(PATH_LICENZA)) Then
                Dim lic As New Licenza("prova")
                lic.FileName = PATH_LICENZA
                Try
                    lic.Leggi()
                    lic.Controlla()
                    'se la licenza è ok
                    ButtonAggiornaFw.Visible = True
                Catch ex As Exception
                    'se la licenza non è valida
                    ButtonAggiornaFw.Visible = False
                End Try
            End If

        Else
            ' Disabling hides the toolbar and menu but still rebuilds the tab list below.
            TabControl1.Enabled = False
            MenuStrip1.Enabled = False
            pnlToolBar.Visible = False
            ButtonAggiornaFw.Visible = False
        End If

        ' The tabs are added even when flagAbilita is False; TabControl1 then stays disabled.
        If (Not Gettoniera Is Nothing And flag_getto_collegata) Then

            TabControl1.TabPages.Add(tabCanali)
            If (Gettoniera.Modalita = Modalita.CCTalk) Then
                TabControl1.TabPages.Add(tabCCTalk)
            Else
                TabControl1.TabPages.Add(tabIOPulse)
            End If

            ' This is a string comparison, not a version comparison. Its result follows the
            ' project's Option Compare setting.
            If Gettoniera.ARM And Gettoniera.Software >= "u1.5 A1.0.7" Then TabControl1.TabPages.Add(tabStatistiche)

            If Not Gettoniera.Display Is Nothing AndAlso Gettoniera.AreaP.Display = 1 Then
                TabControl1.TabPages.Add(tabDisplay)
                LanguagesControl1.SetControl(Gettoniera.Display)
            End If

            If prmConfig.flag_enable_super_user Then
                TabControl1.TabPages.Add(tabParametri)
                TabControl1.TabPages.Add(tabTolleranze)
                grpDisabilitaAccumulo.Visible = True
            End If

            ' Like with "*A5*" matches the code anywhere in the software string.
            If Gettoniera.ARM And (Gettoniera.Software Like "*A5*" Or Gettoniera.Software Like "*A4*" Or Gettoniera.Software Like "*A9*" Or Gettoniera.Software Like "*A3*") Then
                TabControl1.TabPages.Add(TabPageOther)
            End If

            If Gettoniera.Modalita = Modalita.Pulse Then
                If (Gettoniera.ARM And (Gettoniera.Software Like "*A4*" Or Gettoniera.Software Like "*A9*" Or Gettoniera.Software Like "*A3*")) Then
                    TabControl1.TabPages.Add(TabPageBonus)
                End If
            End If
        Else
            'avvio da ambiente DEMO
        End If

        ' The search button is hidden only when automatic search is on and a device is connected.
        ButtonCercaGetto.Visible = Not prmConfig.flagEnRicercaAuto Or Not flag_getto_collegata


    End Sub

    Private Sub AggiornaProgressBar(ByVal valore As Integer)
        ' The value must lie between the bar's Minimum and Maximum, or the assignment throws
        ' ArgumentOutOfRangeException.
        ToolStripProgressBar1.Value = valore
    End Sub


    Private Function IsValidNumeroSerieMicro(ByVal sNumeroSerie As String) As Boolean
        Try
            ' IsNumeric also accepts strings such as "1.5", which Convert.ToInt64 then rejects
            ' with an exception. That exception is logged and the function returns False.
            If (IsEmpty(sNumeroSerie) Or Not (IsNumeric(sNumeroSerie))) Then Return False

            Dim num As Long
            ' NUMERO_LIVELLI_BONUS is 10, so the string is parsed as a decimal number: "1234"
            ' gives 1234. Convert.ToInt64 accepts only radix 2, 8, 10 or 16; any other value
            ' throws, and the Catch below returns False.
            num = Convert.ToInt64(sNumeroSerie, NUMERO_LIVELLI_BONUS)
            ' Values of 1 or less and exactly 16777215 are rejected even when they parse.
            If (num <= 1 Or num = 16777215) Then Return False

            Return True
        Catch ex As Exception
            log.Ex("IsValidNumeroSerieMicro", ex)
        End Try

        Return False
    End Function

End Class
