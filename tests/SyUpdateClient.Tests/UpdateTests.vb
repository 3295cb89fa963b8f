Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Runs the real updater (SyUpdateClient.exe) as its own process, as the program does: it sits in
''' a subfolder of a temp application folder, gets "server|folder|exe" and updates the folder above
''' it from a server on 127.0.0.1. It ends with Environment.Exit when done; on a failure its window
''' stays open, so the test reads its log and then ends it. Needs an X display (DISPLAY).
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, so repeated runs don't share
    ''' files. Server and app sit side by side under it, and the updater runs from app/Updater, the
    ''' folder just below the one it updates.
    ''' </summary>
    Private ReadOnly Temp As String = Path.Combine(Path.GetTempPath(), "SyUpdateClient.Tests." & Guid.NewGuid.ToString("N"))
    Private ReadOnly ServerRoot As String = Path.Combine(Temp, "server")
    Private ReadOnly AppDir As String = Path.Combine(Temp, "app")
    Private ReadOnly UpdaterDir As String = Path.Combine(AppDir, "Updater")

    Public Sub New()
        ' The server folder "App": a changed main program, a changed and an unchanged file, a new
        ' file two folders down, a version and a delete.
        Write(ServerRoot, "App/main.exe", "main v2")
        Write(ServerRoot, "App/changed.txt", "new text")
        Write(ServerRoot, "App/same.txt", "same")
        Write(ServerRoot, "App/sub/deep/new.txt", "new file")
        ' _update.txt carries the version the updater must write to Version.cfg and a delete line
        ' for obsolete.txt, which the app folder has but the server does not.
        Write(ServerRoot, "App/_update.txt", "version 1.2.3" & vbLf & "delete obsolete.txt")
        Write(AppDir, "main.exe", "main v1")
        Write(AppDir, "changed.txt", "old text")
        Write(AppDir, "same.txt", "same")
        Write(AppDir, "obsolete.txt", "bye")
        Directory.CreateDirectory(UpdaterDir)
        Dim built = AppDomain.CurrentDomain.BaseDirectory
        ' The updater is copied out of the test's build folder together with every DLL there and
        ' Jumper.exe, so it runs from UpdaterDir with its dependencies beside it.
        For Each f In Directory.GetFiles(built, "*.dll").Concat({"SyUpdateClient.exe", "SyUpdateClient.exe.config", "Jumper.exe"}.Select(Function(n) Path.Combine(built, n)))
            File.Copy(f, Path.Combine(UpdaterDir, Path.GetFileName(f)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' An IOException, such as a file still in use, is ignored so that cleanup never fails the
        ' test.
        Try
            Directory.Delete(Temp, True)
        Catch ex As IOException
        End Try
    End Sub

    <Fact>
    Public Sub UpdatesTheApplicationFolderThroughTheServer()
        Dim port = FreePort()
        Dim server = UpdateServer.Start(ServerRoot, port)
        Try
            Using updater = StartUpdater(port)
                ' The wait is one minute at most. On timeout the process is killed before the
                ' assert, and the updater's log goes into the failure message.
                Dim finished = updater.WaitForExit(60000)
                If Not finished Then updater.Kill()
                Assert.True(finished, "the updater did not finish: " & ReadLog())
                Assert.Equal(0, updater.ExitCode)
            End Using
        Finally
            server.Close()
        End Try

        ' The server is already closed, so these checks read only the files the updater left
        ' behind.
        Assert.Equal("new text", Read(AppDir, "changed.txt"))
        Assert.Equal("same", Read(AppDir, "same.txt"))
        Assert.Equal("new file", Read(AppDir, "sub/deep/new.txt"))
        ' The main program, replaced by Jumper.exe while the update ran, is the server's again.
        Assert.Equal("main v2", Read(AppDir, "main.exe"))
        Assert.False(File.Exists(Path.Combine(AppDir, "obsolete.txt")))
        Assert.Equal("1.2.3", Read(UpdaterDir, "Version.cfg"))
        ' None of these files may remain after a successful run.
        Assert.False(File.Exists(Path.Combine(UpdaterDir, "uping")))
        Assert.False(File.Exists(Path.Combine(UpdaterDir, "OLDEXE")))
        Assert.Empty(Directory.GetFiles(UpdaterDir, "*.tmp"))
    End Sub

    <Fact>
    Public Sub ADownloadCutShortFailsTheUpdate()
        ' Serves the list, then each file with a Content-Length of 100 but only 10 bytes.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' A background thread cannot keep the test process alive. listener.Stop in Finally makes
        ' AcceptTcpClient throw, which returns ServeCutShort.
        Dim serving As New Thread(Sub() ServeCutShort(listener)) With {.IsBackground = True}
        serving.Start()
        Try
            Using updater = StartUpdater(CType(listener.LocalEndpoint, IPEndPoint).Port)
                Dim deadline = Date.Now.AddSeconds(60)
                ' The updater does not exit on failure, so the log is polled for "Exit Update"
                ' every 200 ms for up to 60 seconds, and the process is killed if still running.
                Do Until ReadLog().Contains("Exit Update") OrElse updater.HasExited OrElse Date.Now > deadline
                    Thread.Sleep(200)
                Loop
                If Not updater.HasExited Then updater.Kill()
            End Using
        Finally
            listener.Stop()
        End Try

        ' The app folder must be untouched: the short download must neither replace changed.txt
        ' nor carry out the delete.
        Assert.Contains("DownLoadFailed", ReadLog())
        Assert.Equal("old text", Read(AppDir, "changed.txt"))
        Assert.True(File.Exists(Path.Combine(AppDir, "obsolete.txt")))
    End Sub

    Private Sub ServeCutShort(listener As TcpListener)
        Do
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As Exception
                Return
            End Try
            Using client
                Dim stream = client.GetStream()
                Dim body = ReadRequestBody(stream)
                ' Only the list request, whose body holds "ExeVersion:Dir", gets a full answer
                ' from UpdateServer. Every other request gets ten bytes under a Content-Length of
                ' 100, so the client's read ends 90 bytes short when the connection closes.
                Dim bytes = If(body.Contains("ExeVersion:Dir"), UpdateServer.Answer(ServerRoot, body), Encoding.ASCII.GetBytes("0123456789"))
                Dim length = If(body.Contains("ExeVersion:Dir"), bytes.Length, 100)
                Dim head = Encoding.ASCII.GetBytes($"HTTP/1.1 200 OK{vbCrLf}Content-Length: {length}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}")
                stream.Write(head, 0, head.Length)
                stream.Write(bytes, 0, bytes.Length)
            End Using
        Loop
    End Sub

    Private Shared Function ReadRequestBody(stream As NetworkStream) As String
        Dim data As New List(Of Byte)
        Dim headEnd = -1
        Do While headEnd < 0
            ' The header is read byte by byte so that nothing past its blank line is consumed
            ' before the body read below.
            data.Add(CByte(stream.ReadByte()))
            If data.Count >= 4 AndAlso Encoding.ASCII.GetString(data.ToArray, data.Count - 4, 4) = vbCrLf & vbCrLf Then headEnd = data.Count
        Loop
        Dim head = Encoding.ASCII.GetString(data.ToArray)
        ' Substring(15) skips "Content-Length:", which is 15 characters long. A request without
        ' that header makes First throw.
        Dim length = Integer.Parse(head.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase)).Substring(15).Trim)
        ' A client that sent Expect: 100-continue waits for this reply before sending its body, so
        ' without it the body read below would block.
        If head.IndexOf("Expect: 100-continue", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Dim goOn = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            stream.Write(goOn, 0, goOn.Length)
        End If
        Dim body(length - 1) As Byte
        Dim read = 0
        Do While read < length
            ' Read may return fewer bytes than asked, so it repeats until all Content-Length bytes
            ' are in.
            read += stream.Read(body, read, length - read)
        Loop
        Return Encoding.UTF8.GetString(body)
    End Function

    Private Function StartUpdater(port As Integer) As Process
        ' The single quoted argument is "server|folder|exe": the local server on the given port,
        ' the server folder App, and main.exe as the program to replace.
        Return Process.Start(New ProcessStartInfo(Path.Combine(UpdaterDir, "SyUpdateClient.exe"), $"""http://127.0.0.1:{port}/|App|main.exe""") With {
            .UseShellExecute = False, .WorkingDirectory = UpdaterDir})
    End Function

    Private Function ReadLog() As String
        ' The log may be absent before the updater writes it or locked while it writes. Either
        ' case gives an empty string, so the polling loop simply tries again.
        Dim log = Path.Combine(UpdaterDir, "UpdateRuntime.Log")
        Try
            Return If(File.Exists(log), File.ReadAllText(log), "")
        Catch ex As IOException
            Return ""
        End Try
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Shared Sub Write(dir As String, name As String, text As String)
        Dim p = Path.Combine(dir, name)
        ' Parent folders are created first so nested names like sub/deep/new.txt can be written.
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, text)
    End Sub

    Private Shared Function Read(dir As String, name As String) As String
        Return File.ReadAllText(Path.Combine(dir, name))
    End Function
End Class
