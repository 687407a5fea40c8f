Imports System.IO

' The tests share the program's globals (prmConfig, Config.ini, the working folder): one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Job 1 (start): Config.ini read with its defaults and written back, through cIniFiles.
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
End Class
