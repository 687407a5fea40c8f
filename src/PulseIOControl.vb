''' <summary>
''' Edits one PulseIO through a panel. The constructor loads IO type templates from an embedded XML
''' resource, builds the warning list and binds the numeric, mask, polarity and hex controls to
''' PulseIOBindingSource. ScriviVariabili must be called with a PulseIO before any handler runs. It
''' stores the IO in _io, filters the templates for that IO, selects the matching one and shows only
''' the controls that template enables. The combo handlers write template or warning values straight
''' into _io and then call ScriviVariabili again to redraw, and Traduci sets the label texts at the
''' end of each redraw.
''' </summary>
Public Class PulseIOControl
#Region "Helper class"
    ''' <summary>
    ''' Holds one IO template parsed from an io element; Valore packs the settings as hex byte pairs
    ''' followed by four flag characters.
    ''' </summary>
    Public Class PulseIOType

        Public Property Nome As String

        Public Property Tipo As String

        Public Property Valore As String

        Public Property ActivateType As Integer

        Public Property OutputType As Integer

        Public Property Mask1 As Integer

        Public Property Mask2 As Integer

        Public Property ActivateValue As Integer

        Public Property TimeOn As Integer

        Public Property TimeOff As Integer

        Public Property AbilitaTimeOn As Boolean

        Public Property AbilitaTimeOff As Boolean

        Public Property AbilitaMask As Boolean

        Public Property AbilitaValore As Boolean

        ''' <summary>
        ''' Valore needs at least 20 characters, or Substring and the indexer throw. Each
        ''' two-character pair becomes a number by prefixing &amp;H and letting VB convert the
        ''' string, so "0A" gives 10.
        ''' </summary>
        Public Sub New(ByVal element As XElement)
            Me.Nome = CStr(element.Attribute("id"))
            Me.Tipo = CStr(element.Attribute("type"))
            Me.Valore = element.Value.Trim
            Dim strValore = Me.Valore
            Me.ActivateType = "&H" & strValore.Substring(0, 2)
            Me.OutputType = "&H" & strValore.Substring(2, 2)
            Me.Mask1 = "&H" & strValore.Substring(4, 2)
            Me.Mask2 = "&H" & strValore.Substring(6, 2)
            ' Two bytes form a big-endian 16-bit value: "01" and "2C" give 1*256+44 = 300.
            Me.ActivateValue = ("&H" & strValore.Substring(8, 2)) * 256 + ("&H" & strValore.Substring(10, 2))
            ' Times are stored in units of 5, so a byte of "0A" yields 50 and the largest byte,
            ' FF, yields 1275.
            Me.TimeOn = ("&H" & strValore.Substring(12, 2)) * 5
            Me.TimeOff = ("&H" & strValore.Substring(14, 2)) * 5
            ' Only an uppercase Y enables a flag; any other character disables it.
            Me.AbilitaTimeOn = strValore(16) = "Y"
            Me.AbilitaTimeOff = strValore(17) = "Y"
            Me.AbilitaMask = strValore(18) = "Y"
            Me.AbilitaValore = strValore(19) = "Y"
        End Sub
    End Class
    ''' <summary>
    ''' One entry for cbxWarning; Valore is what SelectedValue returns and what is written to the
    ''' IO's Mask2.
    ''' </summary>
    Public Class IOWarning
        Public Property Nome As String

        Public Property Valore As Byte
    End Class
#End Region
    ''' <summary>
    ''' The PulseIO being edited; Nothing until ScriviVariabili runs, and every handler dereferences
    ''' it.
    ''' </summary>
    Private _io As PulseIO
    ''' <summary>
    ''' All templates from the resource, loaded once; ScriviVariabili builds filtered lists from it
    ''' per IO.
    ''' </summary>
    Private _tipi As New List(Of PulseIOType)(30)
    Private _warnings As New List(Of IOWarning)(3)
    Public Sub New()
        InitializeComponent()
        ' Every io element at any depth becomes a template, in document order, which is also the
        ' order the combo shows.
        Dim xmlDoc = XDocument.Parse(My.Resources.io_tipi)
        For Each imp In xmlDoc.Descendants("io")
            _tipi.Add(New PulseIOType(imp))
        Next
        cbxTipo.DisplayMember = "Nome"

        Mask1.ImpostaValori(16)

        _warnings.Add(New IOWarning With {.Nome = "Not Programmed (0)", .Valore = 0})
        _warnings.Add(New IOWarning With {.Nome = "Credit (32)", .Valore = 32})
        _warnings.Add(New IOWarning With {.Nome = "Timeout (64)", .Valore = 64})
        _warnings.Add(New IOWarning With {.Nome = "Start enabled (128)", .Valore = 128})
        _warnings.Add(New IOWarning With {.Nome = "Out of Order (1)", .Valore = 1})
        cbxWarning.DisplayMember = "Nome"
        cbxWarning.ValueMember = "Valore"
        cbxWarning.DataSource = _warnings

        ' OnPropertyChanged pushes each edit into the bound PulseIO at once rather than on
        ' validation.
        numTimeOn.DataBindings.Add("Value", PulseIOBindingSource, "TimeOn", True, DataSourceUpdateMode.OnPropertyChanged)
        numTimeOff.DataBindings.Add("Value", PulseIOBindingSource, "TimeOff", True, DataSourceUpdateMode.OnPropertyChanged)
        numValore.DataBindings.Add("Value", PulseIOBindingSource, "ActivateValue", True, DataSourceUpdateMode.OnPropertyChanged)

        Mask1.DataBindings.Add("Valore", PulseIOBindingSource, "Mask1", True, DataSourceUpdateMode.OnPropertyChanged)
        Mask2.DataBindings.Add("Valore", PulseIOBindingSource, "Mask2", True, DataSourceUpdateMode.OnPropertyChanged)

        chkPolarita.DataBindings.Add("Checked", PulseIOBindingSource, "Polarita", True, DataSourceUpdateMode.OnPropertyChanged)

        ' The hex labels only read from the source (Never) and are hidden below unless the
        ' super-user flag is set.
        lblHex1.DataBindings.Add("Text", PulseIOBindingSource, "HexType", True, DataSourceUpdateMode.Never)
        lblHex2.DataBindings.Add("Text", PulseIOBindingSource, "HexBuffer", True, DataSourceUpdateMode.Never)

        If prmConfig.flag_enable_super_user = False Then
            lblHex1.Visible = False
            lblHex2.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole panel from io; the combo handlers call it again after each commit so
    ''' visibility follows the new type.
    ''' </summary>
    Public Sub ScriviVariabili(ByVal io As PulseIO)
        PulseIOBindingSource.DataSource = io
        _io = io
        lblNome.Text = io.Nome
        Dim itemsSource As List(Of PulseIOType) = Nothing
        ' Outputs and inputs see their own templates plus the default ones; Output_Input sees all
        ' of them.
        Select Case io.Tipo
            Case PulseIO.TipiIO.Output
                itemsSource = _tipi.Where(Function(x) x.Tipo = "output" Or x.Tipo = "default").ToList
            Case PulseIO.TipiIO.Input
                itemsSource = _tipi.Where(Function(x) x.Tipo = "input" Or x.Tipo = "default").ToList
            Case PulseIO.TipiIO.Output_Input
                itemsSource = _tipi
        End Select
        ' Without the Spanish option, templates named SPANISH or MC14499 and any template with
        ' ActivateType 9 are dropped.
        If io.Spanish = False Then
            itemsSource = itemsSource.Where(Function(x) x.Nome.Contains("SPANISH") = False).ToList
            itemsSource = itemsSource.Where(Function(x) x.Nome.Contains("MC14499") = False And x.ActivateType <> 9).ToList
        End If

        cbxTipo.DataSource = itemsSource
        ' The current template is the first whose ActivateType matches and whose OutputType equals
        ' io.DefaultOutput; First throws if the filtered list has none.
        Dim currentType = itemsSource.First(Function(x) x.ActivateType = io.ActivateType And x.OutputType = io.DefaultOutput)
        ' This combination is shown as a dedicated template, and its value field is hidden further
        ' down.
        If io.ActivateType = 2 And io.OutputType = 1 And io.ActivateValue = 65535 Then
            currentType = itemsSource.First(Function(x) x.Valore = "02010000FFFF1414YYYY")
        End If
        cbxTipo.SelectedItem = currentType

        chkPolarita.Image = If(io.PolaritaHiLo, My.Resources.PulseHigh, My.Resources.PulseLow)

        numTimeOn.Visible = currentType.AbilitaTimeOn
        lblTimeOn.Visible = currentType.AbilitaTimeOn
        numTimeOff.Visible = currentType.AbilitaTimeOff
        lblTimeOff.Visible = currentType.AbilitaTimeOff
        ' Maximum 1275 is 255*5, the largest time one template byte can hold; the 5/9 combination
        ' allows up to 10000.
        If io.ActivateType = 5 And io.OutputType = 9 Then
            numTimeOn.Maximum = 10000
            numTimeOff.Maximum = 10000
        Else
            numTimeOn.Maximum = 1275
            numTimeOff.Maximum = 1275
        End If

        numValore.Visible = currentType.AbilitaValore
        lblValore.Visible = currentType.AbilitaValore
        If io.ActivateType = 2 And io.OutputType = 1 And io.ActivateValue = 65535 Then
            numValore.Visible = False
            lblValore.Visible = False
        End If
        ' Polarity controls are hidden when ActivateType is 255.
        lblPolarita.Visible = _io.ActivateType <> 255
        chkPolarita.Visible = _io.ActivateType <> 255

        ' The label is reset to the left edge because the separator case below shifts it by
        ' Mask1's width, and a later redraw must undo that shift.
        lblMask.Left = 0 'fix per separatore

        lblMask.Text = Utility.Label("canale")
        lblMask.Visible = currentType.AbilitaMask
        pnlMask.Visible = currentType.AbilitaMask
        Mask1.Visible = currentType.AbilitaMask
        Mask2.Visible = currentType.AbilitaMask

        ' Columns 6 and 7 are restored on each redraw because the warning case swaps them.
        TableLayoutPanel1.SetColumn(pnlMask, 6)
        TableLayoutPanel1.SetColumn(cbxWarning, 7)
        cbxWarning.Visible = False
        If io.ActivateType = 1 Then
            lblMask.Text = Utility.Label("separatore")
            Mask1.Visible = False
            lblMask.Left = Mask1.Width 'fix per separatore
        End If
        If io.ActivateType = 7 Then
            lblMask.Text = "Warning"
            cbxWarning.Visible = True
            pnlMask.Visible = False
            TableLayoutPanel1.SetColumn(pnlMask, 7)
            TableLayoutPanel1.SetColumn(cbxWarning, 6)

            ' When OutOfOrder is off, the entry with Valore 1 is removed. The filtered list holds
            ' the same IOWarning objects, so selecting from _warnings by Mask2 still matches an
            ' item.
            cbxWarning.DataSource = _warnings
            If io.OutOfOrder = False Then
                cbxWarning.DataSource = _warnings.Where(Function(x) x.Valore <> 1).ToList
            End If
            cbxWarning.SelectedItem = _warnings.First(Function(x) x.Valore = io.Mask2)
            ' The warning with Valore 64 also brings back the value field.
            If cbxWarning.SelectedValue = 64 Then
                lblValore.Visible = True
                numValore.Visible = True
            End If
        End If
        ' Traduci runs last and overwrites the lblMask.Text set above with the translated label.
        Traduci()

        ' Handlers write straight to _io, so the bound controls have to be refreshed from it here
        ' (ResetBindings: under Mono ResetCurrentItem leaves them as they were).
        PulseIOBindingSource.ResetBindings(False)
    End Sub
    ''' <summary>
    ''' Sets translated texts from _io's current types and does nothing before an IO is assigned.
    ''' </summary>
    Public Sub Traduci()
        If _io Is Nothing Then Return
        lblMask.Text = Utility.Label("canale") 'fix per separatore
        If _io.ActivateType = 1 Then
            lblMask.Text = Utility.Label("separatore")
        End If
        If _io.ActivateType = 7 Then
            lblMask.Text = Utility.Label("Warning")
        End If
        lblTimeOn.Text = Utility.Label("tempo_on")
        lblTimeOff.Text = Utility.Label("tempo_off")
        lblPolarita.Text = Utility.Label("polarita")
        ' The key is both types as two-digit hex: ActivateType 2 and OutputType 1 give "02" & "01"
        ' = "0201", which selects impulsi.
        Select Case Hex(_io?.ActivateType).PadLeft(2, "0") & Hex(_io?.OutputType).PadLeft(2, "0")
            Case "0201"
                lblValore.Text = Utility.Label("impulsi")
            Case "0203", "0303", "0304", "0503", "0504", "0705"
                lblValore.Text = Utility.Label("tempo")
            Case Else
                lblValore.Text = Utility.Label("valore")
        End Select
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, not when ScriviVariabili sets
    ''' SelectedItem, so the redraw below does not loop. The template's defaults overwrite the IO's
    ''' values.
    ''' </summary>
    Private Sub cbxTipo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbxTipo.SelectionChangeCommitted
        Dim item = DirectCast(cbxTipo.SelectedItem, PulseIOType)
        _io.ActivateType = item.ActivateType
        _io.OutputType = item.OutputType
        _io.Mask1 = item.Mask1
        _io.Mask2 = item.Mask2
        _io.ActivateValue = item.ActivateValue
        _io.TimeOn = item.TimeOn
        _io.TimeOff = item.TimeOff
        ScriviVariabili(_io)
    End Sub

    ''' <summary>
    ''' Any warning other than 64 clears ActivateValue before Mask2 takes the selected byte.
    ''' SelectedValue is an Object, so the comparisons with 64 are late-bound.
    ''' </summary>
    Private Sub cbxWarning_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbxWarning.SelectionChangeCommitted
        lblValore.Visible = cbxWarning.SelectedValue = 64
        numValore.Visible = cbxWarning.SelectedValue = 64
        If cbxWarning.SelectedValue <> 64 Then
            _io.ActivateValue = 0
        End If
        _io.Mask2 = cbxWarning.SelectedValue
        ScriviVariabili(_io)
    End Sub

    ''' <summary>
    ''' The image follows Checked XOR bit 128 of ActivateType: with ActivateType 130 (bit set),
    ''' checked shows PulseLow and unchecked shows PulseHigh.
    ''' </summary>
    Private Sub chkPolarita_CheckedChanged(sender As Object, e As EventArgs) Handles chkPolarita.CheckedChanged
        If chkPolarita.Checked Then
            If _io.ActivateType And 128 Then
                chkPolarita.Image = My.Resources.PulseLow
            Else
                chkPolarita.Image = My.Resources.PulseHigh
            End If
        Else
            If _io.ActivateType And 128 Then
                chkPolarita.Image = My.Resources.PulseHigh
            Else
                chkPolarita.Image = My.Resources.PulseLow
            End If
        End If
    End Sub


End Class
