' Stand-in for the portal server that cls_post posts to and, in the same program, for the
' customer's shared desktop, the far end of the viewer control's stand-in (stubs/Viewer).
' Start: Portal.exe <portal address> <session key> [<session key> ...]
' Type "stop" to stop sharing the desktop (its viewers are cut off) and "share" to share it again.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Keeps one session per command-line key, with id 1000 plus its position and a random password,
''' and answers each form post by its "x" field under one lock: "VT" gives a Base64 invitation
''' naming the desktop port, then port, password and id; "VC" hands out the next connection id; "VX"
''' removes one. A viewer on the loopback desktop listener is let in when its password matches any
''' session's, and sharing again reuses the previous port.
''' </summary>
Module Portal

    Private Class Session
        Public Id As Integer
        Public Password As String
    End Class

    Private ReadOnly Sessions As New Dictionary(Of String, Session)
    Private ReadOnly OpenConnections As New HashSet(Of Integer)
    Private nLastConnectionId As Integer = 0

    Private Desktop As TcpListener
    Private nDesktopPort As Integer = 0
    Private ReadOnly Viewers As New List(Of TcpClient)

    Sub Main(args As String())
        For i = 1 To args.Length - 1
            Sessions(args(i)) = New Session With {.Id = 1000 + i, .Password = Guid.NewGuid().ToString("N")}
        Next
        Share()
        Dim http As New HttpListener
        http.Prefixes.Add(args(0))
        http.Start()
        Console.WriteLine("portal: listening at " & args(0))
        Dim server As New Thread(Sub() Serve(http)) With {.IsBackground = True}
        server.Start()
        Do
            Dim cCommand As String = Console.ReadLine()
            If cCommand Is Nothing Then Thread.Sleep(Timeout.Infinite)
            If cCommand = "stop" Then StopSharing()
            If cCommand = "share" Then Share()
        Loop
    End Sub

    Private Sub Serve(http As HttpListener)
        Do
            Dim context = http.GetContext()
            Dim cRequest As String = New StreamReader(context.Request.InputStream).ReadToEnd()
            Dim form As New Dictionary(Of String, String)
            For Each pair In cRequest.Split("&"c)
                Dim parts = pair.Split({"="c}, 2)
                form(Uri.UnescapeDataString(parts(0))) = If(parts.Length > 1, Uri.UnescapeDataString(parts(1)), "")
            Next
            Dim cReply As String = Answer(form)
            Console.WriteLine("portal: " & cRequest & " -> " & cReply)
            Dim body = Encoding.UTF8.GetBytes(cReply)
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(form As Dictionary(Of String, String)) As String
        SyncLock OpenConnections
            Select Case form("x")
                Case "VT"
                    Dim s As Session = Nothing
                    If Not Sessions.TryGetValue(form("key"), s) Then Return "unknown session key"
                    Dim cInvitation = $"<E><A ID=""{s.Id}""/><C><T ID=""1"" SID=""{s.Id}""><L P=""{nDesktopPort}"" N=""127.0.0.1""/></T></C></E>"
                    Return Convert.ToBase64String(Encoding.UTF8.GetBytes(cInvitation)) & ":" & nDesktopPort & ":" & s.Password & ":" & s.Id
                Case "VC"
                    nLastConnectionId += 1
                    OpenConnections.Add(nLastConnectionId)
                    Return nLastConnectionId
                Case "VX"
                    Return If(OpenConnections.Remove(form("id")), "ended", "unknown connection")
            End Select
        End SyncLock
        Return "unknown request"
    End Function

    Private Sub Share()
        Desktop = New TcpListener(IPAddress.Loopback, nDesktopPort)
        Desktop.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Desktop.Start()
        nDesktopPort = CType(Desktop.LocalEndpoint, IPEndPoint).Port
        Dim listener = Desktop
        Dim acceptor As New Thread(
            Sub()
                Try
                    Do
                        Dim client = listener.AcceptTcpClient()
                        Dim viewer As New Thread(Sub() Attend(client)) With {.IsBackground = True}
                        viewer.Start()
                    Loop
                Catch ex As SocketException ' sharing stopped
                End Try
            End Sub) With {.IsBackground = True}
        acceptor.Start()
        Console.WriteLine("desktop: sharing at 127.0.0.1:" & nDesktopPort)
    End Sub

    Private Sub StopSharing()
        Desktop.Stop()
        SyncLock Viewers
            For Each client In Viewers
                client.Client.Shutdown(SocketShutdown.Both)
            Next
        End SyncLock
        Console.WriteLine("desktop: sharing stopped")
    End Sub

    ' One viewer: "name<Tab>password" first, then one virtual channel message a line.
    Private Sub Attend(client As TcpClient)
        Using client
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
            Try
                Dim hello = If(reader.ReadLine(), "").Split(vbTab(0))
                If hello.Length < 2 OrElse Not Sessions.Values.Any(Function(s) s.Password = hello(1)) Then
                    writer.WriteLine("REFUSED")
                    Console.WriteLine("desktop: viewer refused")
                    Return
                End If
                writer.WriteLine("OK")
                SyncLock Viewers
                    Viewers.Add(client)
                End SyncLock
                Console.WriteLine("desktop: viewer '" & hello(0) & "' connected")
                Dim cMessage As String = reader.ReadLine()
                Do While cMessage IsNot Nothing
                    Console.WriteLine("desktop: message " & cMessage)
                    cMessage = reader.ReadLine()
                Loop
            Catch ex As IOException
            End Try
            SyncLock Viewers
                Viewers.Remove(client)
            End SyncLock
            Console.WriteLine("desktop: viewer left")
        End Using
    End Sub

End Module
