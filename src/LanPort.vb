Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The instrument's LAN link: a TCP connection whose replies are read line by line in the
''' background. DataReceived is raised once for each line, which ReadLine then hands out.
''' </summary>
Public Class LanPort
    ''' <summary>The instrument's TCP port.</summary>
    Public Const PORT As Integer = 10001
    ''' <summary>
    ''' Both timeouts are in milliseconds: Open waits up to 3 s for the connection, and ReadLine
    ''' waits up to 1 s for a queued line.
    ''' </summary>
    Public Const CONNECT_TIMEOUT As Integer = 3000
    Public Const READ_TIMEOUT As Integer = 1000

    Public Event DataReceived()

    Private client As TcpClient
    Private lines As New BlockingCollection(Of String)

    Public Function Open(ByVal address As String) As Integer
        ' Any earlier connection is dropped first, so calling Open again reconnects instead of
        ' keeping two clients.
        Close()
        Dim connecting As New TcpClient
        Try
            Dim attempt = connecting.BeginConnect(address, PORT, Nothing, Nothing)
            ' WaitOne returns False when the 3000 ms pass without a connection, which gives the
            ' timeout code rather than the failure code.
            If Not attempt.AsyncWaitHandle.WaitOne(CONNECT_TIMEOUT) Then
                connecting.Close()
                Return ppacom.ERR_TIMEOUT
            End If
            connecting.EndConnect(attempt)
        Catch ex As Exception
            connecting.Close()
            Return ppacom.ERR_PORT_FAILURE
        End Try
        client = connecting
        ' Each connection gets its own queue, so lines left over from an earlier connection are
        ' not handed out by ReadLine.
        lines = New BlockingCollection(Of String)
        Dim reader As New Thread(AddressOf ReadLines)
        reader.IsBackground = True
        reader.Start(New StreamReader(client.GetStream()))
        Return ppacom.ERR_SUCCESS
    End Function

    Private Sub ReadLines(ByVal state As Object)
        Dim reader = DirectCast(state, StreamReader)
        ' The thread keeps the queue it started with, so after a reconnect an old reader cannot
        ' add to the new queue.
        Dim received = lines
        Try
            Dim line = reader.ReadLine()
            While line IsNot Nothing
                received.Add(line)
                ' The line is queued before the event is raised, so a handler that calls ReadLine
                ' finds it at once.
                RaiseEvent DataReceived()
                line = reader.ReadLine()
            End While
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Function WriteLine(ByVal text As String) As Integer
        If client Is Nothing Then Return ppacom.ERR_PORT_CLOSED
        ' Each command ends with a line feed.
        Dim bytes = System.Text.Encoding.ASCII.GetBytes(text & vbLf)
        client.GetStream().Write(bytes, 0, bytes.Length)
        Return ppacom.ERR_SUCCESS
    End Function

    ''' <summary>Throws TimeoutException when no line comes within a second, as SerialPort does.</summary>
    Public Function ReadLine() As String
        Dim line As String = Nothing
        If Not lines.TryTake(line, READ_TIMEOUT) Then Throw New TimeoutException("No reply from the instrument")
        Return line
    End Function

    Public Function Close() As Integer
        ' A second Close, or one before Open, returns the closed-port code.
        If client Is Nothing Then Return ppacom.ERR_PORT_CLOSED
        client.Close()
        client = Nothing
        Return ppacom.ERR_SUCCESS
    End Function
End Class
