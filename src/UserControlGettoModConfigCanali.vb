Public Class UserControlGettoModConfigCanali

    Public Sub Popola_Combo_Valute()
        On Error Resume Next
        If IsEmpty(prmConfig.elenco_sigle_valute) Then
            ' Fallback is stored in the shared configuration, so later readers also see "EU".
            ReDim prmConfig.elenco_sigle_valute(0)
            prmConfig.elenco_sigle_valute(0) = "EU"
        End If

        ' Clearing avoids duplicate entries on repeated calls.
        ComboBoxSiglaValuta.Items.Clear()

        For y As Integer = 0 To UBound(prmConfig.elenco_sigle_valute)
            ComboBoxSiglaValuta.Items.Add(prmConfig.elenco_sigle_valute(y))
        Next
    End Sub

    Private Sub UserControlGettoModConfigCanali_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Popola_Combo_Valute()
    End Sub
End Class
