''' <summary>
''' Modal dialog for picking the interface language from the first three LINGUE values. ApriForm
''' seeds the current value and returns the choice through its ByRef argument. Pressing OK also
''' writes the choice to My.Settings.Lingua and saves it, while cancel changes neither.
''' </summary>
Public Class FormLingua

    Dim bottone_premuto As DialogResult
    Dim selected_lingua As Integer

    Function ApriForm(ByRef lingua As Integer) As DialogResult
        Try
            selected_lingua = lingua
            bottone_premuto = Windows.Forms.DialogResult.Cancel

            Me.ShowDialog()

            ' Only ButtonOk_Click changes selected_lingua, so after cancel the caller's value
            ' comes back as it was.
            lingua = selected_lingua

            Return bottone_premuto

        Catch ex As Exception
            log.Ex("ApriForm", ex)
        End Try

        Return Windows.Forms.DialogResult.Cancel
    End Function

    Private Sub FormLingua_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposes on close; ApriForm afterwards only reads a plain field.
        Dispose()
    End Sub

    Private Sub FormLingua_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ButtonOk.Enabled = False


            Me.Text = Traduci(FRASI.LANGUAGE, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)

            ButtonOk.Text = Traduci(FRASI.OK, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            ButtonAnnulla.Text = Traduci(FRASI.ANNULLA, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)


            ComboBoxLingua.Items.Clear()

            Dim i As Integer
            ' Items are added in enum order 0 to 2, so a combo index equals the matching LINGUE
            ' value, which ButtonOk_Click relies on.
            For i = 0 To 2
                Dim tipo_lingua As LINGUE = CType(i, LINGUE)
                Dim lingua_str = tipo_lingua.ToString
                ComboBoxLingua.Items.Add(lingua_str)

                If tipo_lingua = selected_lingua Then
                    ComboBoxLingua.SelectedIndex = i
                End If
            Next

            ' se ho trovato lingue devo dare la possibilità di procedere
            If i > 0 Then
                ' After the loop i is 3, so OK is enabled whenever the loop finishes without an
                ' exception.
                ButtonOk.Enabled = True
            End If
        Catch ex As Exception
            log.Ex("FormLingua_Load", ex)
        End Try
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        If ComboBoxLingua.SelectedIndex < 0 Then
            Return
        End If

        Try
            selected_lingua = ComboBoxLingua.SelectedIndex
        Catch ex As Exception
            log.Ex("ButtonOk_Click", ex)
        End Try

        ' ITA and ENG are written explicitly; any other value is written as its LINGUE name.
        Select Case selected_lingua
            Case LINGUE.ITA
                My.Settings.Lingua = "ITA"
            Case LINGUE.ENG
                My.Settings.Lingua = "ENG"
            Case Else
                My.Settings.Lingua = CType(selected_lingua, LINGUE).ToString()
        End Select

        ' Writes the user settings out so the language choice persists beyond this session.
        My.Settings.Save()

        bottone_premuto = Windows.Forms.DialogResult.OK

        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        bottone_premuto = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
