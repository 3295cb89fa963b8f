' Stand-in for the update server that the updater (Sy.Update.Client) asks, on 127.0.0.1 only.
'
' Usage: UpdateServer.exe <root folder> [port, 10102 when left out]
'
' Each folder <root>/<dir> is one server folder. A POST whose body is
'   ServerDic:<dir>,ExeVersion:Dir,Over      is answered with its Sy.Update.Common.ServerDirectory
'                                            (.NET binary serialisation): every file and subfolder;
'   ServerDic:<dir>,ExeVersion:<SyID>,Over   is answered with the bytes of the file whose SyID
'                                            (the MD5 of its bytes, lower-case hex) that is;
' always with Content-Length. An unknown folder or file gets 404.
'
' An optional text file _update.txt in <root>/<dir> (not served itself) adds, one per line, paths
' relative to the server folder with "/":
'   version <text>               the version the updater writes to its Version.cfg
'   delete <path>                a file or folder to delete
'   rename <path> <new name>     a file or folder to rename (in its folder)
'   open <path> [arguments]      a program to start after the update
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Common = Sy.Update.Common

Public Module UpdateServer
    Public Const ManifestName As String = "_update.txt"

    Sub Main(args As String())
        If args.Length < 1 OrElse Not Directory.Exists(args(0)) Then
            Console.Error.WriteLine("Usage: UpdateServer.exe <root folder> [port]")
            Environment.Exit(2)
        End If
        Dim port = If(args.Length > 1, Integer.Parse(args(1)), 10102)
        Start(args(0), port)
        Console.WriteLine($"Update server on http://127.0.0.1:{port}/ serving the folders of {Path.GetFullPath(args(0))}")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves the folders of root on 127.0.0.1:port until the listener is stopped.</summary>
    Public Function Start(root As String, port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Dim worker As New Thread(Sub() Serve(listener, root)) With {.IsBackground = True}
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener, root As String)
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Return
            End Try
            Try
                Dim body As String
                Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    body = reader.ReadToEnd()
                End Using
                Dim bytes = Answer(root, body)
                If bytes Is Nothing Then
                    ctx.Response.StatusCode = 404
                    bytes = {}
                End If
                Console.WriteLine($"{body} -> {ctx.Response.StatusCode}, {bytes.Length} bytes")
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            Finally
                ctx.Response.Close()
            End Try
        Loop
    End Sub

    ''' <summary>The answer to a request body: the folder list, a file's bytes, or Nothing.</summary>
    Public Function Answer(root As String, body As String) As Byte()
        Dim m = Regex.Match(body, "^ServerDic:(.*),ExeVersion:(.*),Over$")
        If Not m.Success Then Return Nothing
        Dim dir = Path.Combine(root, m.Groups(1).Value)
        If Not Directory.Exists(dir) Then Return Nothing
        If m.Groups(2).Value = "Dir" Then
            Using ms As New MemoryStream
                Call New BinaryFormatter().Serialize(ms, ReadServerDirectory(dir))
                Return ms.ToArray()
            End Using
        End If
        Dim found = Directory.EnumerateFiles(dir, "*", SearchOption.AllDirectories).
            FirstOrDefault(Function(f) Path.GetFileName(f) <> ManifestName AndAlso Hash(f) = m.Groups(2).Value)
        Return If(found Is Nothing, Nothing, File.ReadAllBytes(found))
    End Function

    Private Function ReadServerDirectory(dir As String) As Common.ServerDirectory
        Dim result As New Common.ServerDirectory With {.Root = ReadFolder(dir, "", True)}
        Dim manifest = Path.Combine(dir, ManifestName)
        If Not File.Exists(manifest) Then Return result
        For Each line In File.ReadAllLines(manifest).Select(Function(l) l.Trim).Where(Function(l) l <> "")
            Dim parts = line.Split({" "c}, 2)
            Dim rest = If(parts.Length > 1, parts(1).Trim, "")
            Select Case parts(0)
                Case "version"
                    result.HasVersionFile = True
                    result.Version = rest
                Case "delete"
                    FolderOf(result.Root, rest).Deletes.Add(New Common.Delete With {.Name = NameOf_(rest)})
                Case "rename"
                    Dim p = rest.Split({" "c}, 2)
                    FolderOf(result.Root, p(0)).Renames.Add(New Common.Rename With {.Name = NameOf_(p(0)), .NewName = p(1).Trim})
                Case "open"
                    Dim p = rest.Split({" "c}, 2)
                    FolderOf(result.Root, p(0)).Opens.Add(New Common.Open With {.Name = NameOf_(p(0)), .Arguments = If(p.Length > 1, p(1), "")})
                Case Else
                    Throw New InvalidDataException($"{manifest}: {line}")
            End Select
        Next
        Return result
    End Function

    Private Function ReadFolder(dir As String, name As String, isRoot As Boolean) As Common.Folder
        Dim folder As New Common.Folder With {.Name = name}
        For Each d In Directory.GetDirectories(dir).OrderBy(Function(x) x, StringComparer.Ordinal)
            folder.Folders.Add(ReadFolder(d, Path.GetFileName(d), False))
        Next
        For Each f In Directory.GetFiles(dir).OrderBy(Function(x) x, StringComparer.Ordinal)
            If isRoot AndAlso Path.GetFileName(f) = ManifestName Then Continue For
            folder.Files.Add(New Common.File With {.Name = Path.GetFileName(f), .Length = New FileInfo(f).Length, .SyID = Hash(f)})
        Next
        Return folder
    End Function

    ''' <summary>The folder of the tree that holds path (a/b/c.txt: a/b), added when not served.</summary>
    Private Function FolderOf(root As Common.Folder, relPath As String) As Common.Folder
        Dim folder = root
        Dim names = relPath.Split("/"c)
        For Each n In names.Take(names.Length - 1)
            Dim child = folder.Folders.FirstOrDefault(Function(f) f.Name = n)
            If child Is Nothing Then
                child = New Common.Folder With {.Name = n}
                folder.Folders.Add(child)
            End If
            folder = child
        Next
        Return folder
    End Function

    Private Function NameOf_(relPath As String) As String
        Return relPath.Split("/"c).Last
    End Function

    Private Function Hash(file As String) As String
        Using s = IO.File.OpenRead(file), md5 = System.Security.Cryptography.MD5.Create
            Return String.Concat(md5.ComputeHash(s).Select(Function(b) b.ToString("x2")))
        End Using
    End Function
End Module
