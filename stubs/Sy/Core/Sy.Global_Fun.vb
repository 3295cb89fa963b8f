' Stand-in for the in-house framework Sy: the page fetching the collectors share.
Imports System.Text

Namespace Sy
    Public Module Global_Fun
        ''' <summary>Cookies sent with every page request; Nothing sends none.</summary>
        Public Property Cookie As Net.CookieContainer

        ''' <summary>
        ''' The proxy provider account the user confirmed; GetHtml and GetHtmlMobile go through the
        ''' proxy it was handed, and go as without a provider while it holds none or is Nothing.
        ''' </summary>
        Public Property Proxy As Net.ProxyService

        Private Const UserAgent = "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36"
        Private Const Accept = "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8"

        ''' <summary>
        ''' The page at url (posted with post when one is given), read in encoding or the charset
        ''' the server names; empty when the request fails.
        ''' </summary>
        Public Function GetHtml(url As String, Optional post As Net.Data.PostDataBuilder = Nothing, Optional encoding As Encoding = Nothing) As String
            Return Fetch(url, post, encoding, UserAgent, AddressOf ThroughProxy)
        End Function

        ''' <summary>
        ''' The page at url as GetHtml fetches it, but on a direct connection: no proxy, not even the
        ''' system's; empty when the request fails.
        ''' </summary>
        Public Function GetHtmlWithoutProxy(url As String, Optional post As Net.Data.PostDataBuilder = Nothing, Optional encoding As Encoding = Nothing) As String
            Return Fetch(url, post, encoding, UserAgent, Sub(r) r.Proxy = Nothing)
        End Function

        Private Const MobileUserAgent = "Mozilla/5.0 (iPhone; CPU iPhone OS 12_0 like Mac OS X) AppleWebKit/605.1.15 (KHTML, like Gecko) Version/12.0 Mobile/15E148 Safari/604.1"

        ''' <summary>The page at url as a phone's browser asks for it (mobile user agent); empty when the request fails.</summary>
        Public Function GetHtmlMobile(url As String, Optional post As Net.Data.PostDataBuilder = Nothing, Optional encoding As Encoding = Nothing) As String
            Return Fetch(url, post, encoding, MobileUserAgent, AddressOf ThroughProxy)
        End Function

        ''' <summary>Sends the request through the address Proxy holds, also to this machine; leaves it as it is without one.</summary>
        Private Sub ThroughProxy(request As System.Net.HttpWebRequest)
            If Proxy?.Address IsNot Nothing Then request.Proxy = Proxy
        End Sub

        Private Function Fetch(url As String, post As Net.Data.PostDataBuilder, encoding As Encoding, agent As String, setRequest As Action(Of System.Net.HttpWebRequest)) As String
            Try
                If post Is Nothing Then
                    Return Net.Mod_HTTP.Get(url, userAgent:=agent, accept:=Accept, cookies:=Cookie, encoding:=encoding, setRequest:=setRequest)
                End If
                Return Net.Mod_HTTP.Post(url, post.GetBytes, userAgent:=agent, contentType:=post.ContentType, accept:=Accept, cookies:=Cookie, encoding:=encoding, setRequest:=setRequest)
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Module
End Namespace
