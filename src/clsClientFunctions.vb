Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Public Class clsClientFunctions


    ''' <summary>
    ''' Decides whether the socket is still open. Poll with a zero timeout returns at once and
    ''' reports readable both when data is waiting and when the peer has closed. A one-byte Peek
    ''' then tells the two apart: 0 bytes means the peer closed gracefully. Peek leaves the byte in
    ''' the buffer, so later protocol reads still see it. Any exception, such as a reset or disposed
    ''' socket, counts as not alive.
    ''' </summary>
    Private Function IsAlive(ByVal tcpClient As TcpClient) As Boolean
        Try
            If (tcpClient.Client.Poll(0, SelectMode.SelectRead)) Then
                Dim checkConn As Byte() = New Byte(0) {}
                If (tcpClient.Client.Receive(checkConn, SocketFlags.Peek) = 0) Then
                    Return False
                End If
            End If
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Collects one reply as text. After each Read it waits up to about 50 ms for more data, and
    ''' stops when none arrives. It also stops once more than 10 seconds have passed or more than
    ''' 1,000,000 characters have been gathered. Read itself blocks for up to the ReceiveTimeout set
    ''' in Connect. Any exception returns "", which never equals an expected reply, so callers treat
    ''' it as failure.
    ''' </summary>
    Private Function readall(ByVal stream As NetworkStream) As String
        Try
            Dim read As Integer
            Dim everything As String = ""
            Dim buffer(1024) As Byte
            Dim starttime As DateTime = DateTime.Now()
            Const maxlength As Integer = 1000000
            Dim endnow As Boolean = False
            Dim timedone As TimeSpan
            Do

                ' Elapsed time is taken before this pass's Read and wait. A pass that starts just
                ' under 10 seconds can therefore run past that limit before the loop test sees it.
                timedone = Now - starttime
                read = stream.Read(buffer, 0, buffer.Length)
                everything = everything + Encoding.Default.GetString(buffer, 0, read)
                endnow = True

                Dim starttimepart As DateTime = DateTime.Now
                Dim timedonepart As TimeSpan
                ' Spins until 50 ms pass or more bytes arrive. This pause is the only way a
                ' reply's end is detected, because messages carry no length or terminator.
                Do
                    timedonepart = DateTime.Now - starttimepart
                Loop Until (timedonepart.TotalMilliseconds > 50) Or stream.DataAvailable


                If stream.DataAvailable Then
                    endnow = False
                End If
            Loop Until endnow Or (timedone.TotalSeconds > 10) Or everything.Length > maxlength
            Return everything
        Catch e As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Streams an announced number of bytes to a file and reports progress through percentagedone.
    ''' Example: with length 2050 and two full reads of 1025 bytes, progress goes 50, then 100, and
    ''' the loop ends. It also stops after more than a second with no data or past 100,000,000
    ''' bytes. In those cases the file can be short, which GetFile checks.
    ''' </summary>
    Private Sub writefile(ByVal outputfile As String, ByVal stream As NetworkStream, ByVal length As Integer, ByRef percentagedone As Double)
        Dim read As Integer
        Dim buffer(1024) As Byte
        Dim starttime As DateTime = DateTime.Now()
        Dim got As Integer = 0
        ' Creates the file or empties it, so the appends below start from zero bytes.
        File.WriteAllBytes(outputfile, New Byte() {})
        percentagedone = 0
        Dim endnow As Boolean = False
        Do
            Dim timedone As TimeSpan = Now - starttime
            read = stream.Read(buffer, 0, buffer.Length)
            ' The file takes the bytes as they come: decoding them as text would change binary data.
            Using fs As New FileStream(outputfile, FileMode.Append)
                fs.Write(buffer, 0, read)
            End Using
            got = got + read
            percentagedone = got / length * 100
            endnow = True

            Dim starttimepart As DateTime = DateTime.Now
            Dim timedonepart As TimeSpan
            Do
                timedonepart = DateTime.Now - starttimepart
            Loop Until (timedonepart.TotalSeconds > 1) Or stream.DataAvailable


            If stream.DataAvailable Then
                endnow = False
            End If

        Loop Until (got >= length OrElse endnow) Or got > 100000000
    End Sub

    ''' <summary>
    ''' Sends raw text with no delimiter, so the server must split messages by the pause between
    ''' them.
    ''' </summary>
    Private Sub send(ByVal stream As NetworkStream, ByVal message As String)
        Dim sendmessage As Byte() = Encoding.Default.GetBytes(message)
        stream.Write(sendmessage, 0, sendmessage.Length)
    End Sub

    ''' <summary>
    ''' The one connection shared by every request. Connect replaces it.
    ''' </summary>
    Dim Client As System.Net.Sockets.TcpClient
    Dim _IsConnected As Boolean = False

    ''' <summary>
    ''' True only when a client exists, the handshake succeeded and the socket still looks open.
    ''' Every request method checks this first.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            If Not IsNothing(Client) Then
                If (_IsConnected) Then
                    If (IsAlive(Client)) Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Get
    End Property

    Public Sub Disconnect()
        ' Closed also when the other side has dropped the connection.
        If Not IsNothing(Client) Then
            Client.Close()
            _IsConnected = False
        End If

    End Sub

    ''' <summary>
    ''' Tries server list files named ServerListUrl + "jwserver" + n + ".txt" for n from 1 to 6.
    ''' Each file must split on CRLF into exactly two items: an address, then a port. A trailing
    ''' CRLF yields three items, and that file is skipped. Download or parse failures move silently
    ''' to the next n. The loop stops at the first successful handshake.
    ''' </summary>
    Public Sub AutomaticConnect()

        Dim servers As String
        servers = My.Settings.ServerListUrl
        Dim type As String
        type = "jwserver"
        For a As Integer = 1 To 6
            Dim forservername As String = servers + type + a.ToString + ".txt"
            Try
                Using webDownloader As New WebClient

                    Dim servername As String = webDownloader.DownloadString(forservername)
                    Dim splitted As String() = Split(servername, vbCrLf)
                    If splitted.Count = 2 Then
                        Try
                            ' Parse accepts only a literal IP address, not a host name.
                            Dim ip As IPAddress = IPAddress.Parse(splitted(0))
                            Dim port As Integer = CInt(splitted(1))
                            Connect(ip.ToString, port, "jwProgramServer")
                            If IsConnected Then
                                Exit For
                            End If
                        Catch e As Exception
                        End Try
                    End If
                End Using
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Waits up to timeout milliseconds for the asynchronous connect. On a timeout or a connect
    ''' error it closes tcp, which is the caller's Client object, and returns False. The wait handle
    ''' is released in every case.
    ''' </summary>
    Private Function ConnectTcp(ByVal ip As String, ByVal port As Integer, ByVal timeout As Integer, ByRef tcp As TcpClient) As Boolean
        Dim result As Boolean = True
        Dim a As IAsyncResult = tcp.BeginConnect(ip, port, Nothing, Nothing)
        Dim wait As System.Threading.WaitHandle = a.AsyncWaitHandle
        Try
            If Not a.AsyncWaitHandle.WaitOne(TimeSpan.FromMilliseconds(timeout), False) Then
                Throw New TimeoutException()
            End If
            tcp.EndConnect(a)
            result = True
        Catch
            tcp.Close()
            result = False
        Finally
            wait.Close()
        End Try
        Return result
    End Function

    Sub New()

    End Sub

    ''' <summary>
    ''' Closes any earlier connection first, then connects with a 3-second limit and 5-second send
    ''' and receive timeouts. The handshake sends identifier and requires the exact reply "Go
    ''' ahead". Any other reply, including "" from a failed read, leaves IsConnected False.
    ''' </summary>
    Public Sub Connect(ByVal ip As String, ByVal port As Integer, ByVal identifier As String)
        Disconnect()
        Client = New System.Net.Sockets.TcpClient
        Client.ReceiveTimeout = 5000
        Client.SendTimeout = 5000
        Try
            Dim result As Boolean = ConnectTcp(ip, port, 3000, Client)
            If result Then
                send(Client.GetStream, identifier)
                Dim received As String = readall(Client.GetStream)
                If received = "Go ahead" Then
                    _IsConnected = True
                Else
                    _IsConnected = False
                End If
            Else
                _IsConnected = False
            End If
        Catch ex As Exception
            _IsConnected = False
        End Try
    End Sub

    ''' <summary>
    ''' True only when the reply is exactly "PONG".
    ''' </summary>
    Public Function Ping() As Boolean 'wil een response
        If IsConnected Then
            send(Client.GetStream(), "PING")
            Dim received As String = readall(Client.GetStream)
            If received = "PONG" Then Return True Else Return False
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' A three-step exchange. Send "Message" and expect "Go ahead". Send progname and expect "Go
    ''' ahead". Send the four fields joined by "&amp;&amp;&amp;" and expect "ALLOK". Any other reply
    ''' at any step returns False.
    ''' </summary>
    Public Function SendMessage(ByVal progname As String, ByVal username As String, ByVal email As String, ByVal topic As String, ByVal message As String) As Boolean
        If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Dim received As String
            send(stream, "Message")

            received = readall(stream)
            If received = "Go ahead" Then
                send(stream, progname)
                received = readall(stream)
                If received = "Go ahead" Then
                    send(stream, username & "&&&" & email & "&&&" & topic & "&&&" & message)
                    received = readall(stream)
                    If received = "ALLOK" Then Return True Else Return False
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' After the "VersionCheck" and progname exchange, the reply must split on "&amp;&amp;&amp;"
    ''' into exactly three parts: version, URL and notes. Example:
    ''' "1.2&amp;&amp;&amp;u&amp;&amp;&amp;n" gives three parts. The ByRef outputs are set only on
    ''' that success path.
    ''' </summary>
    Public Function GetVersion(ByVal progname As String, ByRef Version As String, ByRef URL As String, ByRef Notes As String) As Boolean
        If IsConnected Then
            Dim stream As NetworkStream = Client.GetStream
            Dim received As String
            send(stream, "VersionCheck")

            received = readall(stream)
            If received = "Go ahead" Then
                send(stream, progname)
                received = readall(stream)
                If (received = "NOTFOUND") Or (received = "ERROR") Then Return False
                Dim ar As String() = Split(received, "&&&")
                If ar.Count <> 3 Then Return False
                Version = ar(0)
                URL = ar(1)
                Notes = ar(2)
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Send "SendFile", expect "Go ahead", then send key. The server answers with the file size as
    ''' text. A non-numeric answer returns False without touching the file. Otherwise the client
    ''' answers "Go ahead" and writefile receives the bytes.
    ''' </summary>
    Public Function GetFile(ByVal key As String, ByVal OutputFile As String, ByRef percentagedone As Double) As Boolean

        If IsConnected Then
            percentagedone = 0
            Dim stream As NetworkStream = Client.GetStream
            Dim received As String
            send(stream, "SendFile")
            received = readall(stream)
            If received = "Go ahead" Then

                send(stream, key)
                received = readall(stream)
                If IsNumeric(received) Then
                    Try
                        send(stream, "Go ahead")
                        writefile(OutputFile, stream, CInt(received), percentagedone)
                        Dim info As New System.IO.FileInfo(OutputFile)
                        ' Success requires the file on disk to match the announced size, since
                        ' writefile can stop early after a second without data.
                        If info.Length <> CInt(received) Then Return False Else Return True
                    Catch
                        Return False
                    End Try
                End If
            End If
        End If
        Return False

    End Function


End Class
