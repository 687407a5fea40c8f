Option Explicit On

''' <summary>
''' Serves both as an outgoing command and as a parsed reply.
''' </summary>
Public Class CcTalkMessage
    'CONSTANTS
    '-----------------------------------------------------
    Public Const MIN_LENGTH As Integer = 5
    Private Const MASTER_ADDRESS As Integer = 1
    Private Const NACK_HEADER As Integer = 5
    '-----------------------------------------------------


    'PROPERTIES
    '-----------------------------------------------------
    ''' <summary>Gets or sets the retry attempt.</summary>
    ''' <returns>Returns the number of retry attempts.</returns>
    Public Property Retry As Integer

    ''' <summary>Gets or sets the timeout for the command.</summary>
    ''' <returns>Returns the command timeout in milliseconds.</returns>
    Public Property Timeout As Integer

    ''' <summary>Gets or sets if the command requires an ACK response.</summary>
    ''' <returns>Returns TRUE if requires a response.</returns>
    Public Property CheckResponse As Boolean

    ''' <summary>Gets or sets if the command wait for the ACK/NACK response.</summary>
    ''' <returns>Returns TRUE if you want to wait (default is NACK trigger an exception).</returns>
    Public Property CheckNack As Boolean



    ''' <summary>Gets the key of the command (Primary plus secondary if used).</summary>
    ''' <returns>Returns the key signature of the command.</returns>
    Public ReadOnly Property Header As Byte

    ''' <summary>Gets the associated data to the command (Can be null if not).</summary>
    ''' <returns>Returns the raw bytes received for the command and data.</returns>
    Public ReadOnly Property Data As List(Of Byte)

    ''' <summary>Gets if the message is a NACK response.</summary>
    ''' <returns>Returns TRUE if the header is the NACK header.</returns>
    Public ReadOnly Property IsNack As Boolean
        Get
            Return Header = NACK_HEADER
        End Get
    End Property

    Public ReadOnly Property IsAddressPoll As Boolean
        Get
            ' Headers 250 to 253 go to address 0, and Send returns their raw reply.
            Return Header >= 250 And Header <= 253
        End Get
    End Property
    '-----------------------------------------------------


    'METHODS
    '-----------------------------------------------------
    Public Sub New(buffer As List(Of Byte))
        ' With these defaults a silent device costs about 3 × 1.2 s before Send gives up.
        Retry = 3
        Timeout = 1200
        ' Layout is destination, length, source, header, data, checksum. A buffer shorter than
        ' its length byte implies throws, and the checksum is not checked here.
        _Header = buffer(3)
        _Data = New List(Of Byte)
        For k As Integer = 0 To buffer(1) - 1
            Data.Add(buffer(k + 4))
        Next
    End Sub


    ''' <summary>
    ''' 255 marks a missing byte, so a subheader or command of 255 is never added. The command
    ''' is kept only after a subheader.
    ''' </summary>
    Public Sub New(header As Byte, Optional subheader As Byte = 255, Optional command As Byte = 255)
        Retry = 3
        Timeout = 1200
        _Header = header
        _Data = New List(Of Byte)
        If Not subheader = 255 Then
            Data.Add(subheader)
            If Not command = 255 Then
                Data.Add(command)
            End If
        End If
    End Sub


    Public Function GetBuffer(destination As Byte) As Byte()
        ' Five framing bytes plus data. For example, 2 data bytes give 7 bytes with the
        ' checksum at index 6.
        Dim out(5 + Data.Count - 1) As Byte
        out(0) = If(IsAddressPoll, 0, destination)
        ' More than 255 data bytes throw OverflowException on this conversion.
        out(1) = Data.Count
        out(2) = MASTER_ADDRESS
        out(3) = Header

        For c As Integer = 0 To Data.Count - 1
            out(c + 4) = Data(c)
        Next

        ' The checksum slot is still 0 when the checksum is computed.
        out(out.Length - 1) = GetChecksum(out)
        Return out
    End Function
    '-----------------------------------------------------

End Class
