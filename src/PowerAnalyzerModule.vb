' Gives the program one line-based link to a power analyzer, over either a serial port or a
' LanPort, chosen by the interf flag. Open, Close, WriteLine and ReadLine each check IsLan and
' pass the call to the matching port. The interface must be set before Open, because Open reads
' its argument as an IP address or as a port name depending on it. Data-arrival events from both
' ports are merged into one DataReceived event with no parameters.
Imports System.IO.Ports
Imports System.Convert

Public Class ppacom

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses at the end of the class can forward each
    ''' port's DataReceived event.
    ''' </summary>
    Public WithEvents ppaComPort As New SerialPort
    Public WithEvents ppaLanPort As New LanPort
    ''' <summary>
    ''' The serial port path is used until SetInterfaceLan is called.
    ''' </summary>
    Private interf As Integer = IF_USB 'Default Interface is RS232

    Public Const IF_LAN = 0
    Public Const IF_USB = 1

    Public Address As String

    ''' <summary>
    ''' Zero means success and each of these failure codes is negative, so callers can test for a
    ''' result below zero.
    ''' </summary>
    Public Const ERR_SUCCESS As Integer = 0
    Public Const ERR_PORT_FAILURE As Integer = -1
    Public Const ERR_PORT_CLOSED As Integer = -2
    Public Const ERR_COMMS_FAILED As Integer = -3
    Public Const ERR_TIMEOUT As Integer = -4
    Public Const ERR_INVALID_IPADDRESS As Integer = -5
    Public Const ERR_BAD_BUFFER As Integer = -6
    Public Const ERR_VALIDATION_FAIL As Integer = -7


    Public Delegate Sub DataReceivedEventHandler()
    Public Event DataReceived As DataReceivedEventHandler

    Function IsLan() As Boolean
        If interf = IF_LAN Then
            Return True
        Else : Return False
        End If
    End Function


    Sub SetInterfaceLan()
        interf = IF_LAN
    End Sub

    Sub SetInterfaceUSB()
        interf = IF_USB
    End Sub

    Function WriteLine(ByRef text As String) As Integer
        If IsLan() = True Then
            Return ppaLanPort.WriteLine(text)
        Else
            If ppaComPort.IsOpen Then
                ppaComPort.WriteLine(text)
                Return ERR_SUCCESS
            End If
        End If
        ' Reached only on the serial path when the port is not open, in which case nothing is
        ' written.
        Return ERR_TIMEOUT
    End Function

    Function ReadLine() As String
        If IsLan() = True Then
            Return ppaLanPort.ReadLine()
        Else
            If ppaComPort.IsOpen Then
                Return ppaComPort.ReadLine()
            End If
        End If
        Return ""
    End Function


    Function Open(ByVal Address As String) As Integer
        If IsLan() = True Then
            Dim words As String() = Address.Split(New Char() {"."c})
            Dim ip(3) As Integer
            Dim isnum As Boolean
            Dim i As Integer = 0

            ' This length check also keeps ip(i) inside its four slots in the loop below.
            If words.Length <> 4 Then Return ERR_INVALID_IPADDRESS
            For Each word In words
                isnum = Integer.TryParse(word, ip(i))
                If (isnum = False) Or (ip(i) < 0) Or (ip(i) > 255) Then
                    Return ERR_INVALID_IPADDRESS
                Else
                    i = i + 1
                End If
            Next

            ' The address is rebuilt from the parsed numbers, so a part such as "010" is passed on
            ' as 10.
            Return ppaLanPort.Open(ip(0) & "." & ip(1) & "." & ip(2) & "." & ip(3))

        Else

            ' The port is closed first because SerialPort does not allow PortName to change while
            ' the port is open.
            If ppaComPort.IsOpen Then
                ppaComPort.Close()
            End If
            Try

                With ppaComPort
                    .Parity = Parity.None
                    .DataBits = 8
                    .StopBits = StopBits.One
                    .Handshake = Handshake.RequestToSend
                    .BaudRate = 19200
                    .ReadTimeout = 1000
                    .WriteTimeout = 1000
                    .PortName = Address
                End With

                ppaComPort.Open()
                ' Drops bytes left from an earlier session, so replies read later belong only to
                ' new commands.
                ppaComPort.DiscardOutBuffer()
                ppaComPort.DiscardInBuffer()

            Catch
                ' Any exception from the settings or from Open ends here.
                MsgBox("An error has occured")
                Return ERR_PORT_FAILURE
            End Try

            Return ERR_SUCCESS
        End If
    End Function

    Function Close() As Integer
        If IsLan() = True Then
            Return ppaLanPort.Close()
        Else
            If ppaComPort.IsOpen Then
                ppaComPort.Close()
                Return ERR_SUCCESS
            Else
                Return ERR_PORT_CLOSED
            End If
        End If
    End Function

    ' Passing the event through
    Private Sub lanDRHandler() Handles ppaLanPort.DataReceived
        RaiseEvent DataReceived()
    End Sub

    Private Sub portDRHandler(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles ppaComPort.DataReceived
        ' SerialPort raises DataReceived on a secondary thread, so handlers of this event run off
        ' the UI thread.
        RaiseEvent DataReceived()
    End Sub
End Class

Friend Structure StrutturaDatiEx
    Dim Nome As String
    Dim Valore As Double
End Structure

Friend Structure StrutturaInfoEx
    Dim Nome As String
    Dim ValoreStr As String
End Structure
