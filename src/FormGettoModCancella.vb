''' <summary>
''' Modal dialog that lets the user tick which of the NUM_CANALI (16) memory positions to erase, and
''' reports the choice along with the button pressed. ScegliCanali presets Cancel, shows the form
''' and, once it closes, hands back the selection array and the result. Load builds one checkbox per
''' position and clears the selection. ButtonOk_Click copies the tick states and records Ok, while
''' ButtonChiudi_Click or closing the window leaves Cancel.
''' </summary>
Public Class FormGettoModCancella

    Private Const NUM_CANALI As Integer = 16
    Private objCheckBoxCanali(NUM_CANALI - 1) As CheckBox
    Private canali_selezionati(NUM_CANALI - 1) As Boolean
    Private bottone_premuto As MsgBoxResult

    ''' <summary>
    ''' Returns True whenever the dialog was shown, even after Cancel, so callers must test
    ''' _bottone_premuto; it returns False only when an exception occurs. flag_canali receives a
    ''' reference to this form's own array, not a copy.
    ''' </summary>
    Public Function ScegliCanali(ByRef flag_canali() As Boolean, ByRef _bottone_premuto As MsgBoxResult) As Boolean
        Try
            _bottone_premuto = MsgBoxResult.Cancel
            bottone_premuto = MsgBoxResult.Cancel
            Me.ShowDialog()
            flag_canali = canali_selezionati
            _bottone_premuto = bottone_premuto
            Return True
        Catch ex As Exception
            log.Ex("ScegliCanali", ex)
            _bottone_premuto = MsgBoxResult.Cancel
        End Try
        Return False
    End Function


    Private Sub FormGettoModCancella_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Traduci(FRASI.BUTTON_CANCELLAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonChiudi.Text = Traduci(FRASI.ESCI, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ButtonOk.Text = Traduci(FRASI.BUTTON_CANCELLAZIONE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        GroupBoxCanali.Text = Traduci(FRASI.SCEGLI_MONETE_DA_CANCELLARE, OPZIONI_TRADUCI_FRASE.AS_IT_IS)

        'creo gruppo canali
        GroupBoxCanali.Controls.Clear()
        Dim fraseCanale As String = Traduci(FRASI.MEMORY_POSITION, OPZIONI_TRADUCI_FRASE.AS_IT_IS)
        ' Labels number positions from 1 while indices start at 0, and each box sits 22 pixels
        ' below the previous one.
        For indice As Integer = 0 To 15
            objCheckBoxCanali(indice) = New CheckBox
            GroupBoxCanali.Controls.Add(objCheckBoxCanali(indice))
            objCheckBoxCanali(indice).Top = 20 + indice * 22
            objCheckBoxCanali(indice).Left = 10
            objCheckBoxCanali(indice).Text = fraseCanale & " " & (indice + 1)
            objCheckBoxCanali(indice).Checked = False
            canali_selezionati(indice) = False
        Next indice
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Dim caduta As Integer = 0
        For indice As Integer = 0 To NUM_CANALI - 1
            ' Only this button copies the ticks into canali_selezionati, so after Cancel the array
            ' keeps the all-False state set in Load.
            canali_selezionati(indice) = objCheckBoxCanali(indice).Checked
            caduta += 1
        Next
        log.Msg("count=" & caduta, True)
        bottone_premuto = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        bottone_premuto = MsgBoxResult.Cancel
        Me.Close()
    End Sub


End Class
