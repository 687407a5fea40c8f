''' <summary>
''' Models one of eight I/O channels of a Gettoniera device and converts its settings to and from
''' the device's 8-byte record. LeggiVariabili decodes a record into the public properties, and
''' ScriviVariabili encodes them back, choosing byte order and pulse-time scaling from the device's
''' ARM, BugPulseTime and AreaP.PulseTimeFix settings. HexType and HexBuffer are hex views of that
''' same encoding. The channel index fixes the name, type and address, and IOConfig.ScriviDaDevice
''' stores each channel's encoding as a hex string.
''' </summary>
Public Class PulseIO
    Public Enum TipiIO
        Output = 0
        Input = 1
        Output_Input = 2
    End Enum

    Private Const NUM_BYTES As Integer = 8
    Private Const L_USCITA As Integer = 8
    Private _device As Gettoniera

    Public Sub New(ByVal i As Integer, ByVal device As Gettoniera)
        Indice = i
        _device = device
        ' Any index outside 0 to 7 leaves Nome as Nothing and Tipo as Output, the enum's zero
        ' value.
        Select Case Indice
            Case 0 To 5
                _Nome = "OUT" & CStr(Indice + 1)
                _Tipo = TipiIO.Output
            Case 6
                _Nome = "OUT7 IN2"
                _Tipo = TipiIO.Output_Input
            Case 7
                _Nome = "IN1"
                _Tipo = TipiIO.Input
        End Select
    End Sub

    Public ReadOnly Property Nome As String
    Public ReadOnly Property Tipo As TipiIO
    Public Property Indice As Integer
    Public ReadOnly Property OutOfOrder As Boolean
        Get
            ' The software string is compared as text, not by version number.
            Return _device.Software >= "u1.8 A4.0.2"
        End Get
    End Property

    Public Property Spanish As Boolean
    Public ReadOnly Property Indirizzo As Integer
        Get
            If _device.ARM = False Then
                ' Each channel takes 8 bytes after a base that differs on ARM devices. For
                ' example, index 3 is at 905 + 24 = 929 on a non-ARM device and at 2846 on ARM.
                Return 905 + Indice * 8
            Else
                Return 2822 + Indice * 8
            End If
        End Get
    End Property

    Public Property ActivateType As Integer
    Public Property OutputType As Integer
    Public Property Mask1 As Integer
    Public Property Mask2 As Integer
    Public Property ActivateValue As Integer
    Public Property TimeOn As Integer
    Public Property TimeOff As Integer

    Public ReadOnly Property DefaultOutput As Integer
        Get
            ' Bit 7 of OutputType is the polarity, so it is masked off, except that 255 passes
            ' whole. For example, &H85 gives 5 and &HFF gives 255.
            If OutputType = 255 Then Return 255
            Return OutputType And &H7F
        End Get
    End Property

    Public Property Polarita As Boolean
        Get
            Return (OutputType And &H80) > 0
        End Get
        Set(value As Boolean)
            ' Only bit 7 changes, so the low seven bits of OutputType stay intact.
            If value Then
                OutputType = OutputType Or &H80
            Else
                OutputType = OutputType And &H7F
            End If
        End Set
    End Property

    Public ReadOnly Property PolaritaHiLo As Boolean
        Get
            ' Bit 7 of ActivateType inverts the output polarity.
            If (ActivateType And &H80) = 0 Then
                Return Polarita
            Else
                Return Not Polarita
            End If
        End Get
    End Property

    Public ReadOnly Property HexType As String
        Get
            ' Both hex views re-encode through ScriviVariabili, so they follow ARM byte order and
            ' time scaling. For example, ActivateType 5 with OutputType &H89 gives "0589", and
            ' HexBuffer gives bytes 2 to 7 as 12 digits.
            Dim buffer() As Byte = ScriviVariabili()
            Dim value As String = ""
            For i As Integer = 0 To 1
                value &= Hex(buffer(i)).PadLeft(2, "0"c)
            Next
            Return value
        End Get
    End Property

    Public ReadOnly Property HexBuffer As String
        Get
            Dim buffer() As Byte = ScriviVariabili()
            Dim value As String = ""
            For i As Integer = 2 To 7
                value &= Hex(buffer(i)).PadLeft(2, "0"c)
            Next
            Return value
        End Get
    End Property

    Public Sub LeggiVariabili(ByVal buffer() As Byte, ByVal arm As Boolean)
        ActivateType = buffer(0)
        OutputType = buffer(1)

        ' ActivateType 5 with OutputType exactly 9 stores times in units of 100, capped at 10000.
        ' Other channels use units of 5, so byte 20 reads as 100.
        If ActivateType = 5 And OutputType = 9 Then
            TimeOn = buffer(6) * 100
            TimeOff = buffer(7) * 100
            If TimeOn > 10000 Then TimeOn = 10000
            If TimeOff > 10000 Then TimeOff = 10000
        Else
            TimeOn = buffer(6) * 5
            TimeOff = buffer(7) * 5
            ' With both the bug flag and the fix on, each byte is scaled by 5.8 and rounded to a
            ' multiple of 5. For example, byte 20 gives 20 × 5.8 / 5 = 23.2, which rounds to 23,
            ' times 5 = 115. The cap of 1275 is 255 × 5.
            If _device.BugPulseTime And _device.AreaP.PulseTimeFix Then
                TimeOn = Math.Round(buffer(6) * 5.8 / 5, MidpointRounding.AwayFromZero) * 5
                TimeOff = Math.Round(buffer(7) * 5.8 / 5, MidpointRounding.AwayFromZero) * 5
                If TimeOn > 1275 Then TimeOn = 1275
                If TimeOff > 1275 Then TimeOff = 1275
            End If
        End If

        ' ARM records swap the mask bytes and store ActivateValue low byte first, so bytes &H01,
        ' &H2C read as 300 on non-ARM and &H2C01 on ARM. Here the arm argument decides this, while
        ' ScriviVariabili uses _device.ARM.
        If Not arm Then
            Mask1 = buffer(2)
            Mask2 = buffer(3)
            ActivateValue = buffer(4) * &H100 + buffer(5)
        Else
            Mask1 = buffer(3)
            Mask2 = buffer(2)
            ActivateValue = buffer(5) * &H100 + buffer(4)
        End If
        ' Recomputed on every read; true only for an ARM device of type CCTalk_Impulsi.
        Spanish = _device.ARM And _device.Tipo = SolvoTor.Tipo.CCTalk_Impulsi
    End Sub

    Public Function ScriviVariabili() As Byte()
        Dim buffer() As Byte = New Byte(7) {}
        buffer(0) = ActivateType
        buffer(1) = OutputType
        ' Mirrors LeggiVariabili: ActivateValue is split into two bytes, big-endian on non-ARM and
        ' little-endian with the masks swapped on ARM.
        If Not _device.ARM Then
            buffer(2) = Mask1
            buffer(3) = Mask2
            buffer(4) = ActivateValue >> 8
            buffer(5) = ActivateValue And &HFF
        Else
            buffer(2) = Mask2
            buffer(3) = Mask1
            buffer(4) = ActivateValue And &HFF
            buffer(5) = ActivateValue >> 8
        End If
        If ActivateType = 5 And OutputType = 9 Then
            buffer(6) = Math.Round(TimeOn / 100, MidpointRounding.AwayFromZero)
            buffer(7) = Math.Round(TimeOff / 100, MidpointRounding.AwayFromZero)
        Else
            ' Rounding is half away from zero, so 102 / 5 = 20.4 gives 20.
            buffer(6) = Math.Round(TimeOn / 5, MidpointRounding.AwayFromZero)
            buffer(7) = Math.Round(TimeOff / 5, MidpointRounding.AwayFromZero)
            ' Here the divisor becomes 5.8 whatever AreaP.PulseTimeFix holds, and a byte of &HFF
            ' is left as is. For example, 115 / 5.8 = 19.83 gives 20, which a read with the fix
            ' turns back into 115.
            If _device.BugPulseTime Then
                If buffer(6) <> &HFF Then buffer(6) = Math.Round(TimeOn / 5.8, MidpointRounding.AwayFromZero)
                If buffer(7) <> &HFF Then buffer(7) = Math.Round(TimeOff / 5.8, MidpointRounding.AwayFromZero)
            End If
        End If
        Return buffer
    End Function
End Class

''' <summary>
''' ActivateType values (io_tipi) of the outputs the bonus table works with: Timer and Credit.
''' </summary>
Public Enum PulseIO_AT
    STATCL_FORCE_CLEAR = 3
    SHOW_CREDIT_BONUS_PULSE = 5
End Enum

Public Class IOTipo
    Public Property ID As String
    Public Property Tipo As String
    Public Property Valore As String

    Public Sub New(ByVal element As XElement)
        ' Converting a missing attribute to String gives Nothing.
        ID = element.Attribute("id")
        Tipo = element.Attribute("type")
        Valore = element.Value.Trim
    End Sub

End Class

Public Class IOConfig

    Public Property ID As String
    Public Property Outs As String()

    Public Sub New(ByVal element As XElement)
        ' Takes the value of the first attribute, whatever its name.
        ID = element.FirstAttribute
        ' Builds one string per child element, in document order.
        Outs = element.Elements.Select(
            Function(x) x.Value).ToArray
    End Sub

    Public Sub ScriviDaDevice(ByVal dOuts() As PulseIO)
        ' Overwrites Outs 0 to 7 with each channel's 8 bytes as 16 hex digits, so both arrays need
        ' at least eight entries. For example, bytes 05 89 00 00 00 00 14 14 become
        ' "0589000000001414".
        For i As Integer = 0 To 7
            Dim stringa As String = ""
            Dim bytes As Byte() = dOuts(i).ScriviVariabili
            For Each b As Byte In bytes
                stringa &= Hex(b).PadLeft(2, "0")
            Next
            Outs(i) = stringa
        Next
    End Sub

End Class
