' A user control that edits one coin's settings. Scrivi copies a Moneta into the controls and
' keeps a reference to it, and Leggi writes the edited values back into that same object, so
' Scrivi must run before Leggi or any handler that reads _moneta. Abilita uses chkAbilita to
' decide which fields are enabled. ComponiCCTalkID builds a code from the currency and value,
' shows it in txtID and returns it. Restore and Reset change the stored coin and then reload it
' through Scrivi.
Imports System.Windows.Forms

Public Class CoinControl
    Dim _moneta As Moneta

    Public Sub Scrivi(ByVal moneta As Moneta)
        _moneta = moneta
        lblPosizione.Text = moneta.ID
        chkAbilita.Checked = moneta.Abilitata
        ' A channel below 1 is shown as 1; the separator below is handled the same way.
        numCanale.Value = If(moneta.Canale < 1, 1, moneta.Canale)
        numValore.Value = moneta.Valore
        cbxValuta.Text = moneta.Valuta
        numSeparatore.Value = If(moneta.Separatore < 1, 1, moneta.Separatore)
        chkEscludi.Checked = moneta.Esclusa
        txtID.Text = ComponiCCTalkID()
        ' The icon reflects whether the coin is flagged as programmed.
        picProgrammata.Image = If(moneta.Programmata, My.Resources.Ok_16, My.Resources.Synchronize_16)
        Abilita()
    End Sub

    Public Sub Leggi()
        _moneta.Abilitata = chkAbilita.Checked
        _moneta.Canale = numCanale.Value
        _moneta.Valore = numValore.Value
        _moneta.Valuta = cbxValuta.Text
        _moneta.Separatore = numSeparatore.Value
        _moneta.Esclusa = chkEscludi.Checked
        _moneta.CCTalkID = ComponiCCTalkID()
    End Sub

    Private Sub Abilitazione_CheckedChanged(sender As Object, e As EventArgs) Handles chkAbilita.CheckedChanged
        Abilita()
    End Sub

    Private Sub Valore_ValueChanged(sender As Object, e As EventArgs) Handles numValore.ValueChanged
        Dim valore As Decimal = numValore.Value
        ' The spin step grows with the amount: 250 steps by 50, and 12000 steps by 5000.
        If valore >= 0 And valore < 100 Then numValore.Increment = 5
        If valore >= 100 And valore < 1000 Then numValore.Increment = 50
        If valore >= 1000 And valore < 10000 Then numValore.Increment = 500
        If Not valore < 10000 Then numValore.Increment = 5000
        ' The returned code is discarded; the call matters because it refreshes txtID.
        ComponiCCTalkID()
    End Sub

    Private Sub Valuta_Enter(sender As Object, e As EventArgs) Handles cbxValuta.Enter
        cbxValuta.Items.Clear()
        ' The list is rebuilt from settings each time the box gets focus, and empty entries are
        ' skipped.
        For Each valuta_elencata As String In My.Settings.Valute
            If valuta_elencata <> "" Then
                cbxValuta.Items.Add(valuta_elencata)
            End If
        Next
    End Sub

    Private Sub Valuta_TextChanged(sender As Object, e As EventArgs) Handles cbxValuta.TextChanged
        ' Only a two-character code is accepted; otherwise the text turns red and the ID shows the
        ' placeholder.
        If cbxValuta.Text.Length <> 2 Then
            cbxValuta.ForeColor = Color.Red
            txtID.Text = "......"
        Else
            cbxValuta.ForeColor = Color.Black
            ComponiCCTalkID()
        End If
    End Sub

    Private Sub Valuta_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxValuta.Validating
        If _moneta.Abilitata And cbxValuta.Text.Trim = "" Then
            e.Cancel = True
        End If
        ' Cancelling keeps focus in the box until the text is exactly two characters.
        If cbxValuta.Text.Length <> 2 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Valuta_Validated(sender As Object, e As EventArgs) Handles cbxValuta.Validated
        cbxValuta.Text = cbxValuta.Text.ToUpper
    End Sub

    Private Sub Restore_Click(sender As Object, e As EventArgs) Handles Restore.Click
        _moneta.Restore()
        Scrivi(_moneta)
    End Sub

    Private Sub Delete_Click(sender As Object, e As EventArgs) Handles Reset.Click
        _moneta.Reset()
        Scrivi(_moneta)
    End Sub

    Public Sub Abilita()
        lblPosizione.Enabled = chkAbilita.Checked
        numCanale.Enabled = chkAbilita.Checked
        numValore.Enabled = chkAbilita.Checked
        cbxValuta.Enabled = chkAbilita.Checked
        numSeparatore.Enabled = chkAbilita.Checked
        chkEscludi.Enabled = chkAbilita.Checked
        txtID.Enabled = chkAbilita.Checked
        picProgrammata.Visible = chkAbilita.Checked
    End Sub

    Public Function ComponiCCTalkID() As String
        ' An empty currency or a zero value gives the placeholder.
        If cbxValuta.Text = "" Or numValore.Value = 0 Then
            txtID.Text = "......"
        Else
            ' Padded to at least three digits, so 5 becomes "005".
            Dim valore As String = numValore.Value.ToString("000")
            Select Case numValore.Value
                Case Is < 1000
                    ' "EU" with 50 gives "EU050A".
                    txtID.Text = cbxValuta.Text & valore & "A"
                Case 1000 To 9999
                    ' 2500 gives "EU2K5A": the first digit, then K, then the second digit.
                    txtID.Text = cbxValuta.Text & valore.Chars(0) & "K" & valore.Chars(1) & "A"
                Case 10000 To 99999
                    ' 25000 gives "EU25KA", keeping only the first two digits.
                    txtID.Text = cbxValuta.Text & valore.Substring(0, 2) & "KA"
                Case Else
                    txtID.Text = "......"
            End Select
        End If
        ' The caller receives exactly what txtID displays.
        Return txtID.Text
    End Function

End Class
