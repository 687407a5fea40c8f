Imports System.IO

''' <summary>
''' Finding the device and reading from it, from the main window's buttons against
''' the stand-in.
''' </summary>
Public Class DeviceTests

    ''' <summary>
    ''' On the default "fs" profile the search must end ": OK", name COM3 in one of the messages,
    ''' leave port 3 in prmConfig and show AL66 as the product.
    ''' </summary>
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

    ''' <summary>
    ''' The ARM flag of the read device must follow the profile, true only for "arm"; the second
    ''' case also passes a quoted software string in its options.
    ''' </summary>
    <Theory>
    <InlineData("fs", "--pulse")>
    <InlineData("arm", "--pulse --software 'u1.8 A4.1.7'")>
    Public Sub Leggi_RiempieLeSchedeEScriveIlBackup(ByVal profilo As String, ByVal opzioni As String)
        Using p As New Programma(profilo, opzioni)
            Dim esito = p.Premi(p.Form.ButtonLeggiDaDevice)
            Assert.EndsWith(": OK", esito)
            Dim g = p.Form.Gettoniera
            Assert.Equal(profilo = "arm", g.ARM)
            Assert.True(g.AreaP.Monete(0).Abilitata)
            Dim pagine = p.Form.TabControl1.TabPages.Cast(Of TabPage)
            Assert.Contains(p.Form.tabCanali, pagine)
            ' The first coin row sits at column 0, row 0 of tlpMonete, and its value 50 and ID
            ' "EU050A" come from the device's first coin.
            Dim riga As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 0)
            Assert.True(riga.Enabled)
            Assert.Equal(50, riga.numValore.Value)
            Assert.Equal("EU050A", riga.txtID.Text)
            ' IO tab: the device's records, by their io_tipi names.
            Assert.Contains(p.Form.tabIOPulse, pagine)
            ' The IO control checked is the one at column 0, row 1 of tblPulseIO, and its selected
            ' type must carry the name Sorter.
            Dim io As PulseIOControl = p.Form.tblPulseIO.GetControlFromPosition(0, 1)
            Assert.Equal("Sorter", CType(io.cbxTipo.SelectedItem, PulseIOControl.PulseIOType).Nome)
            ' Calibration offsets and one parameter box per enabled coin.
            Assert.Equal(If(g.ARM, "5", "2"), p.Form.tlpOffsets.GetControlFromPosition(1, 0).Text)
            Assert.Equal(3, p.Form.tlpParametri.Controls.Count)
            ' Only the ARM case checks the insert total of 250, the Other and Bonus tabs and the
            ' enabled bonus checkbox.
            If g.ARM Then
                Assert.Equal("250", p.Form.txtTotInserimenti.Text)
                Assert.Contains(p.Form.TabPageOther, pagine)
                Assert.Contains(p.Form.TabPageBonus, pagine)
                Assert.True(p.Form.CheckBoxEnBonus.Enabled)
            End If
            ' The read must leave a file named backup_ plus the serial plus an underscore in a
            ' BACKUP folder beside the executable, and EsisteFileBackup must find it for the same
            ' serial.
            Dim backup = Path.Combine(Application.StartupPath, "BACKUP")
            Assert.NotEmpty(Directory.GetFiles(backup, "backup_" & g.Seriale & "_*"))
            Assert.True(p.Form.EsisteFileBackup(g.Seriale))
        End Using
    End Sub
End Class
