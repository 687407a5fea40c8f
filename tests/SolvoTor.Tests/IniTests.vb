Imports System.IO

''' <summary>
''' The INI rules that Config.ini, parameter files and backups rest on (cIniFiles).
''' </summary>
Public Class IniTests

    ''' <summary>
    ''' A fresh GUID in the name gives each test its own INI file. xUnit builds a new instance of
    ''' the class for every test, so each test starts with a file that does not exist yet.
    ''' </summary>
    Private ReadOnly percorso As String = Path.Combine(Path.GetTempPath(), "solvotor_" & Guid.NewGuid.ToString("N") & ".ini")

    <Fact>
    Public Sub FileMancante_DaIDefault()
        ' Nothing has been written to this file, so every getter has to fall back to the default
        ' it was given.
        Dim ini As New cIniFiles(percorso)
        Assert.Equal("x", ini.GetString("Seriale", "com", "x"))
        Assert.Equal(5, ini.GetInteger("Seriale", "com", 5))
        Assert.True(ini.GetBoolean("Admin", "enable_log", True))
        Dim lista As String() = {"EU"}
        ' A missing key makes GetBufferString return False and leaves the caller's array exactly
        ' as it was, here still {"EU"}.
        Assert.False(ini.GetBufferString("Coin", "Valute", lista))
        Assert.Equal({"EU"}, lista)
        ' GetListOfKey returns the number of keys, and an empty or missing section gives 0 even
        ' when Nothing is passed for the list.
        Assert.Equal(0, ini.GetListOfKey("Seriale", Nothing))
    End Sub

    <Fact>
    Public Sub ValoriScrittiERiletti_ChiaviMancantiENonNumeriche()
        Dim ini As New cIniFiles(percorso)
        ini.WriteInteger("Seriale", "com", 12)
        ini.WriteBoolean("Seriale", "usa_rts", True)
        ini.WriteString("Admin", "user", "superman")
        ini.WriteString("Admin", "aggiorna_slow", "forse")
        ' Section and key names are matched without regard to case. This write therefore replaces
        ' com in [Seriale] rather than adding a key, which is why 13 is read back and only two
        ' keys are counted.
        ini.WriteInteger("SERIALE", "Com", 13)

        Assert.Equal(13, ini.GetInteger("Seriale", "com", 1))
        Assert.True(ini.GetBoolean("Seriale", "usa_rts", False))
        Assert.Equal("superman", ini.GetString("admin", "USER", ""))
        ' A value that is not a number, such as "superman", makes GetInteger return the default.
        Assert.Equal(4, ini.GetInteger("Admin", "user", 4))
        ' A word that is not a boolean, such as "forse", reads as False even when the default is
        ' True.
        Assert.False(ini.GetBoolean("Admin", "aggiorna_slow", True))
        Assert.Equal("d", ini.GetString("Admin", "assente", "d"))
        Assert.Equal("d", ini.GetString("Assente", "user", "d"))
        Dim chiavi As String() = Nothing
        ' Keys come back in the order they were written and keep the case of their first write:
        ' "Com" did not rename com.
        Assert.Equal(2, ini.GetListOfKey("Seriale", chiavi))
        Assert.Equal({"com", "usa_rts"}, chiavi)

        ' Deleting a key or a whole section leaves later reads on their defaults, and the other
        ' sections are untouched.
        ini.DeleteKey("Admin", "user")
        Assert.Equal("", ini.GetString("Admin", "user", ""))
        ini.DeleteSection("Seriale")
        Assert.Equal(1, ini.GetInteger("Seriale", "com", 1))
        Assert.Equal("forse", ini.GetString("Admin", "aggiorna_slow"))
    End Sub

    <Fact>
    Public Sub Liste_ScritteERilette()
        Dim ini As New cIniFiles(percorso)
        ini.WriteBufferString("Coin", "Valute", {"EU", "CH", "GB"})
        ini.WriteBufferInteger("Coin", "Valori", {1, -2, 300})
        ' This list is written by hand, separated by ';'. An element that is not a number ("x") is
        ' read as 0, so the result is {1, 0, 3}.
        File.AppendAllText(percorso, "[Altro]" & vbCrLf & "lista=1;x;3" & vbCrLf)

        Dim valute As String() = Nothing
        ' The output array may start as Nothing; it is filled with the stored list.
        Assert.True(ini.GetBufferString("Coin", "Valute", valute))
        Assert.Equal({"EU", "CH", "GB"}, valute)
        Dim valori As Integer() = Nothing
        Assert.True(ini.GetBufferInteger("Coin", "Valori", valori))
        Assert.Equal({1, -2, 300}, valori)
        ' Reusing valori shows that the array is replaced by the new list, not merged with the old
        ' one.
        Assert.True(ini.GetBufferInteger("Altro", "lista", valori))
        Assert.Equal({1, 0, 3}, valori)
    End Sub
End Class
