''' <summary>
''' Modal dialog for choosing a serial port by number. ApriForm seeds the current number, shows the
''' dialog, and copies the chosen number back through its ByRef argument. It returns OK only when
''' the OK button closed the form.
''' </summary>
Public Class FormCom


    Dim selected_port_number As Integer
    Dim port_number() As Integer

    Dim bottone_premuto As DialogResult

    Function ApriForm(ByRef port_number As Integer) As DialogResult
        Try
            selected_port_number = port_number

            bottone_premuto = Windows.Forms.DialogResult.Cancel

            Me.ShowDialog()

            ' Only ButtonOk_Click changes selected_port_number, so after cancel the caller's
            ' argument comes back unchanged.
            port_number = selected_port_number

            Return bottone_premuto

        Catch ex As Exception
            log.Ex("ApriForm", ex)
        End Try

        Return Windows.Forms.DialogResult.Cancel

    End Function

    Private Sub FormCom_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The form disposes itself on close; ApriForm afterwards only reads plain fields.
        Dispose()
    End Sub


    Private Sub FormCom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ButtonOk.Text = Traduci(FRASI.OK, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)
            ButtonAnnulla.Text = Traduci(FRASI.ANNULLA, OPZIONI_TRADUCI_FRASE.TUTTO_MAIUSCOLO)

        Catch

        End Try


        Try

            ' dopo parecchi tentativi questa routine
            ' per caricare i nomi delle com installate é LA migliore 

            ButtonOk.Enabled = False

            Dim porte As String() = System.IO.Ports.SerialPort.GetPortNames
            ' my_index counts the ports listed and is also the position of the item just added, so
            ' the name equal to COM plus the seeded number gets preselected.
            Dim my_index As Integer
            ComboBoxCom.Items.Clear()
            For Each s As String In porte
                ComboBoxCom.Items.Add(s)
                ' se é già impostata una com seleziono quella
                If selected_port_number > 0 Then
                    If s = "COM" & selected_port_number Then
                        ComboBoxCom.SelectedIndex = my_index
                    End If
                End If

                my_index += 1
            Next

            ' se ho trovato dispositivi devo dare la possibilità di procedere
            If my_index > 0 Then
                ButtonOk.Enabled = True
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        If ComboBoxCom.SelectedIndex < 0 Then
            Return
        End If

        Dim com_str = CStr(ComboBoxCom.Text)
        ' Strips the three-character COM prefix, so COM12 gives 12; this expects names of that
        ' form.
        selected_port_number = CInt(com_str.Substring(3))

        bottone_premuto = Windows.Forms.DialogResult.OK

        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        bottone_premuto = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub


End Class
