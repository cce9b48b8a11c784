' Stands in for the two web servers the program talks to: the update site and the bug tracker, both
' HTTPS on port 443, told apart by path. /etc/hosts maps both host names to 127.0.0.1 (see setup.sh).
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

''' <summary>
''' Serves both sites from one loopback listener on port 443, answering one TLS 1.2 request per
''' connection and then closing it; paths under TrackerPath go to the tracker, all others to the
''' update folder. Tracker logins are kept only in the in-memory sessions set, and each new task is
''' appended as one tab-separated line to TasksFile.
''' </summary>
Public Class Server
    Public Const UpdatePath As String = "/downloads/arsenic/updates/"
    Public Const TrackerPath As String = "/development/tracker/"
    Public UpdateFolder, TasksFile As String
    Private cert As X509Certificate2
    Private listener As TcpListener
    Private sessions As New HashSet(Of String)

    Public Sub New(updateFolder As String, certFile As String, tasksFile As String)
        Me.UpdateFolder = updateFolder
        Me.TasksFile = tasksFile
        cert = New X509Certificate2(certFile, "")
    End Sub

    Public Sub Start()
        listener = New TcpListener(IPAddress.Loopback, 443)
        listener.Start()
        Dim t As New Thread(Sub() AcceptLoop(listener))
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
    End Sub

    Private Sub AcceptLoop(l As TcpListener)
        Try
            Do
                Dim c = l.AcceptTcpClient()
                ThreadPool.QueueUserWorkItem(Sub() Serve(c))
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(c As TcpClient)
        Try
            Using c
                Dim s As New SslStream(c.GetStream())
                s.AuthenticateAsServer(cert, False, Global.System.Security.Authentication.SslProtocols.Tls12, False)
                Dim request = ReadLine(s).Split(" "c)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim line = ReadLine(s)
                Do While line <> ""
                    Dim i = line.IndexOf(":"c)
                    headers(line.Substring(0, i)) = line.Substring(i + 1).Trim()
                    line = ReadLine(s)
                Loop
                If headers.ContainsKey("Expect") Then Send(s, "100 Continue", Nothing, Nothing, False)
                Dim body(If(headers.ContainsKey("Content-Length"), CInt(headers("Content-Length")), 0) - 1) As Byte
                Dim n = 0
                Do While n < body.Length
                    Dim r = s.Read(body, n, body.Length - n)
                    If r = 0 Then Exit Do
                    n += r
                Loop
                Dim cookie As String = Nothing
                headers.TryGetValue("Cookie", cookie)
                If request(1).StartsWith(TrackerPath) Then
                    Tracker(s, request(0), request(1), cookie, Form(Encoding.ASCII.GetString(body)))
                Else
                    Site(s, request(0), request(1))
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Site(s As Stream, method As String, path As String)
        ' Only the last path segment names the file, so subfolders of UpdateFolder are never
        ' served.
        Dim file = IO.Path.Combine(UpdateFolder, IO.Path.GetFileName(WebUtility.UrlDecode(path)))
        If method = "GET" AndAlso path.StartsWith(UpdatePath) AndAlso IO.File.Exists(file) Then
            Send(s, "200 OK", Nothing, IO.File.ReadAllBytes(file))
        Else
            Send(s, "404 Not Found", Nothing, Encoding.ASCII.GetBytes("not found"))
        End If
    End Sub

    Private Sub Tracker(s As Stream, method As String, path As String, cookie As String, form As Dictionary(Of String, String))
        Dim session As String = Nothing
        If cookie IsNot Nothing Then
            For Each part In cookie.Split(";"c)
                If part.Trim().StartsWith("session=") Then session = part.Trim().Substring(8)
            Next
        End If
        Dim known As Boolean
        SyncLock sessions
            known = session IsNot Nothing AndAlso sessions.Contains(session)
        End SyncLock
        Dim ok = Encoding.ASCII.GetBytes("ok")
        Select Case method & " " & path
            Case "POST " & TrackerPath & "?do=authenticate"
                ' Any non-empty user name and password logs in; no account is checked, unlike a
                ' real tracker.
                If form.ContainsKey("user_name") AndAlso form("user_name") <> "" AndAlso form.ContainsKey("password") AndAlso form("password") <> "" Then
                    session = Guid.NewGuid().ToString("N")
                    SyncLock sessions
                        sessions.Add(session)
                    End SyncLock
                    Send(s, "200 OK", "Set-Cookie: session=" & session & "; path=" & TrackerPath, ok)
                Else
                    Send(s, "403 Forbidden", Nothing, Encoding.ASCII.GetBytes("login refused"))
                End If
            ' Only this exact query string creates a task; another project or parameter order gets
            ' 404.
            Case "POST " & TrackerPath & "index.php?do=newtask&project=1"
                If known AndAlso form.ContainsKey("item_summary") AndAlso form.ContainsKey("task_type") Then
                    Dim f = Function(k As String) If(form.ContainsKey(k), form(k), "").Replace(vbCr, "\r").Replace(vbLf, "\n")
                    SyncLock sessions
                        IO.File.AppendAllText(TasksFile, "task_type=" & f("task_type") & vbTab & "item_summary=" & f("item_summary") & vbTab & "detailed_desc=" & f("detailed_desc") & vbLf)
                    End SyncLock
                    Send(s, "200 OK", Nothing, ok)
                Else
                    Send(s, "403 Forbidden", Nothing, Encoding.ASCII.GetBytes("not logged in"))
                End If
            Case "GET " & TrackerPath & "index.php?do=authenticate&logout=1"
                SyncLock sessions
                    If session IsNot Nothing Then sessions.Remove(session)
                End SyncLock
                Send(s, "200 OK", "Set-Cookie: session=; path=" & TrackerPath & "; expires=Thu, 01 Jan 1970 00:00:00 GMT", ok)
            Case Else
                Send(s, "404 Not Found", Nothing, Encoding.ASCII.GetBytes("not found"))
        End Select
    End Sub

    Private Shared Function Form(body As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each pair In body.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim kv = pair.Split({"="c}, 2)
            d(WebUtility.UrlDecode(kv(0))) = If(kv.Length > 1, WebUtility.UrlDecode(kv(1)), "")
        Next
        Return d
    End Function

    Private Shared Function ReadLine(s As Stream) As String
        Dim sb As New StringBuilder
        Do
            Dim b = s.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
        Return sb.ToString()
    End Function

    Private Shared Sub Send(s As Stream, status As String, header As String, body As Byte(), Optional final As Boolean = True)
        Dim head = "HTTP/1.1 " & status & vbCrLf
        If final Then head &= "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf
        If header IsNot Nothing Then head &= header & vbCrLf
        Dim h = Encoding.ASCII.GetBytes(head & vbCrLf)
        s.Write(h, 0, h.Length)
        If final Then s.Write(body, 0, body.Length)
        s.Flush()
    End Sub
End Class

Module Program
    ' WebStandIn.exe <update-folder> <cert.pfx> [tasks-file, default tasks.txt beside the program]
    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: WebStandIn.exe <update-folder> <cert.pfx> [tasks-file]")
            Environment.Exit(2)
        End If
        Dim tasks = If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tasks.txt"))
        Dim srv As New Server(Path.GetFullPath(args(0)), args(1), Path.GetFullPath(tasks))
        srv.Start()
        Console.WriteLine("serving " & srv.UpdateFolder & " and the tracker on port 443, tasks in " & srv.TasksFile)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
