' Stand-in for the power analyser, a device that is not to be had here. It listens on 127.0.0.1
' and answers from a readings file, so that the program's LAN path runs over a real TCP link.
'   mono PowerAnalyser.exe [readings file] [port]      (defaults: readings.txt, LanPort.PORT)
' Readings file: line 1, the answer to *IDN?; line 2, the measurement code of each column; each
' further line, one reading with a value per column ('.' as the decimal point); a shorter line
' answers only the values it has, as a reply cut short.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module PowerAnalyser
    ''' <summary>LanPort.PORT, the instrument's TCP port.</summary>
    Const DEFAULT_PORT As Integer = 10001

    Sub Main(ByVal args As String())
        Dim lines = File.ReadAllLines(If(args.Length > 0, args(0), "readings.txt")).Where(Function(l) l.Trim <> "").ToArray
        Dim identity = lines(0).Trim
        Dim codes = lines(1).Split(","c).Select(Function(code) code.Trim).ToList
        Dim readings = lines.Skip(2).Select(Function(l) l.Split(","c).Select(Function(value) value.Trim).ToArray).ToArray
        Dim items As New SortedDictionary(Of Integer, String)
        Dim current As Integer = 0

        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 1, CInt(args(1)), DEFAULT_PORT))
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Console.WriteLine("Power analyser stand-in listening on " & listener.LocalEndpoint.ToString)
        Do
            Using client = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream), writer As New StreamWriter(client.GetStream)
                writer.AutoFlush = True
                Try
                    Dim command = reader.ReadLine()
                    While command IsNot Nothing
                        Console.WriteLine(command)
                        Dim words = command.Trim.Split(","c)
                        Select Case words(0).ToUpperInvariant
                            Case "*IDN?"
                                writer.WriteLine(identity)
                            Case "MULTIL"
                                If words.Length = 2 AndAlso words(1) = "0" Then
                                    items.Clear()
                                ElseIf words.Length = 4 Then
                                    items(CInt(words(1))) = words(3)
                                End If
                            Case "MULTIL?"
                                Dim reading = readings(current)
                                writer.WriteLine(String.Join(",", items.Values.Where(Function(code) codes.IndexOf(code) < reading.Length).Select(Function(code) If(codes.Contains(code), reading(codes.IndexOf(code)), ""))))
                                If current < readings.Length - 1 Then current += 1
                        End Select
                        command = reader.ReadLine()
                    End While
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub
End Module
