Imports System.IO
Imports System.Reflection

' The tests share the program's globals (prmConfig, Config.ini, the working folder): one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start: Config.ini read with its defaults and written back, through cIniFiles.
''' </summary>
Public Class StartTests

    Private Shared Function NuovaCartella() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "solvotor_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub Config_SalvataEPoiLetta_RestaUguale()
        FILE_CONFIG = Path.Combine(NuovaCartella(), "Config.ini")
        Assert.True(Load_Config())
        Assert.False(prmConfig.file_exist)
        Assert.Equal(1, prmConfig.port_number)
        Assert.True(prmConfig.flagEnRicercaAuto)

        prmConfig.port_number = 7
        prmConfig.flagEnRts = True
        prmConfig.flagEnRicercaAuto = False
        prmConfig.language = LINGUE.ITA
        prmConfig.elenco_sigle_valute = {"EU", "US"}
        prmConfig.backup_max_giorni_da_tenere = 30
        Assert.True(Save_Config())

        prmConfig = Nothing
        Assert.True(Load_Config())
        Assert.True(prmConfig.file_exist)
        Assert.Equal(7, prmConfig.port_number)
        Assert.True(prmConfig.flagEnRts)
        Assert.False(prmConfig.flagEnRicercaAuto)
        Assert.Equal(LINGUE.ITA, prmConfig.language)
        Assert.Equal({"EU", "US"}, prmConfig.elenco_sigle_valute)
        Assert.Equal(30, prmConfig.backup_max_giorni_da_tenere)
    End Sub

    ''' <summary>
    ''' FormStart.Main as FormStart_Load runs it (that handler, which ends the process after Main,
    ''' is taken off), the user answering the language dialog and message boxes and leaving with
    ''' Esci once the main window is idle. Returns what was shown.
    ''' </summary>
    Private Shared Function Avvia() As List(Of String)
        Dim visti As New List(Of String)
        Dim fs = Global.SolvoTor.My.MyProject.Forms.FormStart
        Dim carica = GetType(FormStart).GetMethod("FormStart_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        RemoveHandler fs.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), fs, carica), EventHandler)
        Dim fermo = 0
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.GetType.Name = "MessageBoxForm" Then
                                       visti.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf TypeOf f Is FormLingua AndAlso f.Visible Then
                                       visti.Add("FormLingua")
                                       DirectCast(f, FormLingua).ComboBoxLingua.SelectedIndex = LINGUE.ITA
                                       DirectCast(f, FormLingua).ButtonOk.PerformClick()
                                   ElseIf TypeOf f Is FormGettoMod AndAlso f.Visible Then
                                       Dim campo = Function(n As String) GetType(FormGettoMod).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                       fermo = If(CInt(campo("stato_automa")) = 0 AndAlso Not CBool(campo("flag_req_start")), fermo + 1, 0)
                                       If fermo = 5 Then DirectCast(f, FormGettoMod).ButtonEsci.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            VERSIONE_SW = Application.ProductVersion
            GetType(FormStart).GetMethod("Main", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fs, Nothing)
        Finally
            t.Dispose()
            Global.SolvoTor.My.MyProject.Forms.FormStart = Nothing
        End Try
        Return visti
    End Function

    <Fact>
    Public Sub Avvio_LinguaChiestaSoloSenzaConfig_LogEBackupPotati_ConfigScrittaAllUscita()
        Dim cartella = NuovaCartella()
        FILE_CONFIG = Path.Combine(cartella, "Config.ini")
        Directory.SetCurrentDirectory(cartella)          ' no COMn here: no device attached
        Dim logVecchio = Path.Combine(log.PathDir, "Log_20200101.txt")
        File.WriteAllText(logVecchio, "")
        File.SetLastWriteTime(logVecchio, Date.Now.AddDays(-40))
        File.Delete(log.GetFileName())                  ' so the first line of the day starts a new file
        Dim backup = Path.Combine(Application.StartupPath, "BACKUP", "backup_" & Guid.NewGuid.ToString("N"))
        Try
            ' First start: no Config.ini, so the language is asked; the automatic read finds no
            ' device and says so; Esci writes Config.ini with the defaults.
            Dim visti = Avvia()
            Assert.Equal("FormLingua", visti(0))
            Assert.Contains(visti, Function(m) m.Contains("(" & CInt(CODICI_RESULT_COLLAUDO.ERR_SERIALE) & ")"))
            Assert.True(File.Exists(log.GetFileName()))
            Assert.False(File.Exists(logVecchio))
            Dim ini As New cIniFiles(FILE_CONFIG)
            Assert.Equal("ITA", ini.GetString("Opzioni", "Language", ""))
            Assert.Equal(1, ini.GetInteger("Seriale", "com", 0))

            ' Second start: Config.ini with a key missing, super user, pruning after 7 days.
            ini.DeleteKey("Admin", "enable_log_comm")
            ini.WriteString("Admin", "user", "superman")
            ini.WriteBoolean("Admin", "flag_enable_auto_start", False)
            ini.WriteInteger("Admin", "backup_max_giorni_da_tenere", 7)
            File.WriteAllText(backup & "_vecchio.txt", "")
            File.SetLastWriteTime(backup & "_vecchio.txt", Date.Now.AddDays(-8))
            File.WriteAllText(backup & "_nuovo.txt", "")
            visti = Avvia()
            Assert.Empty(visti)
            Assert.True(prmConfig.flag_enable_super_user)
            Assert.Equal(LINGUE.ITA, lingua_impostata)
            Assert.False(File.Exists(backup & "_vecchio.txt"))
            Assert.True(File.Exists(backup & "_nuovo.txt"))
            Assert.False(ini.GetBoolean("Admin", "enable_log_comm", True))
            Assert.Equal(7, ini.GetInteger("Admin", "backup_max_giorni_da_tenere", 0))
        Finally
            File.Delete(backup & "_nuovo.txt")
            lingua_impostata = LINGUE.ENG
        End Try
    End Sub
End Class
