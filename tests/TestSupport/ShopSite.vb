Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Inf_Collecting
Imports Sy.Data

''' <summary>
''' Serves held pages (files under Pages/ beside the tests) from an HttpListener on 127.0.0.1 in
''' place of a shop's site: requests for http(s)://host/... are sent here, path and query kept. A
''' page is found by path and query, else by path alone; a path without a page gets 404.
''' </summary>
Public NotInheritable Class ShopSite
    Implements IDisposable
    Private Shared ReadOnly Sites As New Dictionary(Of String, ShopSite)
    Private ReadOnly Listener As New HttpListener
    Private ReadOnly Pages As Dictionary(Of String, String)
    Private ReadOnly Host As String
    Public ReadOnly Root As String
    ''' <summary>The path and query of each request, in order.</summary>
    Public ReadOnly Requests As New List(Of String)

    ''' <param name="pages">path, file name under Pages/</param>
    Public Sub New(host As String, ParamArray pages As Tuple(Of String, String)())
        Me.Host = host
        Me.Pages = pages.ToDictionary(Function(p) p.Item1, Function(p) p.Item2)
        Root = $"http://127.0.0.1:{FreePort()}/"
        Listener.Prefixes.Add(Root)
        Listener.Start()
        Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
        SyncLock Sites
            If Not Sites.ContainsKey(host) Then
                WebRequest.RegisterPrefix("https://" & host & "/", Redirect.Instance)
                WebRequest.RegisterPrefix("http://" & host & "/", Redirect.Instance)
            End If
            Sites(host) = Me
        End SyncLock
    End Sub

    ''' <summary>A port of 127.0.0.1 that no listener holds now.</summary>
    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Sub Serve()
        While Listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Listener.GetContext
            Catch ex As Exception
                Return
            End Try
            SyncLock Requests
                Requests.Add(ctx.Request.Url.PathAndQuery)
            End SyncLock
            Dim file As String = Nothing
            If Pages.TryGetValue(ctx.Request.Url.PathAndQuery, file) OrElse Pages.TryGetValue(ctx.Request.Url.AbsolutePath, file) Then
                Dim body = IO.File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pages", file))
                ctx.Response.ContentType = "text/html; charset=utf-8"
                ctx.Response.ContentLength64 = body.Length
                ctx.Response.OutputStream.Write(body, 0, body.Length)
            Else
                ctx.Response.StatusCode = 404
            End If
            ctx.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock Sites
            Sites.Remove(Host)
        End SyncLock
        Listener.Close()
    End Sub

    ''' <summary>Sends a request for a shop's host to the ShopSite that stands in for it.</summary>
    Private NotInheritable Class Redirect
        Implements IWebRequestCreate
        Public Shared ReadOnly Instance As New Redirect
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Dim site As ShopSite = Nothing
            SyncLock Sites
                Sites.TryGetValue(uri.Host, site)
            End SyncLock
            If site Is Nothing Then Throw New WebException("No held site for " & uri.Host, WebExceptionStatus.NameResolutionFailure)
            Return WebRequest.Create(site.Root & uri.PathAndQuery.TrimStart("/"c))
        End Function
    End Class
End Class

''' <summary>
''' A new SQLite database in a temporary file, set as Abs_SQL.Default, with the tables of the tasks
''' and of every registered platform (Platforms.CreateSQL).
''' </summary>
Public NotInheritable Class TestDatabase
    Implements IDisposable
    Private ReadOnly FilePath As String = Path.Combine(Path.GetTempPath, "collectors_" & Guid.NewGuid.ToString("N") & ".db")
    Public Sub New()
        Abs_SQL.Default = New Sy.Data.SQLite(Function() SqlObject(Of Model_Task).GetCreateSQL & Platforms.Instance.CreateSQL, FilePath)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            File.Delete(FilePath)
        Catch ex As IOException
        End Try
    End Sub
End Class

Public Module Shop
    ''' <summary>Registers the platform as the program does, once per test run.</summary>
    Public Sub Register(adapter As IAdapter, collecte As INF_Collecte)
        SyncLock Platforms.Instance
            If Not Platforms.Instance.GetPlatformItems.Cast(Of PlatformRegInfo).Any(Function(r) r.Collecte.Platform = collecte.Platform) Then
                Platforms.Instance.Reg(adapter, collecte)
            End If
        End SyncLock
    End Sub
End Module
