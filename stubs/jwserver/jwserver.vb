' Stand-in for the maker's update and feedback server, which can't be reached from here.
' Usage: jwserver <data folder> <http port>. Its TCP service listens on the next port, both on
' 127.0.0.1. Over HTTP it serves jwserver1.txt to jwserver6.txt (its own TCP address) and the
' files of the data folder. The versions it offers are the lines "key|file|version&&&url&&&notes"
' of updates.txt in the data folder; feedback messages are appended to messages.txt there.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module modServer

    Private data As String
    Private tcpport As Integer

    Sub Main(ByVal args() As String)
        data = Path.GetFullPath(args(0))
        Dim httpport As Integer = CInt(args(1))
        tcpport = httpport + 1

        Dim tcp As New TcpListener(IPAddress.Loopback, tcpport)
        tcp.Start()
        Dim accepter As New Thread(Sub()
                                       Do
                                           Dim client As TcpClient = tcp.AcceptTcpClient()
                                           Dim t As New Thread(Sub() Serve(client))
                                           t.IsBackground = True
                                           t.Start()
                                       Loop
                                   End Sub)
        accepter.IsBackground = True
        accepter.Start()

        Dim http As New HttpListener
        http.Prefixes.Add("http://127.0.0.1:" & httpport & "/")
        http.Start()
        Console.WriteLine("jwserver: http on " & httpport & ", tcp on " & tcpport & ", data in " & data)
        Do
            Dim ctx As HttpListenerContext = http.GetContext()
            Dim name As String = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c)
            Dim body As Byte() = Nothing
            If Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(name), "^jwserver\d+\.txt$") Then
                body = Encoding.ASCII.GetBytes("127.0.0.1" & vbCrLf & tcpport)
            ElseIf Not name.Contains("..") AndAlso File.Exists(Path.Combine(data, name)) Then
                body = File.ReadAllBytes(Path.Combine(data, name))
            Else
                ctx.Response.StatusCode = 404
            End If
            If body IsNot Nothing Then ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ' Reads one message: what arrives, and whatever follows within a short pause.
    Private Function Receive(ByVal stream As NetworkStream) As String
        Dim buffer(65535) As Byte
        Dim all As New MemoryStream
        Do
            Dim read As Integer = stream.Read(buffer, 0, buffer.Length)
            If read = 0 Then Exit Do
            all.Write(buffer, 0, read)
            Thread.Sleep(100)
        Loop While stream.DataAvailable
        Return Encoding.Default.GetString(all.ToArray)
    End Function

    Private Sub Send(ByVal stream As NetworkStream, ByVal message As String)
        Dim bytes As Byte() = Encoding.Default.GetBytes(message)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    ' The entry of updates.txt for a key: {key, file, "version&&&url&&&notes"}, or Nothing.
    Private Function FindUpdate(ByVal key As String) As String()
        If Not File.Exists(Path.Combine(data, "updates.txt")) Then Return Nothing
        For Each line As String In File.ReadAllLines(Path.Combine(data, "updates.txt"))
            Dim parts As String() = line.Split(New Char() {"|"c}, 3)
            If parts.Length = 3 AndAlso parts(0) = key Then Return parts
        Next
        Return Nothing
    End Function

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream
                If Receive(stream) <> "jwProgramServer" Then Return
                Send(stream, "Go ahead")
                Do
                    Dim command As String = Receive(stream)
                    Select Case command
                        Case ""
                            Return
                        Case "PING"
                            Send(stream, "PONG")
                        Case "VersionCheck"
                            Send(stream, "Go ahead")
                            Dim update As String() = FindUpdate(Receive(stream))
                            Send(stream, If(update Is Nothing, "NOTFOUND", update(2)))
                        Case "SendFile"
                            Send(stream, "Go ahead")
                            Dim update As String() = FindUpdate(Receive(stream))
                            If update Is Nothing OrElse Not File.Exists(Path.Combine(data, update(1))) Then
                                Send(stream, "NOTFOUND")
                            Else
                                Dim bytes As Byte() = File.ReadAllBytes(Path.Combine(data, update(1)))
                                Send(stream, bytes.Length.ToString)
                                If Receive(stream) = "Go ahead" Then stream.Write(bytes, 0, bytes.Length)
                            End If
                        Case "Message"
                            Send(stream, "Go ahead")
                            Dim program As String = Receive(stream)
                            Send(stream, "Go ahead")
                            Dim message As String = Receive(stream)
                            File.AppendAllText(Path.Combine(data, "messages.txt"), program & "&&&" & message & vbCrLf, Encoding.Default)
                            Send(stream, "ALLOK")
                        Case Else
                            Send(stream, "ERROR")
                    End Select
                Loop
            End Using
        Catch ex As IOException
        End Try
    End Sub

End Module
