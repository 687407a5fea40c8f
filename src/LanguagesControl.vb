''' <summary>
''' Display tab: lists the languages of the device display and their texts, which can be edited,
''' and drives Display.AddLanguage, RemoveLanguage, WriteLanguages and SelectLanguage.
''' </summary>
Public Class LanguagesControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' A copy of the display from SetControl. Edits, additions and removals change only this copy
    ''' until Write or Select send it to the device.
    ''' </summary>
    Private _display As Display
    Private WithEvents cbxLingue As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private WithEvents btnAggiungi As New Button With {.Text = "Add", .AutoSize = True}
    Private WithEvents btnRimuovi As New Button With {.Text = "Remove", .AutoSize = True}
    Private WithEvents btnScrivi As New Button With {.Text = "Write", .AutoSize = True}
    Private WithEvents btnSeleziona As New Button With {.Text = "Select", .AutoSize = True}
    Private lblCorrente As New Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
    Private dgvTesti As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        barra.Controls.AddRange({cbxLingue, btnAggiungi, btnRimuovi, btnScrivi, btnSeleziona, lblCorrente})
        Controls.Add(dgvTesti)
        Controls.Add(barra)
    End Sub

    ''' <summary>
    ''' Shows an editable copy of the display read from the device.
    ''' </summary>
    Public Sub SetControl(display As Display)
        _display = New Display(display)
        Aggiorna()
    End Sub

    Private Sub Aggiorna()
        Dim corrente = _display.CurrentLanguage
        ' Cleared first so the combo rebinds even when Languages is the same list object after
        ' AddLanguage or RemoveLanguage; assigning an identical DataSource again would not refresh
        ' the items.
        cbxLingue.DataSource = Nothing
        cbxLingue.DataSource = _display.Languages
        cbxLingue.DisplayMember = "Name"
        ' Rebinding raises SelectedIndexChanged, whose handler overwrites _display.CurrentLanguage
        ' with the first item. Reading corrente beforehand is what lets the previous choice be
        ' selected again here.
        cbxLingue.SelectedItem = corrente
        lblCorrente.Text = "Current: Language " & _display.CurrentIndex
    End Sub

    Private Sub cbxLingue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxLingue.SelectedIndexChanged
        Dim lingua = TryCast(cbxLingue.SelectedItem, DisplayLanguage)
        ' Happens while DataSource is Nothing during Aggiorna. Returning here keeps
        ' CurrentLanguage from being set to nothing.
        If lingua Is Nothing Then Return
        _display.CurrentLanguage = lingua
        ' The grid is bound to the language's own Texts, so cell edits change the copy directly
        ' with no separate save step.
        dgvTesti.DataSource = New BindingSource With {.DataSource = lingua.Texts}
        ' The language with index 0 can never be removed from here.
        btnRimuovi.Enabled = lingua.Index > 0
    End Sub

    Private Sub btnAggiungi_Click(sender As Object, e As EventArgs) Handles btnAggiungi.Click
        ' Acts only on the local copy; Aggiorna then rebinds the combo and restores the selected
        ' language.
        _display.AddLanguage()
        Aggiorna()
    End Sub

    Private Sub btnRimuovi_Click(sender As Object, e As EventArgs) Handles btnRimuovi.Click
        _display.RemoveLanguage()
        Aggiorna()
    End Sub

    Private Sub btnScrivi_Click(sender As Object, e As EventArgs) Handles btnScrivi.Click
        Esegui(Sub()
                   _display.WriteLanguages()
                   ' The device closes up the gaps left by removals: show it as it now holds the
                   ' languages, read as Read Data does.
                   CcTalkCommand.CcTalk.Open(True, True)
                   _display.Device.GetDisplay()
                   CcTalkCommand.CcTalk.Close()
                   ' Replaces _display with a fresh copy of what was just read back, so the
                   ' indices shown match the device after it has closed up any gaps.
                   SetControl(_display.Device.Display)
               End Sub)
    End Sub

    Private Sub btnSeleziona_Click(sender As Object, e As EventArgs) Handles btnSeleziona.Click
        ' AddressOf binds to the _display object current at click time. A later SetControl
        ' replaces that object, so there is no stale binding.
        Esegui(AddressOf _display.SelectLanguage)
    End Sub

    Private Sub Esegui(azione As Action)
        ' Commits a cell still being edited into Texts before the action sends the languages to
        ' the device.
        dgvTesti.EndEdit()
        Cursor = Cursors.WaitCursor
        Try
            azione()
            Aggiorna()
        Catch ex As Exception
            log.Ex("LanguagesControl", ex)
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
