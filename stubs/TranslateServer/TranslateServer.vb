' Stand-in for the outside translate service that Sy.Net.Google.Translate asks (the back office's
' product translation, JsObject.Translate1). It translates nothing: it answers each text marked
' with the target language, "[<tl>] <text>", so that a caller can see which language was asked.
'
' Start:   mono stubs/TranslateServer/bin/Debug/TranslateServer.exe [port]   (default port 10196,
'          where the Sy stand-in's user setting Sy.Net.Google.TranslateSettings.Server points)
'          Listens on http://127.0.0.1:<port>/ only, until the process ends.
' Request: what Translate.Deal sends (any path; only tl and q are read, UTF-8, URL-encoded):
'          GET /translate_a/single?client=gtx&sl=auto&tl=<target language>&dt=t&q=<text>
' Answer:  200, Content-Type application/json; charset=utf-8, one sentence for the whole text:
'              [[["[<tl>] <text>","<text>"]]]
'          400 with an empty body when tl or q is missing.
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Public Module Program
    Public Const DefaultPort As Integer = 10196

    Sub Main(args As String())
        Dim Port = If(args.Length > 0, CInt(args(0)), DefaultPort)
        Start(Port)
        Console.WriteLine($"Translate service stand-in on http://127.0.0.1:{Port}/ (marks each text with the target language)")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Starts answering on 127.0.0.1:Port in the background; Stop the listener to end it.</summary>
    Public Function Start(Port As Integer) As HttpListener
        Dim Listener As New HttpListener
        Listener.Prefixes.Add($"http://127.0.0.1:{Port}/")
        Listener.Start()
        Dim Worker As New Thread(Sub()
                                     While Listener.IsListening
                                         Dim Context As HttpListenerContext
                                         Try
                                             Context = Listener.GetContext()
                                         Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                                             Exit While
                                         End Try
                                         Answer(Context)
                                     End While
                                 End Sub) With {.IsBackground = True}
        Worker.Start()
        Return Listener
    End Function

    Private Sub Answer(Context As HttpListenerContext)
        Dim RawUrl = Context.Request.RawUrl
        ' The query is read without System.Web: under Mono its HttpUtility puts ASP.NET's configuration
        ' in place of the process's own, and the tests run this stand-in beside the program's WCF clients.
        Dim Query As New Specialized.NameValueCollection
        For Each Pair In If(RawUrl.Contains("?"), RawUrl.Substring(RawUrl.IndexOf("?"c) + 1), "").Split("&"c).Select(Function(p) p.Split({"="c}, 2))
            If Pair(0) <> "" Then Query.Add(WebUtility.UrlDecode(Pair(0)), WebUtility.UrlDecode(If(Pair.Length > 1, Pair(1), "")))
        Next
        Dim Lang = Query("tl"), Text = Query("q")
        Dim Body As Byte() = {}
        If String.IsNullOrEmpty(Lang) OrElse Text Is Nothing Then
            Context.Response.StatusCode = 400
        Else
            Body = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize({New Object() {New Object() {$"[{Lang}] {Text}", Text}}}))
            Context.Response.ContentType = "application/json; charset=utf-8"
        End If
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub
End Module
