' Stand-in for the maker's login server (sign-in and licence check): it refuses every login.
'
' Start:   mono stubs/LoginServer/bin/Debug/LoginServer.exe [port]   (default port 10182)
'          Listens on http://127.0.0.1:<port>/ only, until the process ends.
' Request: what Res_Login.Mod_UserInfo.Login sends, to My.Settings.LoginServer & LoginPath (any path):
'          POST, Content-Type application/x-www-form-urlencoded, UTF-8
'          account=<account or key>&soft=<product id>&oem=<1|0>
' Answer:  200, Content-Type application/json; charset=utf-8
'          refusal (the only answer this stand-in gives):
'              {"result":false,"message":"<why>"}
'          the form of an admission, which Mod_UserInfo reads and this stand-in never sends:
'              {"result":true,"session":"<session id>","values":{"<key>":"<text>",...}}
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Public Module Program
    Public Const DefaultPort As Integer = 10182

    Sub Main(args As String())
        Dim Port = If(args.Length > 0, CInt(args(0)), DefaultPort)
        Start(Port)
        Console.WriteLine($"Login server stand-in on http://127.0.0.1:{Port}/ (refuses every login)")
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
                                         Refuse(Context)
                                     End While
                                 End Sub) With {.IsBackground = True}
        Worker.Start()
        Return Listener
    End Function

    Private Sub Refuse(Context As HttpListenerContext)
        Dim Form As Specialized.NameValueCollection
        Using Reader As New IO.StreamReader(Context.Request.InputStream, Encoding.UTF8)
            Form = Web.HttpUtility.ParseQueryString(Reader.ReadToEnd)
        End Using
        Dim Message = $"Login refused for ""{Form("account")}"" (product {Form("soft")}): this login server stand-in admits no one."
        Console.WriteLine($"{Context.Request.HttpMethod} {Context.Request.Url.AbsolutePath}: {Message}")
        Dim Body = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(New Dictionary(Of String, Object) From {{"result", False}, {"message", Message}}))
        Context.Response.ContentType = "application/json; charset=utf-8"
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub
End Module
