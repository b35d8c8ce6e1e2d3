Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Timers
''' <summary>
''' Starts the web listeners: one pass per configured port, each bound to this machine's address and
''' served by its own accept thread.
''' </summary>
Public Module mod_WebServer

    ''' <summary>
    ''' Module-level flag shared by every HTTPSession instance. OnP1Timer sets it while a tick runs,
    ''' so an overlapping timer tick returns at once instead of sending at the same time.
    ''' </summary>
    Public OnP1TimerActive As Boolean = Nothing
    ''' <summary>
    ''' Busy flag shared across all request threads. SendHTMLResponse polls it every 50 ms, so only
    ''' one response is built and sent at a time.
    ''' </summary>
    Public sendHTMLResponseActive As Boolean = Nothing
    ''' <summary>
    ''' Busy flag that queues ProcessRequest calls the same way, so requests are handled one after
    ''' another.
    ''' </summary>
    Public ProcessRequestActive As Boolean = Nothing

    Public Sub StartWebserver()
        Try
            Dim ServerSocket As System.Net.Sockets.Socket
            Dim WebPort As String = StrGeneral(35)
            ' Scan 0 uses the port text in StrGeneral(35) and scan 1 uses StrGeneral(36). A port
            ' whose Val is 0, such as non-numeric text, is skipped. Text like "8080x" passes Val
            ' as 8080, but then Integer.Parse throws; the inner Catch logs it and the loop still
            ' tries the second port.
            For Scan As Integer = 0 To 1
                If Scan = 1 Then WebPort = StrGeneral(36)
                If Val(WebPort) > 0 Then
                    'start the webserver
                    Try
                        Dim hostName As String = Dns.GetHostName()
                        Dim ipEntry As IPHostEntry = Dns.GetHostEntry(hostName)
                        ' The first address whose text contains a dot is taken as IPv4, since IPv6
                        ' text uses colons. If none matches, PeltabexServerIP keeps whatever it
                        ' already held.
                        For ipIndex As Integer = 0 To ipEntry.AddressList.Length - 1
                            If ipEntry.AddressList(ipIndex).ToString.Contains(".") Then
                                'Get current IP adress for first ipv4 adapter
                                PeltabexServerIP = ipEntry.AddressList(ipIndex)
                                Exit For
                            End If
                        Next
                        Dim serverIPEndPoint = New IPEndPoint(PeltabexServerIP, Integer.Parse(WebPort))
                        ServerSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                        ServerSocket.Bind(serverIPEndPoint)
                        ' Up to 50 pending connections can wait in the queue before Accept takes
                        ' them.
                        ServerSocket.Listen(50)
                        ' Each listener gets its own HTTPSession, whose accept loop runs on a new
                        ' thread so StartWebserver can return and set up the next port.
                        Dim mySession As New HTTPSession(ServerSocket)
                        Dim newThread As New Thread(New ThreadStart(AddressOf mySession.ProcessThread))
                        newThread.Start()
                    Catch ex As Exception
                        ' A failure on one port is logged here and does not stop the attempt on
                        ' the other port.
                        SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
                    End Try
                End If
            Next
        Catch ex As Exception
            SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
        End Try
    End Sub
End Module

''' <summary>
''' Used in two roles: the instance made by StartWebserver loops accepting clients and owns the P1
''' timer; each accepted browser client gets a fresh instance holding the same listener and its own
''' clientSocket, whose ProcessRequest answers it.
''' </summary>
Public Class HTTPSession

    ''' <summary>
    ''' Each instance has its own timer. Only the accepting instance starts it, to push telegrams to
    ''' the P1 client every 500 ms.
    ''' </summary>
    Dim P1Timer As New Timers.Timer()
    Dim ListenSocket As Sockets.Socket
    Dim clientSocket As Sockets.Socket
    Dim P1Socket As Sockets.Socket
    Public Sub New(serverSocket As Sockets.Socket)
        ListenSocket = serverSocket
    End Sub

    ''' <summary>
    ''' Endless accept loop. Accept blocks until a client connects, and a failure on one client is
    ''' caught so the loop keeps accepting.
    ''' </summary>
    Public Sub ProcessThread()
        While (True)
            Try
                clientSocket = ListenSocket.Accept()
                Dim GoodIpEndPoint1 As System.Net.IPEndPoint = CType(clientSocket.RemoteEndPoint(), System.Net.IPEndPoint)
                Dim GoodIpEndPoint2 As System.Net.IPEndPoint = CType(ListenSocket.LocalEndPoint(), System.Net.IPEndPoint)

                SaveDebugText("Connected with client: " & GoodIpEndPoint1.Address.ToString & ":" & GoodIpEndPoint1.Port.ToString, False)
                SaveDebugText("Server: " & GoodIpEndPoint2.Address.ToString & ":" & GoodIpEndPoint2.Port.ToString, False)

                'receive client requests (the P1 client sends none, it is only sent the telegrams),
                'each in a session of its own, so the next client accepted does not take its socket
                Dim Request As New HTTPSession(ListenSocket) With {.clientSocket = clientSocket}
                ' The thread is bound to the new instance. Its ProcessRequest therefore reads that
                ' instance's clientSocket, not the field this loop overwrites on the next Accept.
                Dim newThread As New Thread(New ThreadStart(AddressOf Request.ProcessRequest))
                ' The client whose address equals StrGeneral(34) gets no request thread. It is
                ' only sent data by the timer below.
                If GoodIpEndPoint1.Address.ToString <> StrGeneral(34) Then newThread.Start()

                If GoodIpEndPoint1.Address.ToString = StrGeneral(34) Then
                    P1Socket = clientSocket
                    ' A new timer's Interval starts at 100. Checking for 500 makes AddHandler run
                    ' only on the first P1 connection, so a reconnect does not wire OnP1Timer
                    ' twice and send each telegram twice.
                    If Not (P1Timer.Interval = 500) Then
                        AddHandler P1Timer.Elapsed, AddressOf OnP1Timer
                        P1Timer.Interval = 500
                    End If
                    P1NetworkActive = True
                    P1Timer.Enabled = True
                End If
            Catch ex As Exception
                ' Cleanup and logging happen only when the socket is still connected. If the
                ' failing client is the P1 address, its push timer is stopped before the socket is
                ' closed.
                If clientSocket.Connected Then
                    Dim GoodIpEndPoint1 As System.Net.IPEndPoint = CType(clientSocket.RemoteEndPoint(), System.Net.IPEndPoint)
                    If GoodIpEndPoint1.Address.ToString = StrGeneral(34) Then
                        P1NetworkActive = False
                        P1Timer.Enabled = False
                    End If
                    clientSocket.Close()
                    SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
                End If
            End Try
            ' Written on every pass of the loop, that is once per accepted connection.
            SaveDebugText("Webservices started.", False)
        End While
    End Sub

    ''' <summary>
    ''' Runs on a timer thread every 500 ms. It sends the pending telegram in StrTelegram to the
    ''' stored P1 socket and stops the timer once P1NetworkActive has been cleared elsewhere.
    ''' </summary>
    Private Sub OnP1Timer(sender As Object, e As ElapsedEventArgs)
        ' A tick that arrives while the previous one is still sending is dropped, not queued.
        If OnP1TimerActive = True Then Exit Sub
        OnP1TimerActive = True
        Dim GoodIpEndPoint1 As String = Nothing
        Try

            GoodIpEndPoint1 = CType(P1Socket.RemoteEndPoint(), System.Net.IPEndPoint).Address.ToString
            If GoodIpEndPoint1 = StrGeneral(34) Then
                If P1NetworkActive = True Then
                    ' StrTelegram is cleared after a send, so each telegram goes out once. Ticks
                    ' with nothing pending send nothing.
                    If StrTelegram <> Nothing Then
                        Dim data As Byte() = Text.Encoding.ASCII.GetBytes(StrTelegram)
                        P1Socket.Send(data, 0, data.Length, SocketFlags.None)
                        StrTelegram = Nothing
                        data = Nothing
                        P1Socket.SendBufferSize = 1024
                    End If
                Else
                    P1Timer.Enabled = False
                End If

            End If
        Catch ex As Exception
            ' GoodIpEndPoint1 is still Nothing if reading the remote endpoint failed, so the P1
            ' state is only reset when the address was read and matched. The socket is closed
            ' either way.
            If GoodIpEndPoint1 = StrGeneral(34) Then
                P1NetworkActive = False
                P1Timer.Enabled = False
                P1Socket.Dispose()
            End If
            P1Socket.Close()
            SaveDebugText("ThenError In " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
        End Try
        GoodIpEndPoint1 = Nothing
        ' The guard is released after both success and failure, so the next tick can run.
        OnP1TimerActive = False
    End Sub

    Protected Sub ProcessRequest()
        'a request that comes while another is answered waits its turn
        While ProcessRequestActive
            Thread.Sleep(50)
        End While
        ' Every exit path below clears this flag again, including the early Exit Subs and the path
        ' after the Catch, so a waiting request is not blocked forever.
        ProcessRequestActive = True
        ' The array bound 1024 gives 1025 bytes. One Receive reads at most that much, so only the
        ' start of a longer request is seen, which is enough for the request line.
        Dim buffer(1024) As Byte
        Dim receivedSize As Integer = 0

        Dim GoodIpEndPoint1 As String = Nothing
        Try

            GoodIpEndPoint1 = CType(clientSocket.RemoteEndPoint(), System.Net.IPEndPoint).Address.ToString

            ' After 5000 ms without data, Receive throws and the request ends in the Catch below.
            clientSocket.ReceiveTimeout = 5000
            receivedSize = clientSocket.Receive(buffer, 0, buffer.Length, SocketFlags.None)

            'decode the request (HTML Request) as ASCII String
            Dim request As String = Encoding.ASCII.GetString(buffer, 0, receivedSize)

            Dim filename As String = "index.html"

            ' For "GET /jsongetinverterdata?id=1 HTTP/1.1", parts(0) is "GET" and parts(1) is
            ' "/jsongetinverterdata?id=1". Removing the slash gives "jsongetinverterdata?id=1",
            ' which matches the Contains test further down.
            Dim parts As String() = request.Trim().Split(" "c)
            Dim httpRequest As String

            'Only replies to GET commands like Chrome or firefox sends
            'do not support POST or HEAD commands.
            If parts(0).Trim.ToUpper.Equals("GET") Then
                httpRequest = parts(1).Trim()
                'Serves the default file in the root
                If (httpRequest.StartsWith("/")) Then
                    httpRequest = (httpRequest.Substring(1))
                End If
                ' An empty path becomes "index.html" and "docs/" becomes "docs/index.html".
                If (httpRequest.EndsWith("/") Or httpRequest.Equals("")) Then
                    httpRequest = httpRequest & filename
                End If

                ' getlasttelegram and restartpeltabex must match exactly, while the three json
                ' commands use Contains so a query string can follow them. The lowercased text is
                ' what SendHTMLResponse receives.
                If httpRequest.ToLower() = "getlasttelegram" Then
                    SendHTMLResponse(httpRequest.ToLower())
                    clientSocket.Dispose()
                    ProcessRequestActive = False
                    Exit Sub
                End If

                If httpRequest.ToLower() = "restartpeltabex" Then
                    SendHTMLResponse(httpRequest.ToLower())
                    clientSocket.Dispose()
                    ProcessRequestActive = False
                    Exit Sub
                End If

                If httpRequest.ToLower().Contains("jsongetinverterdata") Then
                    SendHTMLResponse(httpRequest.ToLower())
                    clientSocket.Dispose()
                    ProcessRequestActive = False
                    Exit Sub
                End If

                If httpRequest.ToLower().Contains("jsongetinverterstatus") Then
                    SendHTMLResponse(httpRequest.ToLower())
                    clientSocket.Dispose()
                    ProcessRequestActive = False
                    Exit Sub
                End If

                If httpRequest.ToLower().Contains("jsongetsmartmeterdata") Then
                    SendHTMLResponse(httpRequest.ToLower())
                    clientSocket.Dispose()
                    ProcessRequestActive = False
                    Exit Sub
                End If

                ' Anything else is treated as a file relative to RootPath. SendHTMLResponse then
                ' checks that it exists and lies under that folder.
                httpRequest = RootPath & httpRequest
                SendHTMLResponse(httpRequest)
                clientSocket.Dispose()
            Else
                'GET commands is the only method that is supported.
                httpRequest = RootPath & "Error\400.html"
                ' A non-GET request gets the error page through the same response path as any
                ' file.
                SendHTMLResponse(httpRequest)
                clientSocket.Dispose()
            End If
        Catch ex As Exception
            ' The only error left silent is Err 5 when nothing was received yet. Any error after
            ' data arrived is logged and the socket is closed.
            If Err.Number <> 5 Or receivedSize > 0 Then
                'Err 5 = Client connection crashed, client has closed and resets the connection.
                SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
                If GoodIpEndPoint1 = StrGeneral(34) Then
                    P1NetworkActive = False
                    P1Timer.Enabled = False
                End If
                If clientSocket.Connected Then
                    clientSocket.Close()
                    clientSocket.Dispose()
                End If
            End If
        End Try
        ' Also reached after the Catch, so the queue moves on even when the request failed.
        ProcessRequestActive = False
    End Sub

    ''' <summary>
    ''' Picks the body for a command or file, then sends a plain HTTP/1.0 header and the body on
    ''' clientSocket. The queue flag makes concurrent callers wait their turn.
    ''' </summary>
    Private Sub SendHTMLResponse(httpRequest As String)
        While sendHTMLResponseActive
            Thread.Sleep(50)
        End While
        sendHTMLResponseActive = True

        Dim boolFile As Boolean = True
        Dim data As Byte() = Nothing
        Dim txt As String = Nothing
        Dim GoodIpEndPoint1 As String = Nothing
        Try
            GoodIpEndPoint1 = CType(clientSocket.RemoteEndPoint(), System.Net.IPEndPoint).Address.ToString

            ' The keywords are found with Contains on the whole string. A file path whose name
            ' contains one is therefore handled as that command, and a later match overwrites txt.
            If httpRequest.ToLower().Contains("getlasttelegram") Then
                txt = StrLastTelegram
                boolFile = False
            End If

            If httpRequest.ToLower().Contains("restartpeltabex") Then
                ' The program exits and restarts without sending a reply. The flag is cleared
                ' first because Exit Sub skips the end of the method.
                Frm_Main.ExitProgram(True)
                RestartProgram()
                sendHTMLResponseActive = False
                Exit Sub
            End If

            If httpRequest.ToLower().Contains("jsongetinverterdata") Then
                txt = JsonWebCommand(httpRequest)
                boolFile = False
            End If

            If httpRequest.ToLower().Contains("jsongetinverterstatus") Then
                txt = JsonWebCommand(httpRequest)
                boolFile = False
            End If

            If httpRequest.ToLower().Contains("jsongetsmartmeterdata") Then
                txt = JsonWebCommand(httpRequest)
                boolFile = False
            End If


            ' A file is served only if it exists and resolves inside RootPath. Otherwise
            ' Error\400.html is sent.
            If boolFile = True Then
                If My.Computer.FileSystem.FileExists(httpRequest) AndAlso IsUnderRootPath(httpRequest) Then
                    Dim streamReader As New System.IO.StreamReader(httpRequest, System.Text.Encoding.Default)
                    txt = streamReader.ReadToEnd
                    streamReader.Close()
                    streamReader = Nothing
                Else
                    Dim FileName11 As String = RootPath & "Error\400.html"
                    ' The error page is written once, the first time it is needed, with links made
                    ' from the listener's local address and port. Later it is read back from disk
                    ' as it stands.
                    If Not My.Computer.FileSystem.FileExists(FileName11) Then
                        Using writer As New IO.StreamWriter(FileName11, False)
                            Dim GoodIpEndPoint2 As System.Net.IPEndPoint = CType(ListenSocket.LocalEndPoint(), System.Net.IPEndPoint)
                            Dim Server As String = "http://" & GoodIpEndPoint2.Address.ToString & ":" & GoodIpEndPoint2.Port.ToString & "/"
                            writer.WriteLine("<p>Command does not exist.</p>")
                            writer.WriteLine("<p>Try on of the following commands:</p>")
                            writer.WriteLine("<p><A HREF=""" & Server & "jsongetinverterdata"">" & Server & "jsongetinverterdata" & "</A></p>")
                            writer.WriteLine("<p><A HREF=""" & Server & "jsongetinverterstatus"">" & Server & "jsongetinverterstatus" & "</A></p>")
                            writer.WriteLine("<p><A HREF=""" & Server & "getlasttelegram"">" & Server & "getlasttelegram" & "</A></p>")
                            writer.WriteLine("<p><A HREF=""" & Server & "jsongetsmartmeterdata"">" & Server & "jsongetsmartmeterdata" & "</A></p>")
                            writer.WriteLine("<p><A HREF=""" & Server & "restartpeltabex"">" & Server & "restartpeltabex" & "</A></p>")
                        End Using
                    End If
                    Dim streamReader As New System.IO.StreamReader(FileName11, System.Text.Encoding.Default)
                    txt = streamReader.ReadToEnd
                    streamReader.Close()
                    streamReader = Nothing
                End If
            End If
            ' Content-Length below is the byte count of this encoded body, not its character
            ' count, so it matches what is sent after the header.
            data = System.Text.Encoding.Default.GetBytes(txt)

            ' The double CRLF ends the header block, so the body bytes sent next follow right
            ' after it.
            Dim response As String =
                    "HTTP/1.0 200 OK" & vbCrLf &
                    "Server: WebServer 1.0" & vbCrLf &
                    "Content-Length: " & data.Length & vbCrLf &
                    "Content-Type: " & GetContentType(httpRequest) & vbCrLf & vbCrLf

            Dim buffer As Byte() = Text.Encoding.ASCII.GetBytes(response)
            clientSocket.Send(buffer, 0, buffer.Length, SocketFlags.None)
            clientSocket.Send(data, 0, data.Length, SocketFlags.None)

            ' After answering a client at the P1 address, the push timer is stopped and
            ' P1NetworkActive cleared.
            If GoodIpEndPoint1 = StrGeneral(34) Then
                P1NetworkActive = False
                P1Timer.Enabled = False
            End If
        Catch ex As Exception
            ' With Err 76 the P1 state is left as it was. The error is logged either way.
            If (Err.Number <> 76) Then
                If GoodIpEndPoint1 = StrGeneral(34) Then
                    P1NetworkActive = False
                    P1Timer.Enabled = False
                End If
            End If
            SaveDebugText("Error in " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & ex.ToString, False)
            'Err 76 = The system cannot find the path specified.
        End Try
        sendHTMLResponseActive = False
    End Sub

    ''' <summary>
    ''' With RootPath "C:\web\", GetFullPath of "C:\web\x" gives folder "C:\web", and the added
    ''' separator makes the prefix "C:\web\". Then "C:\web\..\a.txt" resolves to "C:\a.txt" and
    ''' fails. The separator also keeps "C:\webx\a" from matching. Bad path text throws and returns
    ''' False.
    ''' </summary>
    Private Function IsUnderRootPath(path As String) As Boolean
        Try
            Dim basePath As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(RootPath & "x"))
            If Not basePath.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then basePath &= IO.Path.DirectorySeparatorChar
            Return IO.Path.GetFullPath(path).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Suffix checks are case-sensitive and run in order. "index.html" matches the first test, and
    ''' a lowercase ".txt" reaches the default text/plain. The command names also end up as
    ''' text/plain.
    ''' </summary>
    Private Function GetContentType(httpRequest As String) As String
        'serves the known file formats
        If (httpRequest.EndsWith("html")) Then
            Return "text/html"
        ElseIf (httpRequest.EndsWith("htm")) Then
            Return "text/html"
        ElseIf (httpRequest.EndsWith("Txt")) Then
            Return "text/plain"
        ElseIf (httpRequest.EndsWith("gif")) Then
            Return "image/gif"
        ElseIf (httpRequest.EndsWith("jpg")) Then
            Return "image/jpeg"
        ElseIf (httpRequest.EndsWith("jpeg")) Then
            Return "image/jpeg"
        ElseIf (httpRequest.EndsWith("pdf")) Then
            Return "application/pdf"
        ElseIf (httpRequest.EndsWith("pdf")) Then
            Return "application/pdf"
        ElseIf (httpRequest.EndsWith("doc")) Then
            Return "application/msword"
        ElseIf (httpRequest.EndsWith("xls")) Then
            Return "application/vnd.ms-excel"
        ElseIf (httpRequest.EndsWith("ppt")) Then
            Return "application/vnd.ms-powerpoint"
        Else
            Return "text/plain"
        End If
    End Function

End Class
