Imports System.IO
Imports System.Reflection

''' <summary>
''' Saving to a file, opening a file and restoring a backup from the main window, and the
''' checks a programming file must pass before it is loaded.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' For each profile, saving refuses an IO conflict, a cancelled save writes nothing, and
    ''' opening the saved file brings back the saved values while a file of another product is
    ''' refused.
    ''' </summary>
    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub SalvaEApri_IlFileTornaIndietro_UnFileEstraneoERifiutato(ByVal profilo As String)
        Using p As New Programma(profilo, "--pulse")
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Dim prodotto = p.Form.Gettoniera.Prodotto.ToString
            Dim nome = Path.Combine(p.Cartella, "prova." & prodotto)
            Dim moneta As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 0)

            ' An IO conflict is refused before the dialog is even shown.
            p.ScegliTipoIO(2, "Credit relay (forced clear)")
            ' IO 2 as a forced-clear credit relay together with IO 3 as on-request credit makes
            ' the conflict, and the save outcome must end with code 345.
            p.ScegliTipoIO(3, "On request: credit/bonus, time")
            Assert.EndsWith("(345)", p.Premi(p.Form.ButtonSalvaFile))

            p.ScegliTipoIO(3, "Not used")
            ' RispondiFile sets the name the next file dialog returns; passing Nothing below makes
            ' that dialog cancel.
            Programma.RispondiFile(nome)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonSalvaFile))
            Dim testo = File.ReadAllText(nome)
            Assert.Contains("[VersioneFile]", testo)
            Assert.Contains("prodotto=" & prodotto, testo)

            ' Cancelling the dialog saves nothing.
            File.Delete(nome)
            Programma.RispondiFile(Nothing)
            Assert.DoesNotContain(": OK", p.Premi(p.Form.ButtonSalvaFile))
            Assert.False(File.Exists(nome))
            ' The saved text is written back so the open below has a file to read.
            File.WriteAllText(nome, testo)

            ' The coin value and IO 2 are changed after the save, so the open must bring back
            ' value 50 and ActivateType 3 from the file.
            moneta.numValore.Value = 20
            p.ScegliTipoIO(2, "Not used")
            Programma.RispondiFile(nome)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonOpenFile))
            Assert.Equal(50, moneta.numValore.Value)
            Assert.Equal(3, p.Form.Gettoniera.AreaP.InOutPulse(2).ActivateType)

            ' Another product's file: refused with its own message, the window unchanged.
            Dim estraneo = Path.Combine(p.Cartella, "estraneo." & prodotto)
            ' Only the product key changes, to AL55; the open must end with code 35, leave the
            ' coin at 20 and raise exactly one message, which carries 35 and does not mention
            ' OUT3.
            File.WriteAllText(estraneo, testo.Replace("prodotto=" & prodotto, "prodotto=AL55"))
            moneta.numValore.Value = 20
            p.Messaggi.Clear()
            Programma.RispondiFile(estraneo)
            Assert.EndsWith("(35)", p.Premi(p.Form.ButtonOpenFile))
            Assert.Equal(20, moneta.numValore.Value)
            Dim messaggio = Assert.Single(p.Messaggi)
            Assert.Contains("(35)", messaggio)
            Assert.DoesNotContain("OUT3", messaggio)
        End Using
    End Sub

    <Theory>
    <InlineData("fs")>
    <InlineData("arm")>
    Public Sub Backup_AnnullatoNonCaricaNulla_SceltoCaricato(ByVal profilo As String)
        Using p As New Programma(profilo)
            p.Premi(p.Form.ButtonLeggiDaDevice)
            Dim backup As String() = Nothing
            ' EsisteFileBackup also fills backup with the files it finds for the serial; the
            ' chooser must list the same names, in any order.
            Assert.True(p.Form.EsisteFileBackup(p.Form.Gettoniera.Seriale, backup))
            Dim moneta As CoinControl = p.Form.tlpMonete.GetControlFromPosition(0, 0)
            moneta.numValore.Value = 20

            Dim elencati As String() = Nothing
            ' Rispondi sets what happens to the next FormScegliFileBackup shown: here it records
            ' the listed names and cancels, so the value 20 must stay.
            Programma.Rispondi(Of FormScegliFileBackup)(Sub(f)
                                                    elencati = f.Controls.OfType(Of ListBox).Single.Items.Cast(Of String).ToArray
                                                    f.CancelButton.PerformClick()
                                                End Sub)
            Assert.DoesNotContain(": OK", p.Premi(p.Form.ButtonBackup))
            Assert.Equal(backup.OrderBy(Function(x) x), elencati.OrderBy(Function(x) x))
            Assert.Equal(20, moneta.numValore.Value)

            Programma.Rispondi(Of FormScegliFileBackup)(Sub(f)
                                                    ' The first listed backup is chosen and accepted,
                                                    ' and the coin value must go back to 50.
                                                    f.Controls.OfType(Of ListBox).Single.SelectedIndex = 0
                                                    f.AcceptButton.PerformClick()
                                                End Sub)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonBackup))
            Assert.Equal(50, moneta.numValore.Value)
        End Using
    End Sub

    ''' <summary>
    ''' InlineData arguments must be constants, so the error code is copied into a Const to be used
    ''' there.
    ''' </summary>
    Private Const ERRORE_FILE As Integer = CODICI_RESULT_COLLAUDO.ERR_FILE

    ''' <summary>
    ''' Leggi_Da_File_ on a FreeScale AL66: only version >= 1 of the same product with some
    ''' AREA_PARAM bytes is loaded (0 = loaded, 35 = ERR_FILE_NON_VALIDO).
    ''' </summary>
    <Theory>
    <InlineData("versione=1", "prodotto=AL66", "0100=3C48", 0)>
    <InlineData("versione=0", "prodotto=AL66", "0100=3C48", 35)>
    <InlineData("", "prodotto=AL66", "0100=3C48", 35)>
    <InlineData("versione=1", "prodotto=AL66FG", "0100=3C48", 35)>
    <InlineData("versione=1", "", "0100=3C48", 35)>
    <InlineData("versione=1", "prodotto=AL66", "100=3C48", ERRORE_FILE)>
    Public Sub LeggiDaFile_VersioneEProdottoControllati(ByVal versione As String, ByVal chiaveProdotto As String, ByVal riga As String, ByVal atteso As Integer)
        Dim nome = Path.Combine(Path.GetTempPath(), "solvotor_" & Guid.NewGuid.ToString("N") & ".AL66")
        ' The lines are joined with CRLF; an empty argument leaves a blank line where the version
        ' or product key would be.
        File.WriteAllText(nome, String.Join(vbCrLf, "[VersioneFile]", versione, "scheda=CSPCM661V", chiaveProdotto, "[AREA_PARAM]", riga, ""))
        Using f As New FormGettoMod
            f.Gettoniera = New Gettoniera(Nothing) With {.Prodotto = Prodotto.AL66, .Software = "u1.2 p2.0.8"}
            For a As Integer = 0 To 4095
                f.Gettoniera.AreaP._buffer(a) = 0
            Next
            ' The result code goes in an argument array because Invoke copies ByRef parameters
            ' back into that array, which is where argument 0 is read after the call.
            Dim argomenti As Object() = {CODICI_RESULT_COLLAUDO.OK, nome}
            ' Leggi_Da_File_ is not public, so it is reached by reflection on the instance.
            Dim letto = CBool(GetType(FormGettoMod).GetMethod("Leggi_Da_File_", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, argomenti))
            Assert.Equal(atteso, CInt(argomenti(0)))
            Assert.Equal(atteso = 0, letto)
            ' Key 0100 is address 256 with bytes 3C and 48, so coin 1's first parameter becomes
            ' Min 60 and Max 72; with the three-digit key 100 the result is ERR_FILE instead of
            ' 35.
            If letto Then Assert.Equal(New Parametro With {.Min = &H3C, .Max = &H48}, f.Gettoniera.AreaP.Monete(0).Parametri(0))
        End Using
        File.Delete(nome)
    End Sub
End Class
