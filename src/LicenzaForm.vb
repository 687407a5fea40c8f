' Dialog that reads a license, shows its MAC, and lets the user pick a validity range that
' defaults to today through one year later. On confirmation it enables the license, renames the
' license file with a date stamp and closes.
Imports System.IO

Public Class LicenzaForm

    Dim _licenza As Licenza

    Sub New(licenza As Licenza)
        InitializeComponent()
        _licenza = licenza
    End Sub

    Private Sub LicenzaForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Leggi must run before MAC is shown.
        _licenza.Leggi()
        Me.DateTimePicker1.Value = Date.Today
        Me.DateTimePicker2.Value = Date.Today.AddYears(1)
        Me.TextBox1.Text = _licenza.MAC
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        _licenza.Abilitazione(DateTimePicker1.Value, DateTimePicker2.Value)
        Dim folder As String = Path.GetDirectoryName(_licenza.FileName)
        ' The name uses today's date as yyyyMMdd, so a second activation on the same day targets
        ' an existing file and File.Move throws.
        Dim target As String = $"{folder}\license_{DateTime.Today.ToString("yyyyMMdd")}.dat"
        File.Move(_licenza.FileName, target)
        MessageBox.Show("Licenza Abilitata", "License", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Closed before disposing: under Mono a modal form only disposed leaves its owner disabled.
        Me.Close()
        MyBase.Dispose()
    End Sub
End Class
