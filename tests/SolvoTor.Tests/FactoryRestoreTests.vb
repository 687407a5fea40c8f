Imports System.IO

''' <summary>
''' The factory restore (Tools menu) against the stand-in, and the sequence it rests on.
''' </summary>
Public Class FactoryRestoreTests

    <Fact>
    Public Sub Ripristino_LetturaSeguenteMostraIValoriDiFabbrica()
        ' The stand-in's flash starts with coin 1 (factory value 50) changed to 500.
        Dim statoIniziale = Path.Combine(Path.GetTempPath(), "solvotor_" & Guid.NewGuid.ToString("N") & ".state")
        File.WriteAllLines(statoIniziale, {"profile=arm", "053A=F401"})
        Using p As New Programma("arm", "--state " & statoIniziale)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal(500, p.Form.Gettoniera.AreaP.Monete(0).Valore)
            p.Form.RipristinoParamteriDiFabbricaToolStripMenuItem.PerformClick()
            Assert.EndsWith(": OK", p.Attendi())
            Assert.Equal(50, p.Form.Gettoniera.AreaP.Monete(0).Valore)
            Assert.Empty(p.Messaggi)
        End Using
    End Sub

    ''' <summary>
    ''' Area set to 1, a forced one-byte read of it (address byte-swapped on ARM), Area back to
    ''' 0, then the flash commit, in this order.
    ''' </summary>
    <Theory>
    <InlineData("fs", "FF 03 03 85 01 ", "FF 02 03 85 01 01 ", "FF 03 03 85 00 ")>
    <InlineData("arm", "FF 03 0B 02 01 ", "FF 02 02 0B 01 01 ", "FF 03 0B 02 00 ")>
    Public Sub Ripristino_Sequenza(ByVal profilo As String, ByVal area1 As String, ByVal lettura As String, ByVal area0 As String)
        Using p As New Programma(profilo, "-v")
            p.Premi(p.Form.ButtonCercaGetto)
            p.Form.RipristinoParamteriDiFabbricaToolStripMenuItem.PerformClick()
            p.Attendi()
            Dim registro = File.ReadAllText(Path.Combine(p.Cartella, "COM3.log"))
            Dim posizioni = {area1, lettura, area0, "<- 02 01 01 FF 03 FA"}.Select(Function(f) registro.IndexOf(f)).ToList
            Assert.DoesNotContain(-1, posizioni)
            Assert.Equal(posizioni.OrderBy(Function(x) x), posizioni)
        End Using
    End Sub
End Class
