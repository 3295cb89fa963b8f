' Stand-in for the in-house framework Sy: machine translation through Google's public translate endpoint.
Imports Newtonsoft.Json.Linq

Namespace Sy.Net.Google
    ''' <summary>Translates text into English, the source language being detected by the service.</summary>
    Public Class Translate
        Private Const Server As String = "https://translate.googleapis.com/translate_a/single?client=gtx&sl=auto&tl=en&dt=t&q="

        ''' <summary>The English translation of text; empty when the service gives no answer.</summary>
        Public Function Deal(text As String) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Try
                Dim answer = Mod_HTTP.Get(Server & Uri.EscapeDataString(text), encoding:=System.Text.Encoding.UTF8)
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
End Namespace
