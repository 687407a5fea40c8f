Imports System.IO

''' <summary>
''' Jobs 2 (find the device) and 3 (read from the device), from the main window's buttons against
''' the stand-in.
''' </summary>
Public Class DeviceTests

    <Fact>
    Public Sub Cerca_TrovaLaGettonieraSuCOM3()
        Using p As New Programma("fs")
            Dim esito = p.Premi(p.Form.ButtonCercaGetto)
            Assert.EndsWith(": OK", esito)
            Assert.Contains(p.Messaggi, Function(m) m.Contains("COM3"))
            Assert.Equal(3, prmConfig.port_number)
            Assert.Equal("AL66", p.Form.txtProduct.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub Leggi_RiempieLeSchedeEScriveIlBackup(ByVal profilo As String)
        Using p As New Programma(profilo)
            Dim esito = p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.EndsWith(": OK", esito)
            Dim g = p.Form.Gettoniera
            Assert.Equal(profilo = "arm", g.ARM)
            Assert.True(g.AreaP.Monete(0).Abilitata)
            Assert.Contains(p.Form.tabCanali, p.Form.TabControl1.TabPages.Cast(Of TabPage))
            Dim riga As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 0)
            Assert.True(riga.Enabled)
            Dim backup = Path.Combine(Application.StartupPath, "BACKUP")
            Assert.NotEmpty(Directory.GetFiles(backup, "backup_" & g.Seriale & "_*"))
        End Using
    End Sub
End Class
