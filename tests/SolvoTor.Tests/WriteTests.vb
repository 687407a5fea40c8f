Imports System.IO
Imports System.Reflection

''' <summary>
''' Writing to the device from the main window against the stand-in, and the IO rules of
''' ControlloVariabili that decide whether anything is written.
''' </summary>
Public Class WriteTests

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub Scrivi_ConflittoRifiutato_UsciteECanaliScrittiERiletti(ByVal profilo As String)
        Using p As New Programma(profilo, "--pulse")
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Dim moneta As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 0)
            Dim range = p.Form.Gettoniera.AreaP.Monete(0).Parametri(0)

            ' Two credit relays: refused with its message, nothing written.
            moneta.numValore.Value = 20
            p.ScegliTipoIO(2, "Credit relay (forced clear)")
            p.ScegliTipoIO(3, "Credit relay (forced clear)")
            Assert.EndsWith("(345)", p.ScriviParte(2))
            Assert.Contains(p.Messaggi, Function(m) m.Contains("OUT3") And m.Contains("OUT4"))

            ' Outputs only: the relay is written, the coin is not (neither then nor by the refused
            ' write), and its ranges stay as read.
            p.ScegliTipoIO(3, "Not used")
            Assert.EndsWith(": OK", p.ScriviParte(1))
            Assert.Equal(range, p.Form.Gettoniera.AreaP.Monete(0).Parametri(0))
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.Equal(3, p.Form.Gettoniera.AreaP.InOutPulse(2).ActivateType)
            Assert.Equal(255, p.Form.Gettoniera.AreaP.InOutPulse(3).ActivateType)
            Assert.Equal(50, p.Form.Gettoniera.AreaP.Monete(0).Valore)

            ' Channels, with no backup for the serial: the device as it is goes to a backup first,
            ' then the new value is on the device at the next read, the ranges unchanged.
            Dim area = Function(f As String) File.ReadAllText(f).Split({"[AREA_PARAM]"}, StringSplitOptions.None)(1)
            Dim letta = area(p.Backup().OrderBy(Function(f) File.GetLastWriteTime(f)).Last)
            Array.ForEach(p.Backup(), AddressOf File.Delete)
            moneta.numValore.Value = 20
            Assert.EndsWith(": OK", p.ScriviParte(0))
            Assert.Equal(letta, area(p.Backup().Single))
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.Equal(20, p.Form.Gettoniera.AreaP.Monete(0).Valore)
            Assert.Equal(range, p.Form.Gettoniera.AreaP.Monete(0).Parametri(0))

            ' Coin B with another value on coin A's channel: refused (340), nothing written.
            Dim monetaB As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 1)
            monetaB.chkAbilita.Checked = True
            monetaB.numCanale.Value = 1
            Assert.EndsWith("(340)", p.ScriviParte(2))
            Assert.Contains(p.Messaggi, Function(m) m.EndsWith(Traduci(FRASI.SAME_CHANNEL, OPZIONI_TRADUCI_FRASE.AS_IT_IS)))
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.Equal(2, p.Form.Gettoniera.AreaP.Monete(1).Canale)
            ' The same value, currency and sorter path on one channel: written and read back.
            monetaB = p.Form.tlpMonete.GetControlFromPosition(0, 1)
            monetaB.chkAbilita.Checked = True
            monetaB.numCanale.Value = 1
            monetaB.numValore.Value = 20
            monetaB.numSeparatore.Value = p.Form.Gettoniera.AreaP.Monete(0).Separatore
            Assert.EndsWith(": OK", p.ScriviParte(0))
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.Equal({1, 20}, {p.Form.Gettoniera.AreaP.Monete(1).Canale, p.Form.Gettoniera.AreaP.Monete(1).Valore})
        End Using
    End Sub

    ''' <summary>
    ''' ControlloVariabili on the eight IOs (OUT1..OUT7 IN2, IN1): tipi gives each ActivateType in hex,
    ''' "07/20" a warning with Mask2 &amp;H20. 345 = a conflict, 344 = a missing IO, 0 = accepted.
    ''' </summary>
    <Theory>
    <InlineData("02 01 FF FF FF FF FF FF", 0)>
    <InlineData("02 03 03 FF FF FF FF FF", 345)>
    <InlineData("03 05 FF FF FF FF 83 FF", 345)>
    <InlineData("02 FF FF FF FF FF 80 80", 345)>
    <InlineData("05 FF FF FF FF FF FF FF", 344)>
    <InlineData("05 FF FF FF FF FF 83 FF", 0)>
    <InlineData("04 FF FF FF FF FF FF FF", 344)>
    <InlineData("FF FF FF FF FF FF FF 84", 344)>
    <InlineData("06 FF FF FF FF FF 83 84", 0)>
    <InlineData("07/20 03 FF FF FF FF FF FF", 344)>
    <InlineData("07/40 03 FF FF FF FF FF FF", 0)>
    Public Sub ControlloVariabili_ConflittiEIONecessari(ByVal tipi As String, ByVal errore As Integer)
        Using f As New FormGettoMod
            f.Gettoniera = New Gettoniera(Nothing) With {.Prodotto = Prodotto.AL66, .Software = "u1.2 p2.0.8"}
            Dim ios = f.Gettoniera.AreaP.InOutPulse
            Dim voci = tipi.Split(" "c)
            For i As Integer = 0 To 7
                Dim parti = voci(i).Split("/"c)
                ios(i).ActivateType = Convert.ToInt32(parti(0), 16)
                If parti.Length > 1 Then ios(i).Mask2 = Convert.ToInt32(parti(1), 16)
            Next
            f.Errore = 0
            Dim accettata = CBool(GetType(FormGettoMod).GetMethod("ControlloVariabili", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing))
            Assert.Equal(errore = 0, accettata)
            Assert.Equal(errore, f.Errore)
            If errore = 345 Then Assert.Matches("OUT\d.*(OUT|IN)\d", f.Messaggio)
        End Using
    End Sub
End Class
