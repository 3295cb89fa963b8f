' Stand-in for the in-house framework Sy: page requests of the Amazon collector.
Namespace Sy.Net
    Public Module Mod_Fun
        ''' <summary>
        ''' The page at url (with Global_Fun's cookies); a failed request is reported to log and gives
        ''' an empty string.
        ''' </summary>
        Public Function GetHtml(url As String, log As Action(Of String)) As String
            Dim html = Global_Fun.GetHtml(url)
            If String.IsNullOrEmpty(html) Then log?.Invoke(String.Format("页面获取失败:{0}", url))
            Return html
        End Function
    End Module

    Public Module ModuleFun
        ''' <summary>Posts the body to url (with Global_Fun's cookies); empty when the request fails.</summary>
        Public Function Post(url As String, data As Data.PostDataBuilder) As String
            Return Global_Fun.GetHtml(url, data)
        End Function
    End Module
End Namespace
