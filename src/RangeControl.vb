' A user control that shows a value range (Min to Max) and a current value (Valore) as three
' cursors on a track whose Left positions run from 0 to 512. Min and Max are read from and written
' to the attached Parametro, so Parametro must be assigned before any of these properties or
' ImpostaZoom is used. Each setter clamps its input, may recompute the zoom window, moves its
' cursor, recolours the band and raises change events that refresh the bound numeric fields.
' Dragging the min or max cursor starts a timer that turns the mouse X back into a value while
' zoom is frozen.
Imports System.ComponentModel

Public Class RangeControl
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Unlike Min and Max, the current value lives only in this control, not in Parametro.
    ''' </summary>
    Private _valore As Integer
    Private _parametro As Parametro
    Private _limMin As Integer
    Private _limMax As Integer
    ''' <summary>
    ''' Zoom window bounds chosen by ImpostaZoom; every cursor position is computed relative to
    ''' them.
    ''' </summary>
    Private min_range As Integer
    Private max_range As Integer
    ''' <summary>
    ''' Set to False while a cursor is dragged, so the scale stays fixed under the mouse.
    ''' </summary>
    Private _zoom As Boolean = True

    Sub New(ByVal indice As Integer, ByVal arm As Boolean)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        If Not arm Then
            ' Without arm the allowed values are 0..255; with arm they are -4096..4096.
            _limMin = 0
            _limMax = 255
        Else
            _limMin = -4096
            _limMax = 4096
        End If

        numMin.Minimum = _limMin
        numMin.Maximum = _limMax
        numMax.Minimum = _limMin
        numMax.Maximum = _limMax
        numValore.Minimum = _limMin
        numValore.Maximum = _limMax

        ' OnPropertyChanged pushes each edit of a numeric field straight into the property, and
        ' the property's change events push clamped values back.
        Me.numMin.DataBindings.Add("Value", Me, "Min", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.numMax.DataBindings.Add("Value", Me, "Max", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.numValore.DataBindings.Add("Value", Me, "Valore", False, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Public Property Parametro As Parametro
        Get
            Return _parametro
        End Get
        Set(ByVal value As Parametro)
            _parametro = value
            ' Assigning Min and then Max runs both setters, so the cursors and band follow the new
            ' parameter; Min is clamped against the new Max.
            Me.Min = _parametro.Min
            Me.Max = _parametro.Max
        End Set
    End Property

#Region "proprieta Min e Max"
    Public Property Min As Integer
        Get
            Return _parametro.Min
        End Get
        Set(ByVal value As Integer)
            ' The upper clamp runs first, so if Max were below _limMin the result would still be
            ' _limMin.
            If value > Max Then value = Max
            If value < _limMin Then value = _limMin
            _parametro.Min = value

            If _zoom Then ImpostaZoom()

            ' Example: window -256..256 gives diff 256 and nrr 512, so Min 100 puts the cursor at
            ' (356*512)/512 = 356.
            Dim diff As Integer = min_range * -1
            Dim nrr As Integer = max_range + diff

            'applicazione del traslatore sul cursore
            crsMin.Left = CInt(((_parametro.Min + diff) * 512) / nrr)

            ImpostaColore()

            NotifyPropertyChanged("Min")
        End Set
    End Property

    Public Property Max As Integer
        Get
            Return _parametro.Max
        End Get
        Set(ByVal value As Integer)
            ' Mirrors Min: the lower clamp to Min runs first, then the hardware limit.
            If value < Min Then value = Min
            If value > _limMax Then value = _limMax
            _parametro.Max = value
            If _zoom Then ImpostaZoom()

            Dim diff As Integer = min_range * -1
            Dim nrr As Integer = max_range + diff

            'applicazione del traslatore sul cursore
            crsMax.Left = CInt(((_parametro.Max + diff) * 512) / nrr)

            ImpostaColore()
            NotifyPropertyChanged("Max")
        End Set
    End Property

    Public Property Valore As Integer
        Get
            Return _valore
        End Get
        Set(ByVal value As Integer)
            ' Valore is clamped only to the hardware limits, not to Min..Max; an outside value
            ' shows as gold.
            If value < _limMin Then value = _limMin
            If value > _limMax Then value = _limMax
            _valore = value
            If _zoom Then ImpostaZoom()

            Dim diff As Integer = min_range * -1
            Dim nrr As Integer = max_range + diff

            'applicazione del traslatore sul cursore
            crsCoin.Left = CInt(((_valore + diff) * 512) / nrr)

            ImpostaColore()
            NotifyPropertyChanged("Valore")


        End Set
    End Property
#End Region

    Public Sub ImpostaColore()

        ' Inclusive test: a value equal to Min or Max still counts as inside.
        If Valore >= Min And Valore <= Max Then
            Panel2.BackColor = Color.Green
        Else
            Panel2.BackColor = Color.Gold
        End If

        ' The band always spans from the min cursor to the max cursor.
        Panel2.Left = crsMin.Left
        Panel2.Width = crsMax.Left - crsMin.Left
    End Sub

    Public Sub ImpostaZoom()

        ' The window must contain both the parameter range and the current value.
        Dim vm As Integer = Math.Min(_parametro.Min, _valore)
        Dim vMax As Integer = Math.Max(_parametro.Max, _valore)

        ' Example: vm = -300 passes the tests down to -256, giving -1024; vMax = 100 gives 256, so
        ' nrr = 1280.
        min_range = 0
        If vm <= 0 Then min_range = -256
        If vm < -128 Then min_range = -512
        If vm < -256 Then min_range = -1024
        If vm < -512 Then min_range = -2048
        If vm < -1024 Then min_range = -4096

        max_range = 0
        If vMax >= 0 Then max_range = 256
        If vMax > 128 Then max_range = 512
        If vMax > 256 Then max_range = 1024
        If vMax > 512 Then max_range = 2048
        If vMax > 1024 Then max_range = 4096

        If max_range = min_range Then max_range = min_range + 128

        ' cursore x onset = round ((onset * 512) / (min_range * -1 + max_range))
        ' cursore x = round ((y * (min_range * -1 + max_range)) / 512) - (min_range * -1)  

        Dim diff As Integer = min_range * -1
        Dim nrr As Integer = max_range + diff

        If nrr <> 0 Then
            'applicazione del traslatore sul cursore
            Try
                crsMin.Left = CInt(((_parametro.Min + diff) * 512) / nrr)
            Catch ex As Exception
                ' On failure the cursor keeps its old position and the inputs are logged.
                log.Err($" crsMin.Left = {_parametro.Min};{diff};{nrr}")
            End Try

            Try
                crsMax.Left = CInt(((_parametro.Max + diff) * 512) / nrr)
            Catch ex As Exception
                log.Err($" crsMax.Left = {_parametro.Max};{diff};{nrr}")
            End Try

            Try
                crsCoin.Left = CInt(((_valore + diff) * 512) / nrr)
            Catch ex As Exception
                log.Err($" crsCoin.Left = {_valore};{diff};{nrr}")
            End Try

        End If

    End Sub

#Region "movimento dei cursori"
    Private Sub cursMin_MouseDown(sender As Object, e As MouseEventArgs) Handles crsMin.MouseDown
        If e.Button = MouseButtons.Left Then
            ' The timer repeatedly reads the mouse position until the button is released.
            TimerMin.Start()
            _zoom = False
        End If
    End Sub

    Private Sub cursMin_MouseUp(sender As Object, e As MouseEventArgs) Handles crsMin.MouseUp
        ' Stops on any button; zoom resumes on the next setter call.
        TimerMin.Stop()
        _zoom = True
    End Sub

    Private Sub cursMax_MouseDown(sender As Object, e As MouseEventArgs) Handles crsMax.MouseDown
        If e.Button = MouseButtons.Left Then
            TimerMax.Start()
            _zoom = False
        End If
    End Sub

    Private Sub cursMax_MouseUp(sender As Object, e As MouseEventArgs) Handles crsMax.MouseUp
        TimerMax.Stop()
        _zoom = True
    End Sub

    Private Sub TimerMin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMin.Tick
        ' cursore x onset = round ((onset * 512) / (min_range * -1 + max_range))
        ' cursore x = round ((y * (min_range * -1 + max_range)) / 512) - (min_range * -1)  

        Dim diff As Integer = min_range * -1
        Dim nrr As Integer = max_range + diff

        ' Inverse of the cursor mapping, less a 5-pixel offset: window -256..256 and mouse X 105
        ' give (512*100)/512 - 256 = -156.
        Dim nuovoValore As Double = (nrr * (Me.PointToClient(MousePosition).X - 5)) / 512 - diff
        If nuovoValore < min_range Then nuovoValore = min_range
        ' Keeps Min strictly below Max so the two cursors never cross.
        If nuovoValore >= Max Then nuovoValore = Max - 1

        ' Assigning through the property runs clamping, cursor placement and notification.
        Min = CInt(nuovoValore)


    End Sub

    Private Sub TimerMax_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMax.Tick
        ' cursore x onset = round ((onset * 512) / (min_range * -1 + max_range))
        ' cursore x = round ((y * (min_range * -1 + max_range)) / 512) - (min_range * -1)  

        Dim diff As Integer = min_range * -1
        Dim nrr As Integer = max_range + diff

        Dim nuovoValore As Double = (nrr * (Me.PointToClient(MousePosition).X - 5)) / 512 - diff
        If nuovoValore > max_range Then nuovoValore = max_range
        ' Keeps Max strictly above Min.
        If nuovoValore <= Min Then nuovoValore = Min + 1

        Max = CInt(nuovoValore)

    End Sub

#End Region

#Region "motialo PropertyChanged"

    ''' <summary>
    ''' Generic notification used by the data bindings set up in the constructor.
    ''' </summary>
    Public Event PropertyChanged(
      ByVal sender As System.Object,
      ByVal e As PropertyChangedEventArgs) _
      Implements INotifyPropertyChanged.PropertyChanged

    ' Mono's simple binding follows only <Property>Changed events, not PropertyChanged.
    Public Event MinChanged As EventHandler
    Public Event MaxChanged As EventHandler
    Public Event ValoreChanged As EventHandler

    ''' <summary>
    ''' Raises the generic event and then the matching per-property event, so both binding styles
    ''' see each change.
    ''' </summary>
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        Select Case info
            Case "Min" : RaiseEvent MinChanged(Me, EventArgs.Empty)
            Case "Max" : RaiseEvent MaxChanged(Me, EventArgs.Empty)
            Case "Valore" : RaiseEvent ValoreChanged(Me, EventArgs.Empty)
        End Select
    End Sub
#End Region

End Class
