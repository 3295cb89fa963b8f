' Stand-in for the proxy providers' services (芝麻代理, 极光代理) that Sy.Net.ProxyService asks: it
' hands an account a proxy, a forwarding HTTP proxy it runs itself, and tells the account's balance.
'
' Start:   mono stubs/ProxyProvider/bin/Debug/ProxyProvider.exe [port] <neek>:<appkey>:<balance> ...
'          (default port 10186, where Sy.Net.ProxySettings points both providers). The service
'          listens on http://127.0.0.1:<port>/, the proxy on a free port of 127.0.0.1; both run
'          until the process ends. Each argument <neek>:<appkey>:<balance> is one account.
' Request: GET /getip?neek=<neek>&appkey=<appkey>     a proxy for the account; it costs 1 of the balance
'          GET /balance?neek=<neek>&appkey=<appkey>   the account's balance
' Answer:  200, Content-Type application/json; charset=utf-8
'              {"success":true,"ip":"127.0.0.1","port":<proxy port>}     (getip)
'              {"success":true,"balance":<balance>}                      (balance)
'          refusal (unknown account, no balance left for a proxy, unknown path):
'              {"success":false,"msg":"<why>"}
' Proxy:   a request with an absolute URI (GET, POST, ...) is sent on to its host with
'          "Via: 1.1 ProxyProvider" and "Connection: close", and the answer passed back;
'          CONNECT <host>:<port> answers "200 Connection established" and tunnels the bytes.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Public Module Program
    Public Const DefaultPort As Integer = 10186

    Sub Main(args As String())
        Dim Port = DefaultPort
        If args.Length > 0 AndAlso Integer.TryParse(args(0), Port) Then args = args.Skip(1).ToArray Else Port = DefaultPort
        Dim Provider As New Provider(Port, args)
        Console.WriteLine($"Proxy provider stand-in on http://127.0.0.1:{Port}/ (proxy 127.0.0.1:{Provider.ProxyPort}), {args.Length} account(s)")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

''' <summary>The provider's service and its proxy, on 127.0.0.1 until disposed.</summary>
Public NotInheritable Class Provider
    Implements IDisposable
    Private ReadOnly Service As New HttpListener
    Private ReadOnly Proxy As New TcpListener(IPAddress.Loopback, 0)
    ''' <summary>The balance of each account, by "neek:appkey".</summary>
    Private ReadOnly Balances As New Dictionary(Of String, Integer)
    Public ReadOnly ProxyPort As Integer

    ''' <param name="accounts">"neek:appkey:balance" each</param>
    Public Sub New(Port As Integer, ParamArray accounts As String())
        For Each Account In accounts
            Dim i = Account.LastIndexOf(":"c)
            Balances(Account.Substring(0, i)) = CInt(Account.Substring(i + 1))
        Next
        Proxy.Start()
        ProxyPort = CType(Proxy.LocalEndpoint, IPEndPoint).Port
        Service.Prefixes.Add($"http://127.0.0.1:{Port}/")
        Service.Start()
        Call New Thread(AddressOf Answer) With {.IsBackground = True}.Start()
        Call New Thread(AddressOf Accept) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Answer()
        While Service.IsListening
            Dim Context As HttpListenerContext
            Try
                Context = Service.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Exit While
            End Try
            Dim Query = Context.Request.QueryString
            Dim Key = $"{Query("neek")}:{Query("appkey")}"
            Dim Result As New Dictionary(Of String, Object) From {{"success", False}}
            SyncLock Balances
                If Not Balances.ContainsKey(Key) Then
                    Result("msg") = $"Unknown account (neek ""{Query("neek")}"")"
                ElseIf Context.Request.Url.AbsolutePath = "/balance" Then
                    Result("success") = True
                    Result("balance") = Balances(Key)
                ElseIf Context.Request.Url.AbsolutePath <> "/getip" Then
                    Result("msg") = "Unknown request " & Context.Request.Url.AbsolutePath
                ElseIf Balances(Key) < 1 Then
                    Result("msg") = "No balance left"
                Else
                    Balances(Key) -= 1
                    Result("success") = True
                    Result("ip") = "127.0.0.1"
                    Result("port") = ProxyPort
                End If
            End SyncLock
            Dim Body = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(Result))
            Console.WriteLine($"{Context.Request.Url.PathAndQuery} -> {Encoding.UTF8.GetString(Body)}")
            Context.Response.ContentType = "application/json; charset=utf-8"
            Context.Response.ContentLength64 = Body.Length
            Context.Response.OutputStream.Write(Body, 0, Body.Length)
            Context.Response.Close()
        End While
    End Sub

    Private Sub Accept()
        Do
            Dim Client As TcpClient
            Try
                Client = Proxy.AcceptTcpClient()
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Return
            End Try
            Call New Thread(Sub() Forward(Client)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ''' <summary>One proxy connection: its request's head is read, then bytes pass both ways.</summary>
    Private Sub Forward(Client As TcpClient)
        Try
            Using Client
                Dim Lines = ReadHead(Client.GetStream).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim Request = Lines(0).Split(" "c)
                Console.WriteLine($"proxy: {Request(0)} {Request(1)}")
                If Request(0) = "CONNECT" Then
                    Dim Target = Request(1).Split(":"c)
                    Using Server As New TcpClient(Target(0), CInt(Target(1)))
                        Write(Client, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                        Pipe(Client, Server)
                    End Using
                Else
                    Dim Url As New Uri(Request(1))
                    Dim Head As New StringBuilder($"{Request(0)} {Url.PathAndQuery} {Request(2)}{vbCrLf}")
                    For Each Line In Lines.Skip(1)
                        Dim Name = Line.Split(":"c)(0).Trim.ToLowerInvariant
                        If Name <> "proxy-connection" AndAlso Name <> "connection" AndAlso Name <> "keep-alive" Then Head.Append(Line & vbCrLf)
                    Next
                    Head.Append("Via: 1.1 ProxyProvider" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    Using Server As New TcpClient(Url.Host, Url.Port)
                        Write(Server, Head.ToString)
                        Pipe(Client, Server)
                    End Using
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("proxy: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The request line and headers, up to the empty line (the body stays in the stream).</summary>
    Private Shared Function ReadHead(Stream As NetworkStream) As String
        Dim Head As New StringBuilder
        Do Until Head.Length >= 4 AndAlso Head.ToString(Head.Length - 4, 4) = vbCrLf & vbCrLf
            Dim b = Stream.ReadByte()
            If b < 0 Then Throw New EndOfStreamException("The connection closed inside the request head")
            Head.Append(ChrW(b))
        Loop
        Return Head.ToString
    End Function

    Private Shared Sub Write(Connection As TcpClient, Text As String)
        Dim Bytes = Encoding.GetEncoding("ISO-8859-1").GetBytes(Text)
        Connection.GetStream.Write(Bytes, 0, Bytes.Length)
    End Sub

    ''' <summary>Passes bytes both ways until the server's side ends.</summary>
    Private Shared Sub Pipe(Client As TcpClient, Server As TcpClient)
        Call New Thread(Sub() Copy(Client, Server)) With {.IsBackground = True}.Start()
        Copy(Server, Client)
    End Sub

    ''' <summary>Copies until From ends, then ends the sending side of [To].</summary>
    Private Shared Sub Copy(From As TcpClient, [To] As TcpClient)
        Try
            From.GetStream.CopyTo([To].GetStream)
            [To].Client.Shutdown(SocketShutdown.Send)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Service.Close()
        Proxy.Stop()
    End Sub
End Class
