' Wraps a serial port to exchange ccTalk-style framed messages with a peripheral at the
' Destination address, raising CcTalkException with an error code on failure. SearchDevice opens
' candidate ports and sends an address poll through the CcTalkCommand module. That module calls
' Send on its own CcTalk property, so that property must refer to this instance. RequestString,
' RequestData and RequestAck all go through RequestCcTalkMessage to Send. Send writes the frame
' and collects bytes until a complete frame with a matching checksum arrives, retrying per
' command. Most failure paths in Send and SearchDevice close the port, so the next call must
' reopen it.
Option Explicit On
Imports System.Threading
Imports System.Diagnostics

Public Class CCTalk

    'CONSTANTS and ENUMS
    '-----------------------------------------------------
    Public Const MONITOR_ADDRESS As Integer = 53 '0x35
    Public Const MAX_DATA_LENGTH As Integer = 16 'x10
    ''' <summary>
    ''' Open keeps retrying for this many milliseconds, sleeping TIMEOUT_OPEN_WAIT between attempts,
    ''' giving roughly 20 attempts.
    ''' </summary>
    Private Const TIMEOUT_OPEN_RETRY As Integer = 5000
    Private Const TIMEOUT_OPEN_WAIT As Integer = 250
    '-----------------------------------------------------




    'VARIABLES
    '-----------------------------------------------------
    Private _serialPort As IO.Ports.SerialPort
    '-----------------------------------------------------




    'PROPERTIES
    '-----------------------------------------------------
    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _serialPort.IsOpen
        End Get
    End Property


    Public Property PortName As String
        Get
            Return _serialPort.PortName
        End Get
        Set(value As String)
            ' Setting the same name is a no-op, so an open port stays open; a new name closes it
            ' first because SerialPort rejects a PortName change while open.
            If value <> _serialPort.PortName Then
                If IsOpen Then
                    _serialPort.Close()
                End If
                _serialPort.PortName = value
            End If
        End Set
    End Property


    Public Property BaudRate As Integer
        Get
            Return _serialPort.BaudRate
        End Get
        Set(value As Integer)
            _serialPort.BaudRate = value
        End Set
    End Property


    Public Property RtsEnable As Boolean
        Get
            Return _serialPort.RtsEnable
        End Get
        Set(value As Boolean)
            _serialPort.RtsEnable = value
        End Set
    End Property


    ''' <summary>
    ''' Written into byte 0 of every outgoing frame except address polls, which use 0; SearchDevice
    ''' sets it when the polled address answers.
    ''' </summary>
    Public Property Destination As Byte
    '-----------------------------------------------------




    'METHODS
    '-----------------------------------------------------
    Public Sub New()
        _serialPort = New IO.Ports.SerialPort
    End Sub


    Public Sub New(serial As IO.Ports.SerialPort)
        _serialPort = serial
    End Sub


    ''' <summary>
    ''' The default port is swapped to the front, so with ports {COM1, COM3, COM5} and default COM5
    ''' the order becomes {COM5, COM3, COM1}.
    ''' </summary>
    Public Sub SearchDevice(address As Byte)
        Dim ports() As String = IO.Ports.SerialPort.GetPortNames
        If ports.Length = 0 Then _
           Throw New CcTalkException(CcTalkError.SerialError)

        If ports.Contains(My.Settings.default_port) Then
            Dim index As Integer = Array.IndexOf(ports, My.Settings.default_port)
            Dim temp As String = ports(0)
            ports(0) = ports(index)
            ports(index) = temp
        End If

        For Each p As String In ports
            ' With check True, an open failure or a silent port moves on to the next port, but a
            ' monitor reply or a serial error during the poll still throws.
            If SearchDevice(address, p, True) Then Exit Sub
        Next
        Throw New CcTalkException(CcTalkError.NoResponse)
    End Sub


    Public Function SearchDevice(address As Byte, port As String, Optional check As Boolean = False) As Boolean
        PortName = port
        Try
            Open()
        Catch ex As CcTalkException When check
            Return False
        End Try

        Dim resp As List(Of Byte) = CcTalkCommand.H253_AddressPoll()
        If resp.Contains(address) Then
            Destination = address
            Return True

        ElseIf resp.Contains(MONITOR_ADDRESS) Then
            Throw New CcTalkException(CcTalkError.DeviceInMonitor)

        Else
            ' Closing here leaves no port open before the next port is tried.
            _serialPort.Close()
            If check Then
                Return False
            Else
                Throw New CcTalkException(CcTalkError.NoResponse)
            End If
        End If
    End Function


    Public Function RequestString(command As CcTalkMessage) As String
        Dim out As List(Of Byte) = RequestData(command)
        Return If(out Is Nothing, Nothing, BytesToString(out))
    End Function


    Public Function RequestData(command As CcTalkMessage) As List(Of Byte)
        Dim req As CcTalkMessage = RequestCcTalkMessage(command)
        Return If(req Is Nothing, Nothing, req.Data)
    End Function


    Public Function RequestAck(command As CcTalkMessage) As Boolean
        Dim req As CcTalkMessage = RequestCcTalkMessage(command)
        ' With no response req is Nothing, so the nullable Not yields Nothing and the function
        ' returns False.
        Return Not req?.IsNack
    End Function


    Public Function RequestCcTalkMessage(command As CcTalkMessage) As CcTalkMessage
        Dim out As List(Of Byte) = Send(command)

        ' Send returns Nothing only when CheckResponse is set and nothing arrived; otherwise it
        ' throws on silence.
        If command.CheckResponse And out Is Nothing Then
            Return Nothing
        End If

        Dim response As New CcTalkMessage(out)
        ' A NACK throws NackResponse unless CheckNack is set, in which case the caller inspects
        ' IsNack.
        If response.IsNack And Not command.CheckNack Then
            Throw New CcTalkException(CcTalkError.NackResponse)
        End If
        Return response
    End Function


    Public Function Send(command As CcTalkMessage) As List(Of Byte)
        Dim stp As New Stopwatch
        ' The frame is built once and resent unchanged on each retry.
        Dim buff As Byte() = command.GetBuffer(Destination)
        Dim response As New List(Of Byte)
        Dim lastEx As Exception = Nothing

        For k As Integer = 1 To command.Retry
            Try
                response.Clear()
                ' Stale bytes from an earlier exchange are dropped so they cannot be parsed as
                ' this reply.
                _serialPort.DiscardInBuffer()
                _serialPort.DiscardOutBuffer()
                _serialPort.Write(buff, 0, buff.Length)
                stp.Restart()

                While stp.ElapsedMilliseconds <= command.Timeout
                    If _serialPort.BytesToRead > 0 Then
                        response.Add(_serialPort.ReadByte)

                        'avoids MAX232's (and CCNet's) that sends
                        'back the same data sent first
                        If response.Count = 1 And response(0) = buff(0) Then
                            ' On that match the remaining buff.Length - 1 echoed bytes are read
                            ' and discarded; each ReadByte blocks until a byte arrives or the port
                            ' read timeout expires.
                            response.Clear()
                            For n As Integer = 2 To buff.Length
                                _serialPort.ReadByte()
                            Next
                        End If

                        If response.Count >= CcTalkMessage.MIN_LENGTH Then
                            ' Complete length is MIN_LENGTH plus the length byte; for two data
                            ' bytes that is 7: destination, length, source, header, two data,
                            ' checksum.
                            If response.Count = CcTalkMessage.MIN_LENGTH + response(1) Then
                                ' On a checksum mismatch the count only grows and never matches
                                ' again, so the loop runs to the timeout and the attempt is
                                ' retried.
                                If GetChecksum(response) = response.Last Then
                                    Return response
                                End If
                            End If
                        End If
                    End If
                End While
                stp.Stop()

                ' Address polls return whatever bytes arrived within the timeout, possibly none,
                ' without frame checks or further retries.
                If command.IsAddressPoll Then Return response
            Catch er As Exception
                lastEx = er
            End Try
        Next
            'COMMAND FAILED
        If lastEx IsNot Nothing Then
            ' lastEx holds the most recent exception from any attempt, and it is reported only
            ' when no attempt returned a valid frame.
            _serialPort.Close()
            Throw New CcTalkException(CcTalkError.SerialError, lastEx)
        End If
        ' Partial or invalid bytes give CommunicationError; total silence depends on
        ' CheckResponse.
        If response.Count > 0 Then
            _serialPort.Close()
            Throw New CcTalkException(CcTalkError.CommunicationError)
        Else
            If command.CheckResponse Then
                Return Nothing
            Else
                _serialPort.Close()
                Throw New CcTalkException(CcTalkError.NoResponse)
            End If
        End If
    End Function


    Public Sub Open(Optional closeFirst As Boolean = True, Optional retry As Boolean = True)
        PortName = PortName 'updates the serial if PortName changed
        ' closeFirst forces a fresh open even if the port is already open.
        If IsOpen And closeFirst Then _serialPort.Close()
        If IsOpen Then Exit Sub

        If retry Then
            Dim busy As Boolean = False
            Dim stp As New Stopwatch
            Dim lastEx As Exception = Nothing

            stp.Start()
            While stp.ElapsedMilliseconds < TIMEOUT_OPEN_RETRY
                Try
                    _serialPort.Open()
                Catch ex As Exception
                    ' busy reflects only the most recent failed attempt.
                    busy = TypeOf ex Is System.UnauthorizedAccessException
                    lastEx = ex
                    Thread.Sleep(TIMEOUT_OPEN_WAIT)
                    Continue While
                End Try
                Exit Sub
            End While
            stp.Stop()
            ' UnauthorizedAccessException usually means another process holds the port, hence
            ' BusyPort.
            Throw New CcTalkException(If(busy, CcTalkError.BusyPort, CcTalkError.SerialError), lastEx)
        Else
            Try
                _serialPort.Open()
            Catch ex As Exception
                If TypeOf ex Is System.UnauthorizedAccessException Then
                    Throw New CcTalkException(CcTalkError.BusyPort, ex)
                Else
                    Throw New CcTalkException(CcTalkError.SerialError, ex)
                End If
            End Try
        End If
    End Sub


    Public Sub Close()
        _serialPort.Close()
    End Sub
    '-----------------------------------------------------

End Class
