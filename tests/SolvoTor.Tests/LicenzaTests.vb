Imports System.IO

''' <summary>
''' The licence menu (Genera file, Abilita, Importa) and the licence rules (dates, MAC). The
''' licence lives in the test's own folder only: PATH_LICENZA is pointed there and put back.
''' </summary>
Public Class LicenzaTests

    <Fact>
    Public Sub Licenza_GeneraAbilitaImporta_AltraMacchinaRifiutata()
        ' PATH_LICENZA is shared program state. It is saved here so that Finally can restore it;
        ' otherwise later tests would look for the licence in this test's folder.
        Dim percorso = PATH_LICENZA
        Using p As New Programma("fs")
            Try
                PATH_LICENZA = Path.Combine(p.Cartella, "license.dat")
                prmConfig.flag_enable_super_user = True         ' [Admin] user=superman, as FormStart.Main sets it
                ' A successful read comes first. After it, the Abilita menu is enabled and, with
                ' no licence installed, the firmware button stays hidden.
                Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
                Assert.True(p.Form.AbilitaToolStripMenuItem.Enabled)
                Assert.False(p.Form.ButtonAggiornaFw.Visible)

                ' The request names this machine: an address that ip link shows, without separators.
                Dim richiesta = Path.Combine(p.Cartella, "richiesta.dat")
                ' RispondiFile queues the answer for the next file dialog. The request is named
                ' "richiesta" but is read back as richiesta.dat, so the .dat extension is added on
                ' save.
                Programma.RispondiFile(Path.Combine(p.Cartella, "richiesta"))
                p.Form.GeneraFileToolStripMenuItem.PerformClick()
                Dim letta As New Licenza("prova") With {.FileName = richiesta}
                letta.Leggi()
                ' A freshly generated request is never enabled.
                Assert.False(letta.Abilita)
                ' Each interface under /sys/class/net gives its address, stripped of colons and
                ' upper-cased to match the licence's MAC format. Addresses made only of zeros,
                ' such as the loopback's, are left out on the next line.
                Dim indirizzi = Directory.GetDirectories("/sys/class/net").Select(Function(d) File.ReadAllText(Path.Combine(d, "address")).Trim.Replace(":", "").ToUpper)
                Assert.Contains(letta.MAC, indirizzi.Where(Function(m) m.Trim("0"c) <> ""))

                ' A request not yet enabled is refused.
                Programma.RispondiFile(richiesta)
                p.Form.ImportaLicenzaToolStripMenuItem.PerformClick()
                ' Importing a request that was never enabled is refused, and no licence file is
                ' created.
                Assert.Equal("Invalid License", p.Messaggi.Last)
                Assert.False(File.Exists(PATH_LICENZA))

                Dim mostrato As String = Nothing
                Programma.RispondiFile(richiesta)
                ' The licence window shows the MAC it is enabling in TextBox1, and Button1
                ' confirms it.
                Programma.RispondiForm("LicenzaForm", Sub(f)
                                                          mostrato = DirectCast(f, LicenzaForm).TextBox1.Text
                                                          DirectCast(f, LicenzaForm).Button1.PerformClick()
                                                      End Sub)
                p.Form.AbilitaToolStripMenuItem.PerformClick()
                Assert.Equal(letta.MAC, mostrato)
                Assert.Equal("Licenza Abilitata", p.Messaggi.Last)
                Assert.True(p.Form.Enabled)
                ' Enabling writes the licence into the folder as license_ followed by today's date
                ' in yyyyMMdd form and .dat. Reading it back shows the same MAC and Abilita True.
                Dim abilitata As New Licenza("prova") With {.FileName = Path.Combine(p.Cartella, "license_" & Date.Today.ToString("yyyyMMdd") & ".dat")}
                abilitata.Leggi()
                Assert.Equal({letta.MAC, "True"}, {abilitata.MAC, CStr(abilitata.Abilita)})

                ' A licence enabled for another machine is refused.
                Dim altra As New Licenza("prova") With {.MAC = "0A1B2C3D4E5F", .FileName = Path.Combine(p.Cartella, "altra.dat")}
                ' A valid one-year licence for a different MAC. Only the machine differs, so the
                ' refusal comes from the MAC check.
                altra.Abilitazione(Date.Today, Date.Today.AddYears(1))
                Programma.RispondiFile(altra.FileName)
                p.Form.ImportaLicenzaToolStripMenuItem.PerformClick()
                Assert.Equal("Invalid License", p.Messaggi.Last)
                Assert.False(File.Exists(PATH_LICENZA))
                Assert.False(p.Form.ButtonAggiornaFw.Visible)
            Finally
                ' Every .dat file made by the test is removed, so no request or licence is left
                ' for other tests.
                For Each f In Directory.GetFiles(p.Cartella, "*.dat")
                    File.Delete(f)
                Next
                PATH_LICENZA = percorso
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Controlla_AltraMacchinaNonAbilitataOFuoriPeriodo_Rifiutata()
        Dim oggi = Date.Today
        ' Builds a licence whose start and end are day offsets from today, formatted yyyyMMdd.
        ' UltimoAgg reads DataInizio from the same initializer, so the last use is set to the
        ' start date.
        Dim licenza = Function(mac As String, abilita As Boolean, inizio As Integer, fine As Integer)
                          Return New Licenza("prova") With {.MAC = mac, .Abilita = abilita,
                              .DataInizio = oggi.AddDays(inizio).ToString("yyyyMMdd"),
                              .DataFine = oggi.AddDays(fine).ToString("yyyyMMdd"),
                              .UltimoAgg = .DataInizio}
                      End Function
        ' This machine as the program names it in a request.
        Dim richiesta As New Licenza("prova") With {.FileName = Path.GetTempFileName}
        ' Genera fills MAC with this machine's address. The file is deleted at once, and only the
        ' MAC is kept.
        richiesta.Genera()
        File.Delete(richiesta.FileName)
        Dim questa = richiesta.MAC
        ' Assert.Throws(Of Exception) accepts only that exact type, not a subclass. The lambda
        ' returns the message so that each rejection reason can be compared.
        Dim rifiuto = Function(l As Licenza) Assert.Throws(Of Exception)(Function() l.Controlla()).Message

        ' A different MAC is refused even when the licence is enabled and today falls within its
        ' period.
        Assert.Equal("MAC diverso", rifiuto(licenza("0A1B2C3D4E5F", True, -1, 365)))
        Assert.Equal("Non abilitata", rifiuto(licenza(questa, False, -1, 365)))
        ' A period that ended yesterday and one that starts tomorrow are both refused, so today
        ' must lie between DataInizio and DataFine.
        Assert.Equal("Periodo non valido", rifiuto(licenza(questa, True, -30, -1)))
        Assert.Equal("Periodo non valido", rifiuto(licenza(questa, True, 1, 365)))

        ' A last use after today means the clock was put back.
        Dim usata = licenza(questa, True, -1, 365)
        ' The period is valid, but the last use is set to tomorrow; ControllaData refuses a last
        ' use dated later than today.
        usata.UltimoAgg = oggi.AddDays(1).ToString("yyyyMMdd")
        Assert.Equal("periodo antecedente all'ultimo", Assert.Throws(Of Exception)(Sub() usata.ControllaData()).Message)
    End Sub
End Class
