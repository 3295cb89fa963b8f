Imports System.Collections.Specialized
Imports System.Net
Imports System.Web.Script.Serialization

''' <summary>
''' Sign-in and licence check against the login server, and what a successful sign-in gave.
''' Login POSTs (form-encoded) account, soft (the product id) and oem (1/0) to
''' My.Settings.LoginServer &amp; LoginPath; the server answers JSON:
''' {"result":false,"message":"..."} refuses, {"result":true,"session":"...","values":{...}} admits.
''' </summary>
Public Module Mod_UserInfo
    ''' <summary>OEM mode; sent with the login request.</summary>
    Public IsOEM As Boolean
    ''' <summary>Path of the login page on the login server, e.g. "admin/login/soft".</summary>
    Public LoginPath As String = ""
    ''' <summary>The OEM's icon, set by the OEM program.</summary>
    Public OemIcon As Icon

    Private _LoginAddress As String = ""
    Private _LoginSession As String = ""
    Private ServerValues As New Dictionary(Of String, Object)

    ''' <summary>The server the user is signed in to, ending in "/"; empty until a login succeeds.</summary>
    Public ReadOnly Property LoginAddress As String
        Get
            Return _LoginAddress
        End Get
    End Property

    ''' <summary>The session the server gave at sign-in; empty until a login succeeds.</summary>
    Public ReadOnly Property LoginSession As String
        Get
            Return _LoginSession
        End Get
    End Property

    ''' <summary>
    ''' Signs in to the login server. Returns True only when the server admits the account for the
    ''' product; ShowMessage shows the server's reason (or the network error) when it does not.
    ''' </summary>
    Public Function Login(Account As String, SoftID As Integer, ShowMessage As Boolean) As Boolean
        ' A new attempt drops the previous sign-in.
        _LoginAddress = ""
        _LoginSession = ""
        ServerValues = New Dictionary(Of String, Object)
        Dim Server As String = My.Settings.LoginServer
        Dim Message As String
        Try
            Dim Answer As String
            Using Client As New WebClient With {.Encoding = Text.Encoding.UTF8}
                Answer = Text.Encoding.UTF8.GetString(Client.UploadValues(Server & LoginPath, "POST", New NameValueCollection From {
                    {"account", Account},
                    {"soft", SoftID.ToString},
                    {"oem", If(IsOEM, "1", "0")}}))
            End Using
            Dim Result = TryCast(New JavaScriptSerializer().DeserializeObject(Answer), Dictionary(Of String, Object))
            If Result Is Nothing Then Throw New FormatException("Unreadable answer from the login server.")
            If Result.ContainsKey("result") AndAlso True.Equals(Result("result")) AndAlso Result.ContainsKey("session") Then
                _LoginAddress = Server
                _LoginSession = CStr(Result("session"))
                If Result.ContainsKey("values") AndAlso TypeOf Result("values") Is Dictionary(Of String, Object) Then
                    ServerValues = CType(Result("values"), Dictionary(Of String, Object))
                End If
                Return True
            End If
            Message = If(Result.ContainsKey("message"), CStr(Result("message")), Answer)
        Catch ex As Exception
            ' Unreachable server or unreadable answer: not signed in.
            Message = ex.Message
        End Try
        If ShowMessage Then MsgBox(Message, MsgBoxStyle.Exclamation, "Login")
        Return False
    End Function

    ''' <summary>A value the server sent with a successful sign-in; empty when it sent none.</summary>
    Public Function Aus(Key As String) As String
        Dim Value As Object = Nothing
        If ServerValues.TryGetValue(Key, Value) AndAlso Value IsNot Nothing Then Return Value.ToString
        Return ""
    End Function
End Module
