Imports System.IO
Imports System.Reflection

''' <summary>
''' Test aid: the main window as FormStart opens it, with the coin-acceptor stand-in of stubs/ on
''' COM3 in a fresh working folder. Buttons are pressed as a user does and the window's own timer
''' runs the automaton; message boxes are recorded and answered OK.
''' </summary>
Public Class Programma
    Implements IDisposable

    Public Shared ReadOnly Radice As String = TrovaRadice()
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "solvotor_" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Messaggi As New List(Of String)
    Public ReadOnly Form As FormGettoMod
    Private ReadOnly chiudiMessaggi As New Timer With {.Interval = 200}
    ''' <summary>The button pressed in message boxes: OK unless a test answers questions Yes or No.</summary>
    Public Risposta As DialogResult = DialogResult.OK

    Public Sub New(Optional ByVal profilo As String = "arm", Optional ByVal opzioni As String = "")
        Directory.CreateDirectory(Cartella)
        Directory.SetCurrentDirectory(Cartella)
        Bash("start '" & Cartella & "' COM3 " & profilo & " " & opzioni)
        FILE_CONFIG = Path.Combine(Cartella, "Config.ini")
        Load_Config()
        ' The folders FormStart makes beside the exe.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, SUB_DIR_BACKUP))
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, SUB_DIR_FILES))
        prmConfig.flag_enable_auto_start = False
        prmConfig.flagEnRicercaAuto = True
        prmConfig.flag_enable_auto_backup = True
        AddHandler chiudiMessaggi.Tick, AddressOf ChiudiMessaggiAperti
        chiudiMessaggi.Start()
        Form = New FormGettoMod
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Shared Function TrovaRadice() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(d, "stubs"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return d
    End Function

    Private Sub Bash(ByVal argomenti As String)
        Dim p = Process.Start(New ProcessStartInfo("bash", "'" & Path.Combine(Radice, "stubs", "device.sh") & "' " & argomenti) With {.UseShellExecute = False})
        p.WaitForExit()
        If p.ExitCode <> 0 Then Throw New InvalidOperationException("device.sh " & argomenti)
    End Sub

    ''' <summary>
    ''' A line on the stand-in's input: "coin N [count [ms]]", "error N", "dump".
    ''' </summary>
    Public Sub Comando(ByVal riga As String)
        File.AppendAllText(Path.Combine(Cartella, "COM3.in"), riga & vbLf)
    End Sub

    ''' <summary>
    ''' A coin inserted on channel n of the stand-in.
    ''' </summary>
    Public Sub InserisciMoneta(ByVal canale As Integer)
        Comando("coin " & canale)
    End Sub

    ''' <summary>
    ''' The backup files of the connected unit's serial, as the program's EsisteFileBackup lists them.
    ''' </summary>
    Public Function Backup() As String()
        Dim lista As String() = {}
        Form.EsisteFileBackup(Form.Gettoniera.Seriale, lista)
        Return lista
    End Function

    ''' <summary>
    ''' The stand-in's state as it reports it ("dump" on its input).
    ''' </summary>
    Public Function StatoDispositivo() As String
        Dim registro = Path.Combine(Cartella, "COM3.log")
        Dim prima = File.ReadAllText(registro).Length
        Comando("dump")
        Dim fine = Date.Now.AddSeconds(5)
        Do
            Threading.Thread.Sleep(100)
            Dim testo = File.ReadAllText(registro)
            If testo.IndexOf("sorter ", prima) >= 0 Then Return testo.Substring(prima)
        Loop While Date.Now < fine
        Throw New TimeoutException("no dump from the stand-in")
    End Function

    Private Sub ChiudiMessaggiAperti(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" Then Continue For
            Dim testo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Messaggi.Add(If(testo Is Nothing, f.Text, CStr(testo.GetValue(f))))
            f.DialogResult = Risposta
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Answers the next dialog of type T (ScriviForm, FormScegliFileBackup...) once it is shown:
    ''' risposta sets its controls and presses one of its buttons, as a user does.
    ''' </summary>
    Public Shared Sub Rispondi(Of T As Form)(ByVal risposta As Action(Of T))
        RispondiForm(GetType(T).Name, Sub(f) risposta(DirectCast(f, T)))
    End Sub

    ''' <summary>
    ''' Picks an IO type (an io_tipi name) in row riga of the IO tab as a user does: the combo's
    ''' committed choice.
    ''' </summary>
    Public Sub ScegliTipoIO(ByVal riga As Integer, ByVal tipo As String)
        Dim c As PulseIOControl = Form.tblPulseIO.GetControlFromPosition(0, riga)
        c.cbxTipo.SelectedItem = c.cbxTipo.Items.Cast(Of PulseIOControl.PulseIOType).First(Function(x) x.Nome = tipo)
        GetType(PulseIOControl).GetMethod("cbxTipo_SelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {c.cbxTipo, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Answers the next window of the given type that the program opens (a modal dialog) from a
    ''' WinForms timer: azione runs once on it, as the user's hand would.
    ''' </summary>
    Public Shared Sub RispondiForm(ByVal tipo As String, ByVal azione As Action(Of Form))
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = tipo AndAlso x.Visible)
                               If f Is Nothing Then Return
                               t.Dispose()
                               azione(f)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Answers the next file dialog (Mono's own window) with the file name, or cancels it when
    ''' nome is Nothing.
    ''' </summary>
    Public Shared Sub RispondiFile(ByVal nome As String)
        RispondiForm("DialogForm", Sub(f)
                                   Dim controlli = f.Controls.Cast(Of Control)
                                   If nome Is Nothing Then
                                       controlli.OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick()
                                       Return
                                   End If
                                   controlli.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = nome
                                   controlli.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                               End Sub)
    End Sub

    ''' <summary>
    ''' Presses the write button and answers ScriviForm: writes the chosen part (node 0 channels,
    ''' 1 IO, 2 all) and returns the status line, or cancels it when parte is -1.
    ''' </summary>
    Public Function ScriviParte(ByVal parte As Integer, Optional ByVal secondi As Integer = 60) As String
        RispondiForm("ScriviForm", Sub(f)
                                   Dim s = DirectCast(f, ScriviForm)
                                   If parte < 0 Then s.btnAnnulla.PerformClick() : Return
                                   s.TreeView1.Nodes(0).Checked = (parte = 2)
                                   For n = 0 To 1
                                       s.TreeView1.Nodes(0).Nodes(n).Checked = (n = parte Or parte = 2)
                                   Next
                                   s.btnScrivi.PerformClick()
                               End Sub)
        Form.ButtonScriviSuDevice.Visible = True
        Form.ButtonScriviSuDevice.PerformClick()
        Return If(parte < 0, Form.ToolStripStatusLabelAutoma.Text, Attendi(secondi))
    End Function

    ''' <summary>
    ''' A private field of a window or control of the program.
    ''' </summary>
    Public Shared Function Privato(ByVal o As Object, ByVal nome As String) As FieldInfo
        Return o.GetType.GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Public Function Campo(ByVal nome As String) As Object
        Return Privato(Form, nome).GetValue(Form)
    End Function

    ''' <summary>
    ''' Presses the button and lets the automaton run until it is back in IDLE; returns the
    ''' status line.
    ''' </summary>
    Public Function Premi(ByVal bottone As Button, Optional ByVal secondi As Integer = 60) As String
        bottone.Visible = True
        bottone.Enabled = True
        bottone.PerformClick()
        Return Attendi(secondi)
    End Function

    Public Function Attendi(Optional ByVal secondi As Integer = 60) As String
        Dim fine = Date.Now.AddSeconds(secondi)
        Dim partito = False
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
            Dim idle = CInt(Campo("stato_automa")) = 0 AndAlso Not CBool(Campo("flag_req_start"))
            If Not idle Then partito = True
            If partito AndAlso idle Then Exit Do
        Loop While Date.Now < fine
        Return Form.ToolStripStatusLabelAutoma.Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        chiudiMessaggi.Dispose()
        Form.Dispose()
        Bash("stop '" & Cartella & "' COM3")
    End Sub
End Class
