''' <summary>
''' Shared URL helpers for collection: enlarging an image URL, shortening a URL for logs, and
''' setting the page number in a list-page URL.
''' </summary>
Public Module Mod_Global

    Public NotFound As String = String.Empty

    ''' <summary>
    ''' 获取大图URL
    ''' </summary>
    ''' <param name="Src"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetBigImageUrl(Src As String) As String
        ' Protocol-relative sources such as "//host/a.jpg" gain "https:" in front.
        If Not Src.ToLower.StartsWith("http") Then
            Src = String.Format("https:{0}", Src)
        End If
        Dim SplitIndex = Src.LastIndexOf("/")
        Dim Path = Src.Substring(0, SplitIndex + 1)
        Dim Name = Src.Substring(SplitIndex + 1)
        Dim Splits = Name.Split("."c)
        ' A three-part file name drops its middle part, so "a.jpg_220x220.jpg" becomes "a.jpg";
        ' other names stay whole.
        If Splits.Length = 3 Then
            Return String.Format("{0}{1}.{2}", Path, Splits(0), Splits(2))
        Else
            Return String.Format("{0}{1}", Path, Name)
        End If
    End Function

    ''' <summary>
    ''' 获取可用于日志显示的URL
    ''' </summary>
    ''' <param name="url"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetLogURL(url As Sy.String) As String
        Dim FirstSpr = If(url.Length > 9, url.IndexOf("/", 9), -1)  '"/"的前一个位置
        If FirstSpr < 0 Then Return url
        Return String.Format("{0}...{1}", url.Substring(0, FirstSpr), url.Substring(url.Length - 10))
    End Function

    ''' <summary>
    ''' 页面跳转，处理url
    ''' </summary>
    ''' <param name="Url">原始URL</param>
    ''' <param name="page">跳转的页码</param>
    ''' <param name="pageStr">?pageStr=页码</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DealPageUrl(Url As String, page As Integer, Optional pageStr As String = "page") As String
        ' Without "page=", the parameter is appended with "&" or "?" as needed, and the regex
        ' below fills in the number, so "list?q=x" with page 3 becomes "list?q=x&page=3". The
        ' store/group branch is reached only when "page=" is already present, and it puts the
        ' number into the path instead.
        If Not Url.Contains(String.Format("{0}=", pageStr)) And Url.Contains("?") Then
            '有全局参数
            Url = Url & String.Format("&{0}=", pageStr)
        ElseIf Not Url.Contains(String.Format("{0}=", pageStr)) And Not Url.Contains("?") Then
            Url = Url & String.Format("?{0}=", pageStr)
        ElseIf Url.Contains("aliexpress") And Url.Contains("store/group") Then
            Return Url.Replace(".html?", String.Format("/{0}.html?", page))
        End If
        If Url.ToLower.Contains(pageStr.ToLower) Then
            Return Text.RegularExpressions.Regex.Replace(Url, String.Format("{0}=[\d]*", pageStr.ToLower), String.Format("{0}=", pageStr) & page, Text.RegularExpressions.RegexOptions.IgnoreCase)
        Else
            Return Text.RegularExpressions.Regex.Replace(Url, String.Format("{0}=[\d]*", pageStr), String.Format("{0}=", pageStr) & page, Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If
    End Function
End Module
