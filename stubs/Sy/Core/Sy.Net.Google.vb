' Stand-in for the in-house framework Sy: machine translation through a translate service, at the
' address of the user setting Sy.Net.Google.TranslateSettings.Server (by default this machine's
' stand-in, stubs/TranslateServer).
Imports System.Configuration
Imports Newtonsoft.Json.Linq

Namespace Sy.Net.Google
    ''' <summary>Translates text into a language, the source language being detected by the service.</summary>
    Public Class Translate
        ''' <summary>The translation of text into lang (English unless given); empty when the service gives no answer.</summary>
        Public Function Deal(text As String, Optional lang As String = "en") As String
            If String.IsNullOrEmpty(text) Then Return ""
            Try
                Dim answer = Mod_HTTP.Get($"{TranslateSettings.Default.Server}translate_a/single?client=gtx&sl=auto&tl={Uri.EscapeDataString(lang)}&dt=t&q={Uri.EscapeDataString(text)}", encoding:=System.Text.Encoding.UTF8)
                ' The answer is [[["translated","source",...],...],...]: one entry per sentence.
                Dim sentences = TryCast(JArray.Parse(answer).FirstOrDefault, JArray)
                If sentences Is Nothing Then Return ""
                Return String.Concat(sentences.OfType(Of JArray).Select(Function(s) CStr(s(0))))
            Catch ex As System.Net.WebException
                Return ""
            Catch ex As Newtonsoft.Json.JsonException
                Return ""
            End Try
        End Function
    End Class

    ''' <summary>The address of the translate service, a user setting; by default this machine's stand-in.</summary>
    Public NotInheritable Class TranslateSettings
        Inherits ApplicationSettingsBase
        Public Shared ReadOnly Property [Default] As TranslateSettings = CType(Synchronized(New TranslateSettings), TranslateSettings)

        <UserScopedSetting, DefaultSettingValue("http://127.0.0.1:10196/")>
        Public Property Server As String
            Get
                Return CStr(Me("Server"))
            End Get
            Set(value As String)
                Me("Server") = value
            End Set
        End Property
    End Class
End Namespace
