Imports System.IO

''' <summary>
''' The language, settings and about menus of the main window, and the
''' translation rules they rest on.
''' </summary>
Public Class MenuTests

    ''' <summary>
    ''' The queued answer picks the language by index, with the LINGUE value used directly as the
    ''' combo index, and then presses OK. The menu click that follows opens the window the answer is
    ''' waiting for.
    ''' </summary>
    Private Shared Sub ScegliLingua(ByVal p As Programma, ByVal lingua As LINGUE)
        Programma.RispondiForm("FormLingua", Sub(f)
                                                 Dim l = DirectCast(f, FormLingua)
                                                 l.ComboBoxLingua.SelectedIndex = lingua
                                                 l.ButtonOk.PerformClick()
                                             End Sub)
        p.Form.LinguaToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub Lingua_DalMenu_TraduceLaFinestraELaConserva()
        Using p As New Programma("arm")
            Try
                Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
                ' Cancel must change nothing: the language stays ENG and the button keeps its
                ' English text.
                Programma.RispondiForm("FormLingua", Sub(f) DirectCast(f, FormLingua).ButtonAnnulla.PerformClick())
                p.Form.LinguaToolStripMenuItem.PerformClick()
                Assert.Equal(LINGUE.ENG, prmConfig.language)
                Assert.Equal("Read Data", p.Form.ButtonLeggiDaDevice.Text)

                ScegliLingua(p, LINGUE.POL)
                Assert.Equal("Odczyt Danych", p.Form.ButtonLeggiDaDevice.Text)
                Assert.Equal("Ustawienia Kanałów", p.Form.tabCanali.Text)
                Assert.Equal("Włączenie", p.Form.lblAbilita.Text)
                ' The chosen language is kept in My.Settings.Lingua under the enum's name.
                Assert.Equal("POL", Global.SolvoTor.My.Settings.Lingua)

                ScegliLingua(p, LINGUE.ITA)
                Assert.Equal("Leggi", p.Form.ButtonLeggiDaDevice.Text)
                Assert.Equal("Cambia Modalità", p.Form.btnModalita.Text)
                Assert.Equal("Abilitazione", p.Form.lblAbilita.Text)
                Assert.Equal("Licenza", p.Form.LicenzaToolStripMenuItem.Text)
                Assert.Equal("ITA", Global.SolvoTor.My.Settings.Lingua)
                ' Save_Config writes the language into FILE_CONFIG, under [Opzioni] Language.
                Assert.True(Save_Config())
                Assert.Equal("ITA", New cIniFiles(FILE_CONFIG).GetString("Opzioni", "Language", ""))
            Finally
                ' Both the global language and the setting are reset; otherwise the tests that
                ' follow would see Italian text.
                lingua_impostata = LINGUE.ENG
                Global.SolvoTor.My.Settings.Lingua = "ENG"
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Traduzione_LinguaSenzaTestoOIdIgnoto_RicadeSulDefault()
        Try
            ' 7 is cast to LINGUE as a language with no text of its own; Traduci falls back to the
            ' English phrase.
            lingua_impostata = CType(7, LINGUE)
            Assert.Equal("Read Data", Traduci(FRASI.BUTTON_LEGGI_DA_GETTO))
            lingua_impostata = LINGUE.POL
            ' TUTTO_MAIUSCOLO upper-cases the translated Polish phrase.
            Assert.Equal("ODCZYT DANYCH", Traduci(FRASI.BUTTON_LEGGI_DA_GETTO, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO))
            ' An unknown phrase id gives an empty string rather than an error.
            Assert.Equal("", Traduci(CType(9999, FRASI)))
            ' Surrounding spaces are ignored. A full language name such as "Polski" is not
            ' recognised and gives LINGUA_DEFAULT.
            Assert.Equal(LINGUE.POL, GetLinguaDaStringa(" POL "))
            Assert.Equal(LINGUA_DEFAULT, GetLinguaDaStringa("Polski"))

            Global.SolvoTor.My.Settings.Lingua = "POL"
            ' Utility.Label translates by key, and a key it does not know gives "*****".
            Assert.Equal("Licencja", Utility.Label("licenza"))
            Assert.Equal("*****", Utility.Label("nessuna"))
        Finally
            lingua_impostata = LINGUE.ENG
            Global.SolvoTor.My.Settings.Lingua = "ENG"
        End Try
    End Sub

    <Fact>
    Public Sub Impostazioni_PortaManualeLogEBackup_SalvateEInUso()
        Using p As New Programma("fs")
            Dim senzaPorta As Boolean
            ' The first OK has "set manually" checked but no port chosen. senzaPorta records that
            ' the window stayed open and that no config file was written. The second OK, with COM3
            ' chosen, saves.
            Programma.RispondiForm("FormGettoModOpzioni", Sub(f)
                                                              Dim o = DirectCast(f, FormGettoModOpzioni)
                                                              o.RadioButtonComSetManually.Checked = True
                                                              o.ButtonOk.PerformClick()
                                                              senzaPorta = Not o.IsDisposed AndAlso Not File.Exists(FILE_CONFIG)
                                                              o.ComboBoxCom.SelectedItem = "COM3"
                                                              o.CheckBoxEnLogCctalk.Checked = True
                                                              o.CheckBoxEnAutoStart.Checked = True
                                                              o.CheckBoxBackupEliminaOldFiles.Checked = True
                                                              o.NumericUpDownGiorni.Value = 30
                                                              o.ButtonOk.PerformClick()
                                                          End Sub)
            p.Form.ImpostazioniToolStripMenuItem.PerformClick()
            Assert.True(senzaPorta)
            Assert.True(p.Form.Enabled)

            Dim ini As New cIniFiles(FILE_CONFIG)
            ' The port is stored as its number (COM3 gives 3), and choosing it by hand is stored
            ' as flagEnRicercaAuto False.
            Assert.Equal(3, ini.GetInteger("Seriale", "com", 0))
            Assert.False(ini.GetBoolean("Seriale", "flagEnRicercaAuto", True))
            Assert.True(ini.GetBoolean("Admin", "enable_log_comm", False))
            Assert.True(ini.GetBoolean("Admin", "flag_enable_auto_start", False))
            Assert.Equal(30, ini.GetInteger("Admin", "backup_max_giorni_da_tenere", 0))

            ' In force: the read opens COM3 directly, with the ccTalk log on.
            Dim righe = File.ReadAllLines(log.GetFileName()).Length
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Dim nuove = File.ReadAllLines(log.GetFileName()).Skip(righe)
            ' The new log lines show the saved port opened directly.
            Assert.Contains(nuove, Function(r) r.Contains("Apri Porta Default; porta=3"))
            ' The setting is in force: the device's ccTalk object has communication logging on.
            Assert.True(p.Campo("objGetto").objCCTalk.flag_log_comunicazione)
            Assert.True(p.Form.ButtonCercaGetto.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub About_MostraProdottoEVersione()
        Using p As New Programma("fs")
            Dim testi As String() = Nothing
            Programma.RispondiForm("AboutBox1", Sub(f)
                                                    ' The labels are read before the first button closes
                                                    ' the About window.
                                                    testi = f.Controls.OfType(Of Label).Select(Function(l) l.Text).ToArray
                                                    f.Controls.OfType(Of Button).First.PerformClick()
                                                End Sub)
            p.Form.ToolStripMenuItemAbout.PerformClick()
            Dim assembly = GetType(FormGettoMod).Assembly
            Assert.Contains("SolvoTor", testi)
            ' The version shown is the one of the assembly that holds the main window.
            Assert.Contains("Version " & assembly.GetName.Version.ToString, testi)
        End Using
    End Sub
End Class
