' Stand-in for the in-house framework Sy: HTTP requests (through HttpWebRequest).
Imports System.IO
Imports System.Net
Imports System.Text

Namespace Sy.Net

    ''' <summary>A cookie container that also takes cookies as "Name=Value; Name2=Value2" text.</summary>
    Public Class CookieContainer
        Inherits System.Net.CookieContainer
        Public Sub Import(url As String, cookieText As String)
            Dim uri As New Uri(url)
            For Each part In cookieText.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim kv = part.Split({"="c}, 2)
                If kv.Length <> 2 Then Throw New FormatException(part)
                Add(uri, New Cookie(kv(0).Trim, kv(1).Trim, "/"))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Requests that return the response text. The long forms take, in order: url, (body),
    ''' referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies,
    ''' encoding, a callback on the request, proxy, a reader of the response (its result is
    ''' returned instead of the text), timeout in ms, and (TryGetHtml only) tries.
    ''' </summary>
    Public Module Mod_HTTP

        Public Function Request(method As String, url As String, body As Byte(),
                                Optional referer As String = Nothing, Optional host As String = Nothing,
                                Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                                Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                                Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                                Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                                Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                                Optional timeout As Integer = 0) As String
            Dim req = DirectCast(WebRequest.Create(url), HttpWebRequest)
            req.Method = method
            If referer IsNot Nothing Then req.Referer = referer
            If host IsNot Nothing Then req.Host = host
            If userAgent IsNot Nothing Then req.UserAgent = userAgent
            If accept IsNot Nothing Then req.Accept = accept
            If isAjax Then req.Headers("X-Requested-With") = "XMLHttpRequest"
            req.AllowAutoRedirect = allowAutoRedirect
            If cookies IsNot Nothing Then req.CookieContainer = cookies
            If proxy IsNot Nothing Then req.Proxy = proxy
            If timeout > 0 Then req.Timeout = timeout
            req.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
            If body IsNot Nothing Then req.ContentType = If(contentType, "application/x-www-form-urlencoded")
            setRequest?.Invoke(req)
            If body IsNot Nothing Then
                req.ContentLength = body.Length
                Using s = req.GetRequestStream
                    s.Write(body, 0, body.Length)
                End Using
            End If
            Using resp = DirectCast(req.GetResponse, HttpWebResponse), stream = resp.GetResponseStream
                If readResponse IsNot Nothing Then Return readResponse(resp, stream)
                Dim enc = If(encoding, CharsetOf(resp))
                Using reader As New StreamReader(stream, enc)
                    Return reader.ReadToEnd
                End Using
            End Using
        End Function

        Private Function CharsetOf(resp As HttpWebResponse) As Encoding
            Try
                If Not String.IsNullOrEmpty(resp.CharacterSet) Then Return Encoding.GetEncoding(resp.CharacterSet)
            Catch ex As ArgumentException
            End Try
            Return Encoding.UTF8
        End Function

        Public Function [Get](url As String, Optional referer As String = Nothing, Optional host As String = Nothing,
                              Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                              Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                              Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                              Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                              Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                              Optional timeout As Integer = 0) As String
            Return Request("GET", url, Nothing, referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout)
        End Function

        Public Function Post(url As String, data As Byte(), Optional referer As String = Nothing, Optional host As String = Nothing,
                             Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                             Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                             Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                             Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                             Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                             Optional timeout As Integer = 0) As String
            Return Request("POST", url, data, referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout)
        End Function

        ''' <summary>Posts text, encoded with encoding (UTF-8 when Nothing).</summary>
        Public Function Post(url As String, data As String, Optional referer As String = Nothing, Optional host As String = Nothing,
                             Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                             Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                             Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                             Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                             Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                             Optional timeout As Integer = 0) As String
            Return Post(url, If(encoding, Encoding.UTF8).GetBytes(If(data, "")), referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout)
        End Function

        ''' <summary>Posts text, encoded as UTF-8, with these cookies.</summary>
        Public Function Post(url As String, data As String, cookies As System.Net.CookieContainer) As String
            Return Request("POST", url, Encoding.UTF8.GetBytes(If(data, "")), cookies:=cookies)
        End Function

        ''' <summary>
        ''' The page at url: posted with the body of post (sent with its content type unless contentType
        ''' is given), or fetched with GET when post is Nothing. A failed request throws.
        ''' </summary>
        Public Function GetHtml(url As String, post As Data.PostDataBuilder, Optional referer As String = Nothing, Optional host As String = Nothing,
                                Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                                Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                                Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                                Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                                Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                                Optional timeout As Integer = 0) As String
            If post Is Nothing Then
                Return Request("GET", url, Nothing, referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout)
            End If
            Return Request("POST", url, post.GetBytes, referer, host, userAgent, If(contentType, post.ContentType), accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout)
        End Function

        ''' <summary>GetHtml, made up to tries times while it fails; "" when every try fails.</summary>
        Public Function TryGetHtml(url As String, post As Data.PostDataBuilder, Optional referer As String = Nothing, Optional host As String = Nothing,
                                   Optional userAgent As String = Nothing, Optional contentType As String = Nothing,
                                   Optional accept As String = Nothing, Optional isAjax As Boolean = False,
                                   Optional allowAutoRedirect As Boolean = True, Optional cookies As System.Net.CookieContainer = Nothing,
                                   Optional encoding As Encoding = Nothing, Optional setRequest As Action(Of HttpWebRequest) = Nothing,
                                   Optional proxy As IWebProxy = Nothing, Optional readResponse As Func(Of HttpWebResponse, Stream, String) = Nothing,
                                   Optional timeout As Integer = 0, Optional tries As Integer = 1) As String
            Return [Try](Function() GetHtml(url, post, referer, host, userAgent, contentType, accept, isAjax, allowAutoRedirect, cookies, encoding, setRequest, proxy, readResponse, timeout), tries)
        End Function

        ''' <summary>Runs func up to tries times, until check (when given) accepts its result.</summary>
        Public Function [Try](func As Func(Of String), Optional tries As Integer = 3, Optional check As Func(Of String, Boolean) = Nothing) As String
            Dim result As String = Nothing
            For i = 1 To Math.Max(tries, 1)
                Try
                    result = func()
                    If check Is Nothing OrElse check(result) Then Return result
                Catch ex As Exception
                    If i = tries Then Return ""
                End Try
            Next
            Return result
        End Function
    End Module
End Namespace

Namespace Sy.Net.Data
    ''' <summary>A request body: form fields, a raw body, or files (then sent as multipart).</summary>
    Public Class PostDataBuilder
        Private ReadOnly Encoding As Encoding
        Private ReadOnly Raw As New List(Of String)
        Private ReadOnly Fields As New List(Of KeyValuePair(Of String, String))
        Private ReadOnly Files As New List(Of Tuple(Of String, Byte(), String))
        Private ReadOnly Boundary As String = "----SyBoundary" & Guid.NewGuid.ToString("N")

        Public Sub New(Optional encoding As Encoding = Nothing)
            Me.Encoding = If(encoding, Encoding.UTF8)
        End Sub
        ''' <summary>A body part already encoded, such as "data=...".</summary>
        Public Function Add(raw As String) As PostDataBuilder
            Me.Raw.Add(raw)
            Return Me
        End Function
        Public Function Add(name As String, value As Object) As PostDataBuilder
            Fields.Add(New KeyValuePair(Of String, String)(name, Convert.ToString(value)))
            Return Me
        End Function
        Public Function Add(fileName As String, bytes As Byte(), fieldName As String) As PostDataBuilder
            Files.Add(Tuple.Create(fileName, bytes, fieldName))
            Return Me
        End Function

        Public ReadOnly Property ContentType As String
            Get
                Return If(Files.Count > 0, "multipart/form-data; boundary=" & Boundary, "application/x-www-form-urlencoded")
            End Get
        End Property

        Public Function GetBytes() As Byte()
            If Files.Count = 0 Then
                Dim parts = Raw.Concat(Fields.Select(Function(kv) Uri.EscapeDataString(kv.Key) & "=" & Uri.EscapeDataString(kv.Value)))
                Return Encoding.GetBytes(String.Join("&", parts))
            End If
            Using ms As New IO.MemoryStream
                Dim write = Sub(s As String)
                                Dim b = Encoding.GetBytes(s)
                                ms.Write(b, 0, b.Length)
                            End Sub
                For Each kv In Fields
                    write($"--{Boundary}{vbCrLf}Content-Disposition: form-data; name=""{kv.Key}""{vbCrLf}{vbCrLf}{kv.Value}{vbCrLf}")
                Next
                For Each f In Files
                    write($"--{Boundary}{vbCrLf}Content-Disposition: form-data; name=""{f.Item3}""; filename=""{f.Item1}""{vbCrLf}Content-Type: application/octet-stream{vbCrLf}{vbCrLf}")
                    ms.Write(f.Item2, 0, f.Item2.Length)
                    write(vbCrLf)
                Next
                write($"--{Boundary}--{vbCrLf}")
                Return ms.ToArray
            End Using
        End Function
    End Class

    Public NotInheritable Class Factory
        Public Shared Function Get_PostDataBuilder(Optional encoding As Encoding = Nothing) As PostDataBuilder
            Return New PostDataBuilder(encoding)
        End Function
    End Class
End Namespace
