''' <summary>
''' Parametri tab: the 13 parameter ranges (min - max) of one enabled coin.
''' </summary>
Public Class ParametersControl
    Inherits System.Windows.Forms.UserControl

    Private grpMoneta As New GroupBox With {.Dock = DockStyle.Fill}
    Private lblRanges As New Label With {.Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 8.25!)}

    Public Sub New()
        Me.Size = New Size(150, 230)
        grpMoneta.Controls.Add(lblRanges)
        Controls.Add(grpMoneta)
    End Sub

    ''' <summary>
    ''' The title reads "ID - currency value". Each parameter gives one line with min and max
    ''' right-aligned in 6 characters, aligned by the monospaced font; for example, parameter 1 with
    ''' min 12 and max 40 gives "P1      12 -     40".
    ''' </summary>
    Public Sub ImpostaMoneta(ByVal m As Moneta)
        grpMoneta.Text = m.ID & " - " & m.Valuta & " " & m.Valore
        Dim righe As New System.Text.StringBuilder
        For i As Integer = 0 To m.Parametri.Length - 1
            righe.AppendLine(String.Format("P{0,-2} {1,6} - {2,6}", i + 1, m.Parametri(i).Min, m.Parametri(i).Max))
        Next
        lblRanges.Text = righe.ToString
    End Sub
End Class
