''' <summary>
''' The two parameter-area layouts AreaParam decodes and encodes: FreeScale (8-bit values,
''' big-endian words) and ARM (signed 16-bit ranges, little-endian words, Mask2 before Mask1).
''' </summary>
Public Class AreaParamTests

    ''' <summary>
    ''' Coin A: P1 range, channel 3, sorter path 2, "EU" 500; OUT1: coin pulses with Mask1 1,
    ''' Mask2 7, value 50, 100 ms on/off; accumulator 300. Each (address, byte) as the device holds it.
    ''' </summary>
    <Theory>
    <InlineData(False, "256:60 257:72 282:40 283:2 284:69 285:85 286:1 287:244 " &
                       "905:2 906:129 907:1 908:7 909:0 910:50 911:20 912:20 903:1 904:44", 60, 72)>
    <InlineData(True, "1280:130 1281:255 1282:44 1283:1 1332:40 1334:2 1337:69 1336:85 1338:244 1339:1 " &
                      "2822:2 2823:129 2824:7 2825:1 2826:50 2827:0 2828:20 2829:20 2820:44 2821:1", -126, 300)>
    Public Sub Layout_DecodificatoERiscrittoUguale(ByVal arm As Boolean, ByVal celle As String, ByVal minimo As Integer, ByVal massimo As Integer)
        Dim g As New Gettoniera(Nothing) With {.ARM = arm, .Prodotto = If(arm, Prodotto.AL66FG, Prodotto.AL66), .Software = If(arm, "u1.7 A2.0.3", "u1.2 p2.0.8")}
        Dim area = g.AreaP
        For a As Integer = 0 To 4095
            area._buffer(a) = 0
        Next
        Dim attese = celle.Split(" "c).Select(Function(c) c.Split(":"c)).ToDictionary(Function(c) CInt(c(0)), Function(c) CByte(c(1)))
        For Each c In attese
            area._buffer(c.Key) = c.Value
        Next

        area.LeggiVariabili()
        Dim m = area.Monete(0)
        Assert.True(m.Abilitata)
        Assert.Equal(3, m.Canale)
        Assert.Equal(2, m.Separatore)
        Assert.Equal("EU", m.Valuta)
        Assert.Equal(500, m.Valore)
        Assert.Equal(New Parametro With {.Min = minimo, .Max = massimo}, m.Parametri(0))
        Assert.False(area.Monete(1).Abilitata)
        Dim io = area.InOutPulse(0)
        Assert.Equal({2, &H81, 1, 7, 50, 100, 100}, {io.ActivateType, io.OutputType, io.Mask1, io.Mask2, io.ActivateValue, io.TimeOn, io.TimeOff})
        Assert.Equal(300, area.Accumulatore)

        Dim tutte(15) As Boolean
        For i As Integer = 0 To 15
            tutte(i) = True
        Next
        Dim scritte = area.ScriviVariabili(ModalitaScrittura.File, tutte)
        For Each c In attese
            Assert.Equal(c.Value, scritte(c.Key))
        Next
    End Sub
End Class
