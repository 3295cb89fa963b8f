' Stand-in for the in-house framework Sy: the account at a proxy provider that requests go through.
Imports System.Configuration
Imports Newtonsoft.Json.Linq

Namespace Sy.Net
    ''' <summary>
    ''' An account at a proxy provider: the provider's name (ToString), the key and token it issued,
    ''' and the balance it reported last (empty until it reports one). A provider that ProxySettings
    ''' names is asked at once for a proxy (Address) and then for the balance, with the token as
    ''' neek and the key as appkey; when it refuses or cannot be reached, Balance holds why and
    ''' Address stays Nothing, as it does for a name without a provider (未设置代理).
    ''' </summary>
    Public Class ProxyService
        Implements System.Net.IWebProxy
        Public ReadOnly Property Name As String
        Public ReadOnly Property Appkey As String
        Public ReadOnly Property Token As String
        Public Property Balance As String = ""
        ''' <summary>The proxy the provider handed out, which Global_Fun's fetches go through; Nothing for none.</summary>
        Public ReadOnly Property Address As Uri

        Public Sub New(name As String, appkey As String, token As String)
            Me.Name = name
            Me.Appkey = appkey
            Me.Token = token
            If ProxySettings.Default.Properties(name) Is Nothing Then Return
            Dim server = CStr(ProxySettings.Default(name))
            Try
                Dim proxy = Ask(server, "getip")
                Address = New Uri($"http://{proxy("ip")}:{proxy("port")}/")
                Balance = CStr(Ask(server, "balance")("balance"))
            Catch ex As Exception
                Balance = ex.Message
            End Try
        End Sub

        ''' <summary>The provider's answer at server &amp; path for this account; a refusal throws its message.</summary>
        Private Function Ask(server As String, path As String) As JObject
            Dim answer = JObject.Parse(Mod_HTTP.Get($"{server}{path}?neek={Uri.EscapeDataString(If(Token, ""))}&appkey={Uri.EscapeDataString(If(Appkey, ""))}"))
            If Not CBool(answer("success")) Then Throw New InvalidOperationException(CStr(answer("msg")))
            Return answer
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ' As the request's proxy: every address, this machine's too (which WebProxy always
        ' bypasses), goes through Address.
        Public Property Credentials As System.Net.ICredentials Implements System.Net.IWebProxy.Credentials

        Public Function GetProxy(destination As Uri) As Uri Implements System.Net.IWebProxy.GetProxy
            Return Address
        End Function

        Public Function IsBypassed(host As Uri) As Boolean Implements System.Net.IWebProxy.IsBypassed
            Return Address Is Nothing
        End Function
    End Class

    ''' <summary>
    ''' The address of each proxy provider's service, a user setting named after the provider; by
    ''' default both point at this machine's stand-in, stubs/ProxyProvider.
    ''' </summary>
    Public NotInheritable Class ProxySettings
        Inherits ApplicationSettingsBase
        Public Shared ReadOnly Property [Default] As ProxySettings = CType(Synchronized(New ProxySettings), ProxySettings)

        <UserScopedSetting, DefaultSettingValue("http://127.0.0.1:10186/")>
        Public Property 芝麻代理 As String
            Get
                Return CStr(Me("芝麻代理"))
            End Get
            Set(value As String)
                Me("芝麻代理") = value
            End Set
        End Property

        <UserScopedSetting, DefaultSettingValue("http://127.0.0.1:10186/")>
        Public Property 极光代理 As String
            Get
                Return CStr(Me("极光代理"))
            End Get
            Set(value As String)
                Me("极光代理") = value
            End Set
        End Property
    End Class
End Namespace
