''' <summary>
''' The display languages, from the Display tab of the stand-in's board with a display (arm).
''' </summary>
Public Class DisplayTests

    ''' <summary>
    ''' Flattens the whole control tree recursively, each control followed by its descendants, so
    ''' the helpers below can find the single ComboBox, DataGridView, Label or named Button however
    ''' deep it sits inside LanguagesControl1.
    ''' </summary>
    Private Shared Function Controlli(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controlli(x)))
    End Function

    <Fact>
    Public Sub Lingue_AggiunteModificateRimosseScritteESelezionate()
        Using p As New Programma("arm")
            Dim lc = p.Form.LanguagesControl1
            ' Each of these lambdas queries the controls again on every call instead of keeping a
            ' reference, so they see the controls as they are after each read, add, remove or
            ' write.
            Dim lingue = Function() Controlli(lc).OfType(Of ComboBox).Single
            Dim bottone = Function(testo As String) Controlli(lc).OfType(Of Button).Single(Function(b) b.Text = testo)
            Dim testi = Function() Controlli(lc).OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value).Trim).ToArray
            Dim nomi = Function() lingue().Items.Cast(Of DisplayLanguage).Select(Function(l) lingue().GetItemText(l)).ToArray
            ' Selects a language by its displayed name; a name not in the list gives IndexOf -1
            ' and so no selection.
            Dim scegli = Sub(nome As String) lingue().SelectedIndex = Array.IndexOf(nomi(), nome)

            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            p.Form.TabControl1.SelectedTab = p.Form.tabDisplay
            Assert.Equal({"Language 0", "Language 1"}, nomi())
            Assert.Equal("INSERT COIN", testi()(0))
            Assert.False(bottone("Remove").Enabled)          ' the built-in language stays
            scegli("Language 1")
            Assert.Equal("INSERIRE MONETA", testi()(0))

            ' Add appends a third language; its second text row is edited to "CREDITO X", Write
            ' sends the list and Select then makes Language 2 the device's current one.
            bottone("Add").PerformClick()
            Assert.Equal({"Language 0", "Language 1", "Language 2"}, nomi())
            Dim griglia = Controlli(lc).OfType(Of DataGridView).Single
            griglia.Rows(1).Cells(0).Value = "CREDITO X"
            bottone("Write").PerformClick()
            scegli("Language 2")
            bottone("Select").PerformClick()

            ' A fresh read must show what was written: current index 2, three languages, Language
            ' 2 shown in the box and the edited text in its second row.
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            p.Form.TabControl1.SelectedTab = p.Form.tabDisplay
            Assert.Equal(2, p.Form.Gettoniera.Display.CurrentIndex)
            Assert.Equal({"Language 0", "Language 1", "Language 2"}, nomi())
            Assert.Equal("Language 2", lingue().Text)
            Assert.Equal("CREDITO X", testi()(1))

            scegli("Language 1")
            bottone("Remove").PerformClick()
            bottone("Write").PerformClick()
            ' The written list is numbered as the device now holds it: language 2 became 1.
            Assert.Equal({"Language 0", "Language 1"}, nomi())
            ' The renumbered Language 1 is made current; the device status and the label must both
            ' report language 1, and a further read returns index 1 and still the edited text.
            scegli("Language 1")
            bottone("Select").PerformClick()
            Assert.Contains("display language 1,", p.StatoDispositivo())
            Assert.Equal("Current: Language 1", Controlli(lc).OfType(Of Label).Single.Text)
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal(1, p.Form.Gettoniera.Display.CurrentIndex)
            p.Form.TabControl1.SelectedTab = p.Form.tabDisplay
            Assert.Equal({"Language 0", "Language 1"}, nomi())
            scegli("Language 1")
            Assert.Equal("CREDITO X", testi()(1))
            ' The whole sequence must end without any message having been raised.
            Assert.Empty(p.Messaggi)
        End Using
    End Sub
End Class
