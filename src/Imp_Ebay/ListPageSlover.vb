' Turns eBay search and category result pages into Detail records by plain string splitting on
' fixed markup markers, with no DOM parsing. The paged DealListPage walks the task's page range,
' builds each page address with the "_pgn" parameter, fetches it with GetHtml and reports percent
' progress. It then hands the HTML to the private DealListPage, which routes by the task URL to
' the Hong Kong parser or the English-site parser. Each parser cuts out the results region, splits
' it into one text piece per listing and pulls title, link, price and other short texts through
' small Get helpers; the listings found become new Detail objects built from the task, link, info
' strings, title and the caller's list. Helpers report a missing field as NotFound or as an empty
' string, depending on the helper, and callers filter on that.
Imports Imp_Common
Imports Inf_Ebay
Imports Inf_Collecting
Imports Sy.Text
Imports Sy.Text.RegularExpressions
Imports Sy
Imports System.Collections.Concurrent
Imports Sy.Threading

''' <summary>
''' 采集店铺列表页面,采集深度是1,保存到列表页面的是商品信息
''' </summary>
''' <remarks></remarks>
Public Class ListPageSlover
    Inherits SingletonObject(Of ListPageSlover)
    Implements INF_ListPageSlover

    ''' <summary>
    ''' 处理列表页面
    ''' </summary>
    ''' <param name="Task"></param>
    ''' <param name="html"></param>
    ''' <param name="UILog"></param>
    ''' <remarks></remarks>
    Private Sub DealListPage(ByVal Task As Model_Task, ByVal html As String, ByVal UILog As Action(Of String), Optional ByVal lst As Object = Nothing)
        ' The Hong Kong host is tested first, so it reaches Deal_Ebay_HK before the broader "ebay"
        ' test in the next branch. lst arrives as Object and is narrowed to List(Of Detail) at the
        ' parser calls, so any other object type fails there with an InvalidCastException.
        Dim strUrl As Sy.String = Task.IsUrl
        If strUrl.Contains("www.ebay.com.hk") Then
            Deal_Ebay_HK(Task, html, UILog, lst)
        ElseIf strUrl.ContainsOne("ebay") Then
            Deal_Ebay_EngLish(Task, html, UILog, lst)
        ElseIf strUrl.Contains("haitao.ebay.com") Then
            Deal_Ebay_HaiTao(Task, html)
        End If
    End Sub
    ''' <summary>
    ''' 处理列表页面
    ''' </summary>
    ''' <param name="Task"></param>
    ''' <param name="Html"></param>
    ''' <param name="DomHtml"></param>
    ''' <param name="UILog"></param>
    ''' <remarks></remarks>
    Public Sub DealListPage(ByVal Task As Model_Task, ByVal Html As String, ByVal DomHtml As String, ByVal UILog As Action(Of String)) Implements INF_ListPageSlover.DealListPage
        ' DomHtml goes only to Nop. Parsing below uses the raw Html, and Nothing is passed as the
        ' list each Detail receives.
        Nop(DomHtml, UILog)
        DealListPage(Task, Html, UILog, Nothing)
    End Sub

    ''' <summary>
    ''' 处理列表页面
    ''' </summary>
    ''' <param name="Task"></param>
    ''' <param name="UILog"></param>
    ''' <param name="Process"></param>
    ''' <param name="lst">传递一个List(Of Detail)值</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DealListPage(ByVal Task As Model_Task, ByVal UILog As Action(Of String), ByVal Process As Action(Of String), Optional ByVal lst As Object = Nothing) As Boolean Implements INF_ListPageSlover.DealListPage
        ' CType gives Nothing when lst is Nothing and throws InvalidCastException for any object
        ' that is not a List(Of Detail). The same list is shared by every page of the loop.
        Dim details = CType(lst, List(Of Detail))
        ' Both bounds are inclusive. When PageEnd is below PageStart the body never runs, and the
        ' function still returns True.
        For Page = Task.PageStart To Task.PageEnd
            ' DealPageUrl receives the task URL, the page number and the parameter name "_pgn",
            ' the same query parameter seen in the sample search URLs in this file, such as
            ' "&_pgn=2".
            Dim strPage = Mod_Global.DealPageUrl(Task.IsUrl, Page, "_pgn")
            MultiThread.SetSafePoint()
            Dim html = GetHtml(strPage, Nothing, Nothing)
            DealListPage(Task, html, UILog, details)
            ' The percentage counts finished pages. For pages 3 to 6, after page 4 it is
            ' (4-3+1)*100/(6-3+1) = 50. The "/" division is floating point, so three pages report
            ' a fraction of about 33.33 after the first page, and that value is converted to text
            ' for Process.
            Process((Page - Task.PageStart + 1) * 100 / (Task.PageEnd - Task.PageStart + 1))
        Next

        ' True is the only value this function returns; the loop has no early exit.
        Return True
    End Function

#Region "Deal_Ebay_HK"
    Private Sub Deal_Ebay_HK(ByVal task As Model_Task, ByVal html As Sy.String, ByVal UILog As Action(Of String), ByVal lst As List(Of Detail))
        ' <ul id="ListViewInner" class="   ">
        '     <li id="item42cd9ec143" listingid="252812955750" r="35" class="sresult lvresult clearfix li " iid="252812955750"
        '         sid="SP4045738" itmprp='' bo="" >
        '        <div class="lvpic pic img left">
        '        <div class="lvpicinner full-width picW " style="height:176px;line-height:176px;">
        '            <a href="https://www.ebay.com.hk/itm/%E6%A1%76%E5%8B%87-%E9%AC%82%E7%A6%AE%E9%A6%86-%E4%BB%BF%E7%9C%9F-%E6%AF%9B%E5%B7%BE-/252812955750" hottness="0">
        '                            <img src="https://i.ebayimg.com/thumbs/images/g/3s8AAOSwP4JZNOmP/s-l225.jpg" alt="按一下圖片以檢視" width="200" height="150">
        '                    </a>
        '                        </div>
        '        </div>
        '        <div class="lvdetails left full-width">
        '    <table cellspacing="0" class="lvtitle"><a href="https://www.ebay.com.hk/itm/%E6%A1%76%E5%8B%87-%E9%AC%82%E7%A6%AE%E9%A6%86-%E4%BB%BF%E7%9C%9F-%E6%AF%9B%E5%B7%BE-/252812955750" ><span class="vip" title="按一下圖片以檢視 ">
        '    桀勇 鬂禮館 仿真 毛巾
        '</span>
        '</a>
        '</table>
        '<div class="prices">
        '        <ul class="lvprices left space-zero vatable">
        '                            <style class="vat-js-hide">
        '                    .vat { display:none }
        '                </style>
        '                        <span  class="bold  amt prRange">&#xA5;9</span>                <li class="vat">HK$37.00 </li>
        '                                                        <li class="discount">(76% off)</li>
        '    </ul>
        '        </div>
        '
        'https://www.ebay.com.hk/sch/i.html?_from=R40&_nkw=%E9%9B%85%E6%AD%A5+%E7%94%B7&_sacat=0&_pgn=2

        Dim ListViewId As String = "id=""ListViewInner"""
        'https://www.ebay.com.hk/sch/i.html?_from=R40&_nkw=%E9%9B%85%E6%AD%A5+%E7%94%B7&_sacat=0&_pgn=20

        Dim GalleryViewId As String = "id=""GalleryViewInner"""
        ' The pagination container marks the end of the results. A page without it produces no
        ' items at all, even when listings are present.
        Dim Key_Total As String = "id=""PaginationAndExpansionsContainer"""


        If html.Contains(ListViewId) Then
            ' Keeps the text after the ListViewInner id; the next step trims it at the pagination
            ' container, so listings outside that window are ignored.
            Dim strSub = html.SplitEx(ListViewId, 1, StringSplitOptions.None)
            If strSub.Contains(Key_Total) = False Then
                Exit Sub
            Else
                strSub = strSub.SplitEx(Key_Total, 0, StringSplitOptions.None)
            End If
            Dim strKey As String = "lvtitle"
            If strSub.Contains(strKey) = False Then
                Exit Sub
            Else
                ' Element 0 is the markup before the first title marker and is skipped. Each later
                ' piece starts at one title table and runs to the next one, so its first href is
                ' the title link.
                Dim arr = strSub.Split(strKey, StringSplitOptions.RemoveEmptyEntries)
                For Cnt = 1 To arr.Length - 1
                    Dim link As String = ""
                    Dim HrefStart As String = "href="""
                    Dim HrefEnd As String = """"

                    Dim lst_info As New List(Of String)
                    Dim title = GetHK_Title_Ebay(arr(Cnt))
                    Dim Price = GetHK_Price_Ebay(arr(Cnt))
                    ' Price, hotness and shipping text are added in that order and only when
                    ' non-empty, so a value's position in lst_info is not fixed.
                    If Price <> NotFound And Price.Length > 0 Then
                        lst_info.Add(Price)
                    End If
                    Dim Hot = GetHK_Hot_Ebay(arr(Cnt))
                    If Hot <> NotFound And Hot.Length > 0 Then
                        lst_info.Add(Hot)
                    End If
                    Dim From = GetHK_From_Ebay(arr(Cnt))
                    If From <> NotFound And From.Length > 0 Then
                        lst_info.Add(From)
                    End If
                    If arr(Cnt).Contains(HrefStart) = True And arr(Cnt).Contains(HrefEnd) = True Then
                        link = arr(Cnt).Mid(HrefStart, HrefEnd)
                        If link.StartsWith("http") = False Then
                            link = "https:" & link
                        End If
                    End If
                    ' A Detail is created for every piece, even when link is empty or the title is
                    ' NotFound. Nothing here filters or deduplicates listings.
                    Dim objStoreInfo = New Detail(task, link, lst_info, title, lst)
                    UILog("新增项:" & GetLogURL(link))
                Next
            End If
        ElseIf html.Contains(GalleryViewId) Then
            Dim strSub = html.SplitEx(GalleryViewId, 1, StringSplitOptions.None)
            If strSub.Contains(Key_Total) = False Then
                Exit Sub
            Else
                strSub = strSub.SplitEx(Key_Total, 0, StringSplitOptions.None)
            End If

            ' Gallery pieces use the same title, price and hotness helpers but skip the shipping
            ' lookup, so lst_info holds at most two entries here.
            Dim strKey As String = "gvtitle"
            If strSub.Contains(strKey) = False Then
                Exit Sub
            Else
                Dim arr = strSub.Split(New String() {strKey}, StringSplitOptions.RemoveEmptyEntries)
                For Cnt = 1 To arr.Length - 1
                    Dim link As String = ""
                    Dim HrefStart As String = "href="""
                    Dim HrefEnd As String = """"

                    Dim lst_info As New List(Of String)
                    Dim title = GetHK_Title_Ebay(arr(Cnt))
                    Dim Price = GetHK_Price_Ebay(arr(Cnt))
                    If Price <> NotFound And Price.Length > 0 Then
                        lst_info.Add(Price)
                    End If
                    Dim Hot = GetHK_Hot_Ebay(arr(Cnt))
                    If Hot <> NotFound And Hot.Length > 0 Then
                        lst_info.Add(Hot)
                    End If
                    If arr(Cnt).Contains(HrefStart) = True And arr(Cnt).Contains(HrefEnd) = True Then
                        link = arr(Cnt).Mid(HrefStart, HrefEnd)
                        If link.StartsWith("http") = False Then
                            link = "https:" & link
                        End If
                    End If
                    Dim objStoreInfo = New Detail(task, link, lst_info, title, lst)
                    UILog("新增项:" & GetLogURL(link))
                Next
            End If
        Else
            ' Neither view id is present, so no Detail is made and the HTML goes to
            ' PrintHtmltoFile, tagged with this method's name.
            PrintHtmltoFile("Deal_Ebay_HK", html, "")
        End If
    End Sub

    ''' <summary>
    ''' Returns NotFound when the phrase is absent. The title is the text of the tag that
    ''' carries the phrase; if no tag text follows, the raw remainder is returned as is.
    ''' </summary>
    Private Shared Function GetHK_Title_Ebay(ByVal item As String) As String
        Dim result = NotFound
        If item.Contains("title=""按一下圖片以檢視") Then
            result = Split(item, "title=""按一下圖片以檢視")(1)
            If result.Contains(">") AndAlso result.Contains("<") Then
                ' For the sample markup, the remainder after the phrase is ` ">` followed by a
                ' line break, the title text and "</span>". The piece after the first ">" is cut
                ' at "<" and trimmed, giving "桀勇 鬂禮館 仿真 毛巾", which is then unescaped.
                Return Encode.RemoveEscape_HTML(Split(Split(result, ">")(1), "<")(0).Trim())
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Tries three price markups in a fixed order and uses only the first one present. The result
    ''' is empty when nothing matched and is never NotFound, which is why callers also test Length.
    ''' </summary>
    Private Function GetHK_Price_Ebay(ByVal item As String) As String
        Dim Result As String = ""
        'https://www.ebay.com.hk/sch/i.html?_nkw=JUICY+COUTURE+%E5%8C%85&_sacat=0&_pgn=1&ul=%E6%8F%99%E7%B4%85
        'JUICY+COUTURE 包
        'https://www.ebay.com.hk/itm/JUICY-COUTURE-%E5%8C%85-/252995024769
        If item.Contains("<span  class=""bold") Then
            ' The literal has two spaces after "<span", matching the markup shown above; a
            ' single space goes to the next branches instead. This branch leaves HTML entities
            ' such as "&#xA5;" unconverted.
            Dim arrINfo = item.Split(New String() {"<span  class=""bold"}, StringSplitOptions.RemoveEmptyEntries)
            ' Every piece after the marker that has a closing "</li>" contributes the text before
            ' it, with the listed tags and attribute words removed. The pieces are concatenated
            ' with no separator.
            For i = 1 To arrINfo.Length - 1
                If arrINfo(i).Contains("</li>") Then
                    Dim One = Split(arrINfo(i), "</li>")(0).Replace("<b>", "").Replace("</b>", "").Replace("<span>", "").Replace("</span>", "").Replace(""">", "").Trim
                    One = One.Replace("<span class=""prRange"">", "").Replace("class=", "").Replace("prRange", "").Replace("""", "").Replace("bold", "")
                    '"<span class="prRange">&#x202A;&#xA3;11.51&#x202C;</span>                <li class="vat">"
                    Result &= One
                End If
            Next


        ElseIf item.Contains("<span class="" bold") Then
            Dim arrINfo = item.Split(New String() {"<span class="" bold"}, StringSplitOptions.RemoveEmptyEntries)
            Dim strDetail As String = ""
            For i = 1 To arrINfo.Length - 1
                If arrINfo(i).Contains("logoBin") Then
                    ' Result is reassigned, not appended, for each piece containing "logoBin", so
                    ' with several matches only the last piece's text survives. That text is taken
                    ' before "logoBin", stripped of angle brackets and the listed class words,
                    ' then unescaped.
                    Result = Split(arrINfo(i), "logoBin")(0).Replace("<b>", "").Replace("</b>", "").Replace("<span", "").Replace("</span", "").Replace(">", "").Replace("<", "").Replace("class=", "").Replace("prRange", "").Replace("""", "").Replace("bold", "").Trim
                    '"<span class="prRange">&#x202A;&#xA3;11.51&#x202C;</span>                <li class="vat">"
                    Result = Encode.RemoveEscape_HTML(Result)
                    Result &= strDetail
                End If
            Next
        ElseIf item.Contains("<span class=""amt bold") Then
            Dim arrINfo = item.Split(New String() {"<span class=""amt bold"}, StringSplitOptions.RemoveEmptyEntries)
            Dim strDetail As String = ""
            For i = 1 To arrINfo.Length - 1
                If arrINfo(i).Contains("logoBinBo") Then
                    ' The price here is the text before "logoBinBo", cut further at its first
                    ' nested "<span" when one exists. As in the branch above, the last matching
                    ' piece wins.
                    Result = Split(arrINfo(i), "logoBinBo")(0)
                    If Result.Contains("<span") Then
                        Result = Split(Result, "<span")(0)
                        Result = Result.Replace("<b>", "").Replace("</b>", "").Replace("</span>", "").Replace(""">", "").Trim
                    End If

                    '"<span class="prRange">&#x202A;&#xA3;11.51&#x202C;</span>                <li class="vat">"
                    Result = Encode.RemoveEscape_HTML(Result)
                    Result &= strDetail
                End If
            Next
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Returns the trimmed text of the element carrying "hotness-signal", or an empty string when
    ''' it is absent. For example, &lt;span  class="hotness-signal"&gt;非常搶手&lt;/span&gt; leaves
    ''' "&gt;非常搶手&lt;/span" after the marker, and the text between "&gt;" and "&lt;" is "非常搶手".
    ''' </summary>
    Private Function GetHK_Hot_Ebay(ByVal item As String) As String
        Dim Result As String = ""
        ' <span  class="hotness-signal">非常搶手</span>
        If item.Contains("hotness-signal") Then
            Result = Split(item, "hotness-signal")(1)
            ' If either bracket is missing, the untrimmed remainder after the marker is returned
            ' as is.
            If Result.Contains(">") And Result.Contains("<") Then
                Result = Split(Result, ">")(1)
                Result = Split(Result, "<")(0).Trim
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Collects the first text of each list item after "lvdetails" and before the next
    ''' "&lt;/ul&gt;". Line feeds are dropped and the pieces are joined without separators; the
    ''' result is an empty string when "lvdetails" is absent.
    ''' </summary>
    Private Function GetHK_From_Ebay(ByVal item As String) As String

        If item.Contains("lvdetails") Then
            Dim Result As String = ""
            Dim Current = Split(item, "lvdetails")(1)
            If Current.Contains("</ul>") Then
                Current = Split(Current, "</ul>")(0)
            End If

            ' <li class="sh sh-g">
            '<span class="sh-pt">
            '<enhanced-sh/>
            '</span>
            '</li>
            '<li>
            '</li>
            'class="sh-pt">
            '<enhanced-sh />
            'only fast shipping
            '</span>
            'Ships from
            'French Guiana
            'to Hong Kong
            If Current.Contains("<li") Then
                ' Given markup like the Deal_Ebay_HK sample, where the price list follows
                ' "lvdetails", the items <li class="vat">HK$37.00 </li> and <li
                ' class="discount">(76% off)</li> give "HK$37.00" and "(76% off)", joined as
                ' "HK$37.00(76% off)".
                Dim arr = Current.Split(New String() {"<li"}, StringSplitOptions.RemoveEmptyEntries)
                For Cnt = 1 To arr.Length - 1
                    If arr(Cnt).Contains(">") And arr(Cnt).Contains("<") Then
                        Dim tmp = Split(arr(Cnt), ">")(1)
                        tmp = Split(tmp, "<")(0).Replace(vbLf, "").Trim
                        Result &= tmp
                    End If
                Next
            End If
            Return Result
        End If
        Return ""
    End Function

    Private Sub Deal_Ebay_HaiTao(ByVal task As Model_Task, ByVal html As String)
        If html.Contains("xxxx") Then
            System.Diagnostics.Debug.Print(task.Name)
        End If
    End Sub
#End Region

#Region "Deal_Ebay_EngLish"
    ''' <summary>
    ''' Handles the other eBay sites through four layouts tried in order: the "srp-river-results"
    ''' river, the "srp-list" list with "s-item__wrapper" items, the older "imgWr2" listing blocks
    ''' and the "td class=details" table. The first marker found decides the layout, and an
    ''' unmatched page is dumped through PrintHtmltoFile.
    ''' </summary>
    Private Sub Deal_Ebay_EngLish(ByVal task As Model_Task, ByVal html As Sy.String, ByVal UILog As Action(Of String), ByVal lst As List(Of Detail))
        'http://www.ebay.co.uk/ctg/Mens-Tank-Tops-Q5Console-PC-/57802835/i.html?_ipg=200&_pgn=2
        Dim RiverResultsId As String = "id=""srp-river-results"""
        Dim EndContent As String = "s-pagination"
        Dim ImageKey = "imgWr2"

        '<td class="details">
        '<a href="http://www.ebay.com/itm/'">
        'http://www.ebay.com/bhp/name-bar-soap
        Dim TopDetailTable = "td class=""details"
        Dim KeyList = "srp-list"

        Dim KeyItem = "s-item__wrapper"

        If html.Contains(RiverResultsId) Then
            Dim strSub = html.SplitEx(RiverResultsId, 1, StringSplitOptions.None)
            ' Without the "s-pagination" end marker the page yields nothing. With it, only the
            ' text before that marker is kept.
            If strSub.Contains(EndContent) = False Then
                Exit Sub
            Else
                strSub = strSub.Split(New String() {EndContent}, StringSplitOptions.RemoveEmptyEntries)(0)
            End If
            Dim ImageViewKey As String = "s-item__image-wrapper"
            If strSub.Contains(ImageViewKey) = False Then
                Exit Sub
            Else
                ' Each piece starts at an item's image wrapper, so the first href taken below is
                ' whichever link follows that wrapper. Element 0, before the first wrapper, is
                ' skipped.
                Dim arr = strSub.Split(New String() {ImageViewKey}, StringSplitOptions.RemoveEmptyEntries)
                For Cnt = 1 To arr.Length - 1
                    Dim HrefStart As String = "href="""
                    Dim HrefEnd As String = """"
                    Dim lst_info As New List(Of String)
                    Dim Link As String = ""
                    Dim title = GetTitle_Ebay_English(arr(Cnt))
                    Dim Price = GetPrice_Ebay_English(arr(Cnt))
                    ' Only NotFound is filtered, so an empty price or sold text is still added.
                    ' The Hong Kong parser, by contrast, also drops empty strings.
                    If Price <> NotFound Then
                        lst_info.Add(Price)
                    End If
                    Dim Sold = GetSold_Ebay_English(arr(Cnt))
                    If Sold <> NotFound Then
                        lst_info.Add(Sold)
                    End If
                    If arr(Cnt).Contains(HrefStart) And arr(Cnt).Contains(HrefEnd) Then
                        Link = arr(Cnt).Split(New String() {HrefStart}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {HrefEnd}, StringSplitOptions.None)(0)
                        Dim strKey_item_link = "s-item__link"
                        ' An empty first href, as in href="", falls back to the href that follows
                        ' the "s-item__link" marker. If that marker is also absent, the link stays
                        ' empty.
                        If Link.Length = 0 And arr(Cnt).Contains(strKey_item_link) Then
                            '<h3 class="s-item__title
                            Link = Split(arr(Cnt), strKey_item_link)(1)
                            If Link.Contains(HrefStart) Then
                                Link = Split(Link, HrefStart)(1)
                                Link = Split(Link, """")(0)
                            End If
                        End If
                        ' Unescaping turns entities such as "&amp;" in query strings back into
                        ' "&". The prefix is added only when "http" appears nowhere in the
                        ' link.
                        Link = Encode.RemoveEscape_HTML(Link)
                        If Link.Contains("http") = False Then
                            Link = "https:" & Link
                        End If
                    End If
                    ' When the piece has no href at all, Link stays empty, because both the
                    ' fallback and the "https:" prefix sit inside the href branch.
                    Dim objStoreInfo = New Detail(task, Link, lst_info, title, lst)
                    UILog("新增项:" & GetLogURL(Link))
                Next
            End If


        ElseIf html.ContainsAll(KeyList, KeyItem) Then
            'https://www.ebay.com.au/itm/TARLTON-Womens-Long-Line-Culotte-Pant-Black-Size-10-/202015725013
            Dim KeySub = html.After(KeyList)
            ' Element 0 is the list text before the first item marker and is skipped.
            Dim arr = KeySub.Split(KeyItem, StringSplitOptions.None)
            For Cnt = 1 To arr.Length - 1
                Dim arrItem = arr(Cnt)
                Dim HrefStart As String = "href="""
                Dim HrefEnd As String = """"
                Dim lst_info As New List(Of String)
                Dim Link As String = ""
                Dim title = GetTitle_Ebay_English(arrItem)
                Dim Price = GetPrice_Ebay_English(arrItem)
                If Price <> NotFound Then
                    lst_info.Add(Price)
                End If
                Dim Sold = GetSold_Ebay_English(arrItem)
                If Sold <> NotFound Then
                    lst_info.Add(Sold)
                End If
                ' Link extraction repeats the river layout: first href, fallback after
                ' "s-item__link", HTML unescape, and an "https:" prefix when "http" is absent.
                If arrItem.Contains(HrefStart) And arrItem.Contains(HrefEnd) Then
                    Link = arrItem.Split(New String() {HrefStart}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {HrefEnd}, StringSplitOptions.None)(0)
                    Dim strKey_item_link = "s-item__link"
                    If Link.Length = 0 And arrItem.Contains(strKey_item_link) Then
                        '<h3 class="s-item__title
                        Link = Split(arrItem, strKey_item_link)(1)
                        If Link.Contains(HrefStart) Then
                            Link = Split(Link, HrefStart)(1)
                            Link = Split(Link, """")(0)
                        End If
                    End If
                    Link = Encode.RemoveEscape_HTML(Link)
                    If Link.Contains("http") = False Then
                        Link = "https:" & Link
                    End If
                End If
                Dim objStoreInfo = New Detail(task, Link, lst_info, title, lst)
                UILog("新增项:" & GetLogURL(Link))
            Next


        ElseIf html.Contains(ImageKey) = True Then
            'http://www.ebay.com/ctg/Blah-100-Aftershocks-CD-/104502153/i.html?_ipg=200&_pgn=2
            Dim arr = html.Split(ImageKey, StringSplitOptions.RemoveEmptyEntries)
            For Cnt = 1 To arr.Length - 1
                Dim page = arr(Cnt)
                Dim lst_info As New List(Of String)
                ' The leading space means only an href attribute preceded by a space matches. Link
                ' starts as NotFound here, so a block without such an href passes NotFound as its
                ' link rather than an empty string. An href with no closing quote keeps the whole
                ' remainder and gets no prefix.
                Dim Key_URL = " href="""
                Dim link = NotFound
                If page.Contains(Key_URL) = True Then
                    link = Split(page, Key_URL)(1)
                    If link.Contains("""") Then
                        link = Split(link, """")(0)
                        If link.Contains("http") = False Then
                            link = "https:" & link
                        End If
                    End If
                End If
                Dim lvtitle = NotFound
                Dim GridviewKey = "gvtitle"
                Dim ListviewKey = "lvtitle"
                ' Gallery titles are the link text after the first space-preceded href following
                ' "gvtitle", trimmed and unescaped. List titles below come from the text after the
                ' next "<a" once a title attribute is present, and are neither trimmed nor
                ' unescaped.
                If page.Contains(GridviewKey) Then
                    'http://www.ebay.com/ctg/Accent-Cuffs-15-CD-/38306139/i.html?_ipg=200&_pgn=2&_sid=2266599072&_trksid=p2047675.c47029.m2376
                    Dim rest As Sy.String = Split(page, GridviewKey)(1)
                    If rest.Contains(Key_URL) = True Then
                        rest = rest.SplitEx(Key_URL, 1, StringSplitOptions.None)
                        If rest.Contains(">") And rest.Contains("<") Then
                            lvtitle = Encode.RemoveEscape_HTML(rest.Mid(">", "<").Trim())
                        End If
                    End If
                ElseIf page.Contains(ListviewKey) Then
                    Dim rest As Sy.String = Split(page, ListviewKey)(1)
                    Dim TitleKey As String = "title="""
                    Dim SubKey As String = "<a"
                    If rest.Contains(SubKey) = True Then
                        rest = rest.SplitEx(SubKey, 1, StringSplitOptions.None)
                        If rest.Contains(TitleKey) Then
                            lvtitle = CStr(rest.Mid(">", "<"))
                        End If
                    End If
                End If
                Dim lvprice = NotFound
                Dim GalleryPriceKey = "gvprices"
                Dim ListPriceKey = "lvprice prc"
                If page.Contains(GalleryPriceKey) Then
                    'http://www.ebay.com/ctg/Accent-Cuffs-15-CD-/38306139/i.html?_ipg=200&_pgn=2&_sid=2266599072&_trksid=p2047675.c47029.m2376
                    Dim rest As Sy.String = Split(page, GalleryPriceKey)(1)
                    If rest.Contains("logoBin") Then
                        rest = rest.SplitEx("logoBin", 0, StringSplitOptions.None)
                        If rest.Contains("<span") Then
                            ' Each "<span" piece before "logoBin" gives its text between ">" and
                            ' "<" after <b> and </b> are removed by splitting and rejoining. For
                            ' example, ' class="bold"><b>$12.99</b></span>' rejoins as '
                            ' class="bold">$12.99</span>' and yields "$12.99". The assert below
                            ' checks only in debug builds.
                            Dim arrSub = rest.Split("<span", StringSplitOptions.None)
                            Dim AllCurrent As String = ""
                            For Cnt2 = 1 To arrSub.Length - 1
                                Dim CurrentSub = arrSub(Cnt2)
                                If CurrentSub.ContainsOne({"<b>", "</b>"}) Then
                                    Dim arrSub1 = CurrentSub.Split({"<b>", "</b>"}, StringSplitOptions.RemoveEmptyEntries)
                                    CurrentSub = Sy.String.Join("", arrSub1)
                                End If
                                If CurrentSub.Contains("<") Then
                                    Dim current = CurrentSub.Mid(">", "<")
                                    AllCurrent &= current
                                End If

                            Next
                            lvprice = Encode.RemoveEscape_HTML(AllCurrent)
                            System.Diagnostics.Debug.Assert(lvprice <> "")
                        End If
                    End If
                ElseIf page.Contains(ListPriceKey) Then
                    'http://www.ebay.com/ctg/Accent-Cuffs-15-CD-/38306139/i.html?_ipg=200&_pgn=2&_sid=2266599072&_trksid=p2047675.c47029.m2376
                    Dim rest As Sy.String = Split(page, ListPriceKey)(1)
                    Dim SubKey As String = "<span"
                    Dim SubKeyEnd As String = "</span>"
                    If rest.Contains(SubKey) = True Then
                        ' Keeps the first span's content up to "</span>" with tabs and line feeds
                        ' removed, then joins the text before "<" from each part after the first
                        ' ">". For example, ' class="bold"><b>$5.00</b>' splits into parts "<b",
                        ' which adds nothing, and "$5.00</b", which adds "$5.00".
                        rest = rest.SplitEx(SubKey, 1, StringSplitOptions.None).SplitEx(SubKeyEnd, 0, StringSplitOptions.None).Replace(vbTab, "").Replace(vbLf, "")
                        If rest.Contains(">") Then
                            Dim arrPrice = rest.Split({">"}, StringSplitOptions.RemoveEmptyEntries)
                            Dim Current As String = ""
                            For Cnt1 = 1 To arrPrice.Length - 1
                                If arrPrice(Cnt1).Contains("<") Then
                                    Current &= arrPrice(Cnt1).SplitEx("<", 0, StringSplitOptions.None).Trim
                                Else
                                    Current &= arrPrice(Cnt1)
                                End If
                            Next
                            lvprice = Current
                        End If
                    End If
                End If
                Dim hotk = NotFound
                Dim hotKey = "hotness-signal red"
                ' Hotness is the trimmed, unescaped text between the first ">" and the next "<"
                ' after "hotness-signal red".
                If page.Contains(hotKey) = True Then
                    'http://www.ebay.com/ctg/Accent-Cuffs-15-CD-/38306139/i.html?_ipg=200&_pgn=2&_sid=2266599072&_trksid=p2047675.c47029.m2376
                    Dim rest As Sy.String = Split(page, hotKey)(1)
                    If rest.ContainsOne({">", "<"}) Then
                        hotk = Encode.RemoveEscape_HTML(rest.Mid(">", "<").Trim())
                    End If
                End If
                ' Price goes before hotness in lst_info, and either is skipped while still
                ' NotFound. The title passed on may be NotFound as well.
                If lvprice <> NotFound Then lst_info.Add(lvprice)
                If hotk <> NotFound Then lst_info.Add(hotk)
                Dim objStoreInfo = New Detail(task, link, lst_info, lvtitle, lst)
                UILog("新增项:" & GetLogURL(link))
            Next

        ElseIf html.Contains(TopDetailTable) Then
            ' Splits on the details cell. A Detail is made only when an itemprop="name" marker is
            ' followed by an href with a closing quote, and that link is used as found, without
            ' unescaping or an "https:" prefix.
            Dim arrDetail = html.Split(TopDetailTable, StringSplitOptions.RemoveEmptyEntries)

            For Cnt = 1 To arrDetail.Length - 1
                Dim DetailItem = arrDetail(Cnt)
                Dim title = GetTitle_Ebay_English(DetailItem)
                Dim price = GetPrice_Ebay_English(DetailItem)
                Dim lst_info As New List(Of String)
                If DetailItem.Contains("itemprop=""name") Then
                    Dim current = Split(DetailItem, "itemprop=""name")(1)
                    If current.Contains("href=""") Then
                        current = Split(current, "href=""")(1)
                        If current.Contains("""") Then
                            Dim link = Split(current, """")(0)
                            If price <> NotFound Then lst_info.Add(price)
                            Dim objDetailInfo = New Detail(task, link, lst_info, title, lst)
                            UILog("新增项:" & GetLogURL(link))
                        End If

                    End If
                End If
            Next
        Else
            ' As in the Hong Kong parser, an unrecognized page yields no items and its HTML goes
            ' to PrintHtmltoFile.
            PrintHtmltoFile("Deal_Ebay_EngLish", html, "")
        End If
    End Sub

    ''' <summary>
    ''' Reads the river markup first. The h3 is cut at "&lt;/h3&gt;", any leading "&lt;span" is
    ''' stepped past, and the text between the next "&gt;" and "&lt;" is returned, so '&lt;h3
    ''' class="s-item__title"&gt;Blue Mug&lt;/h3&gt;' gives "Blue Mug". Otherwise the title
    ''' attribute after itemprop="name" is used. An h3 whose remaining text has no "&gt;" returns
    ''' NotFound without trying the itemprop branch.
    ''' </summary>
    Private Function GetTitle_Ebay_English(ByVal html As String) As String

        Dim NameKey = "itemprop=""name"
        If html.Contains("<h3 class=""s-item__title") Then
            Dim Current = Split(html, "<h3 class=""s-item__title")(1)
            If Current.Contains("</h3>") Then
                Current = Split(Current, "</h3>")(0)
            End If
            If Current.Contains("<span") Then
                Current = Split(Current, "<span")(1)
            End If
            If Current.Contains(">") Then
                Current = Split(Current, ">")(1)
                Return Encode.RemoveEscape_HTML(Split(Current, "<")(0).Trim())
            End If
        ElseIf html.Contains(NameKey) Then
            Dim Current = Split(html, NameKey)(1)
            Dim TitleKey = "title="""
            If Current.Contains(TitleKey) Then
                Current = Split(Current, TitleKey)(1)
                If Current.Contains("""") Then
                    Return Encode.RemoveEscape_HTML(Split(Current, """")(0))
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' The first two branches concatenate, without separators, the first text after "&gt;" in every
    ''' piece following their marker, and return an empty string when no piece qualifies. Only the
    ''' itemprop="price" fallback returns NotFound. For example, &lt;span
    ''' class="s-item__price"&gt;$10.00&lt;/span&gt; yields "$10.00", and two such spans give
    ''' "$10.00$12.00".
    ''' </summary>
    Private Function GetPrice_Ebay_English(ByVal html As String) As String
        Dim Result As String = ""
        'http://www.ebay.co.uk/ctg/Accessories-E-cig-Tank-Drip-Tip-2308/91518974/i.html?_ipg=200&_pgn=2
        If html.Contains("ITALIC") Then
            Dim arrINfo = html.Split(New String() {"ITALIC"}, StringSplitOptions.RemoveEmptyEntries)
            For i = 1 To arrINfo.Length - 1
                If arrINfo(i).Contains(">") And arrINfo(i).Contains("<") Then
                    Dim One = arrINfo(i).Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
                    Result &= One
                End If
            Next
            Return Result
        ElseIf html.Contains("s-item__price") Then
            Dim arrINfo = html.Split(New String() {"s-item__price"}, StringSplitOptions.RemoveEmptyEntries)
            For i = 1 To arrINfo.Length - 1
                If arrINfo(i).Contains(">") And arrINfo(i).Contains("<") Then
                    Dim One = arrINfo(i).Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
                    Result &= One
                End If
            Next
            Return Result
        Else
            Dim PriceKey = "itemprop=""price"""
            If html.Contains(PriceKey) Then
                Dim Current = Split(html, PriceKey)(1)
                If Current.Contains(">") And Current.Contains("<") Then
                    Return Split(Current, ">")(1).Split(New String() {"<"}, StringSplitOptions.None)(0).Trim()
                End If
            End If
            Return NotFound
        End If

    End Function

    ''' <summary>
    ''' Returns the untrimmed text after the first "&gt;" that follows "BOLD NEGATIVE", so &lt;span
    ''' class="BOLD NEGATIVE"&gt;12 sold&lt;/span&gt; gives "12 sold". It returns NotFound when the
    ''' marker or either bracket is missing.
    ''' </summary>
    Private Function GetSold_Ebay_English(ByVal html As String) As String
        Dim SoldKey = "BOLD NEGATIVE"
        If html.Contains(SoldKey) Then
            Dim Current = Split(html, SoldKey)(1)
            If Current.Contains(">") And Current.Contains("<") Then
                Return Current.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
            End If
        End If
        Return NotFound
    End Function
#End Region


End Class
