' Turns marketplace search and gallery list pages into product entries. The paged entry point
' fetches each page of a task and hands the HTML to the private parser, which picks one of several
' known page layouts by marker text. The parser splits the page into item blocks and pulls a
' title, price, minimum order, company and a favour figure from each with small marker-based
' extractors. For every detail link it finds, it builds a Detail from the task, link, collected
' fields and title, and logs the link. Pages in none of the known layouts are logged as errors and
' written out with PrintHtmltoFile.
Imports Inf_Collecting
Imports Sy
Imports Sy.Text
Imports Sy.Data.JsonLite
Imports Inf_Alibaba

''' <summary>
''' Gets its single instance from SingletonObject and keeps no state of its own, so each call works
''' only on its arguments and the task it is given.
''' </summary>
Public Class ListPageSlover : Inherits SingletonObject(Of ListPageSlover) : Implements Inf_Collecting.INF_ListPageSlover

#Region "对HTML的处理,获取Url"
    ''' <summary>
    ''' Parses one list page. The first marker found decides the layout, so the order of the ElseIf
    ''' tests matters when a page holds more than one marker. Each layout cuts the page into item
    ''' blocks and skips piece 0, which is the text before the first marker. Extractors return
    ''' NotFound rather than failing, so a missing field leaves that item's info shorter and does
    ''' not stop the item.
    ''' </summary>
    Private Sub DealListPage(Task As Model_Task, html As String, UILog As Action(Of String))
        ' Marker strings shared by the layout branches. scheme is put in front of links that lack
        ' it, for the protocol-relative hrefs these pages use.
        Dim pieces As New List(Of String), itemImgInner As String = "item-img-inner", galleryView = "app-productsGalleryView", offerImageBox = "offer-image-box", hrefs = "href=""", hreft = """", _
            imgWrap = "<div class=""util-valign img-wrap"">", scheme = "https:"
        ' First layout: one block per item-img-inner marker. Company comes from the title
        ' attribute through GetCompany_Alibaba.
        If html.Contains(itemImgInner) Then
            Dim allcontents As String() = html.Split(New String() {itemImgInner}, StringSplitOptions.RemoveEmptyEntries)
            For i = 1 To allcontents.Length - 1
                Dim title = GetTitle_Alibaba(allcontents(i)), price = GetPrice_Alibaba(allcontents(i)),
                sold = GetSold_Alibaba(allcontents(i)), company = GetCompany_Alibaba(allcontents(i)), favor = GetAdmiring_Alibaba(allcontents(i))

                ' Fields go in a fixed order (price, sold, company, favor) and missing ones are
                ' left out, so positions can shift: with no price, the minimum order becomes
                ' info(0).
                Dim info As New List(Of String)
                If price <> NotFound Then
                    info.Add(price)
                End If
                If sold <> NotFound Then
                    info.Add(sold)
                End If
                If company <> NotFound Then
                    info.Add(company)
                End If
                If favor <> NotFound Then
                    info.Add(favor)
                End If

                ' Only the part of the block before offer-image-box is searched for the link, and
                ' the href taken is its first one.
                If allcontents(i).Contains(offerImageBox) Then
                    Dim ContentArr As String() = allcontents(i).Split(New String() {offerImageBox}, StringSplitOptions.RemoveEmptyEntries)
                    Dim ImageStart = ContentArr(0)
                    If ImageStart.Contains(hrefs) Then
                        Dim hrefParts = ImageStart.Split(New String() {hrefs}, StringSplitOptions.RemoveEmptyEntries)
                        ' Piece 1 is the text after the first href=", and the link runs up to the
                        ' next quote.
                        Dim link = hrefParts(1)
                        If link.Contains(hreft) Then
                            link = link.Split(New String() {hreft}, StringSplitOptions.RemoveEmptyEntries)(0)
                            If Not link.ToLower.StartsWith(scheme) Then link = scheme + link
                            If link <> NotFound Then
                                Dim Detail As New Detail(Task, link, info, title)
                            End If
                            UILog("新增项:" + GetLogURL(link))
                        End If
                    End If
                End If
            Next
        ElseIf html.Contains("abox-ProductNormalList") Then
            ' Second layout: the product list is cut down to the text between the first
            ' abox-ProductNormalList and the first abox-Pagination that follows it, so pagination
            ' markup never yields items. If abox-Pagination is missing, the branch does nothing.
            Dim allcontent As String = html.Split(New String() {"abox-ProductNormalList"}, StringSplitOptions.RemoveEmptyEntries)(1)
            If allcontent.Contains("abox-Pagination") Then
                allcontent = allcontent.Split(New String() {"abox-Pagination"}, StringSplitOptions.RemoveEmptyEntries)(0)
                If allcontent.Contains("util-valign-ctn") Then
                    Dim allcontents As String() = allcontent.Split(New String() {"util-valign-ctn"}, StringSplitOptions.RemoveEmptyEntries)
                    For i = 1 To allcontents.Length - 1
                        Dim item = allcontents(i)
                        ' Here the company is read from the anchor text through
                        ' GetCompany_Alibaba2, not from a title attribute. detailurl starts as
                        ' NotFound and is changed only when a closing quote follows the href.
                        Dim detailurl = NotFound, title = GetTitle_Alibaba(item), price = GetPrice_Alibaba(item),
                        sold = GetSold_Alibaba(item), company = GetCompany_Alibaba2(item), favor = GetAdmiring_Alibaba(item)

                        Dim info As New List(Of String)
                        If price <> NotFound Then
                            info.Add(price)
                        End If
                        If sold <> NotFound Then
                            info.Add(sold)
                        End If
                        If company <> NotFound Then
                            info.Add(company)
                        End If
                        If favor <> NotFound Then
                            info.Add(favor)
                        End If

                        ' The link is the first href in the block. The log line runs for every
                        ' block with an href, even when no closing quote was found.
                        If item.Contains("href=""") Then
                            item = item.Split(New String() {"href="""}, StringSplitOptions.RemoveEmptyEntries)(1)
                            If item.Contains("""") Then
                                detailurl = item.Split(New String() {""""}, StringSplitOptions.RemoveEmptyEntries)(0)
                                If Not detailurl.ToLower.StartsWith(scheme) Then detailurl = scheme + detailurl
                            End If
                            If detailurl <> NotFound Then
                                Dim Detail As New Detail(Task, detailurl, info, title)
                            End If
                            UILog("新增项:" + GetLogURL(detailurl))
                        End If
                    Next
                End If
            End If
        ElseIf html.Contains(galleryView) Then
            ' Gallery layout: relative links here are joined to the host part of the task address,
            ' not to the scheme.
            Dim allcontent As String = Split(html, galleryView)(1), items As String()
            System.Diagnostics.Debug.Print(Task.IsUrl)
            Dim siteRoot = GetDomain(Task.IsUrl), noRepeaterBtn As String = "id=""no-repeater-btn""" 'id="no-repeater-btn"
            ' Markup from the no-repeater-btn element onward is dropped, so blocks after it give
            ' no items.
            If allcontent.Contains(noRepeaterBtn) Then
                allcontent = allcontent.Split(New String() {noRepeaterBtn}, StringSplitOptions.None)(0)
            End If
            Dim promotionListItem As String = "data-promotion-listitem" '"data-promotion-listitem"
            ' Items are split on data-promotion-listitem. Only the title, price and minimum order
            ' are gathered, with the title read through GetTitle_Alibaba_2.
            If allcontent.Contains(promotionListItem) Then
                items = allcontent.Split(New String() {promotionListItem}, StringSplitOptions.RemoveEmptyEntries)
                For i = 1 To items.Length - 1
                    Dim item = items(i)
                    Dim title = GetTitle_Alibaba_2(item), price = GetPrice_Alibaba(item),
                    sold = GetSold_Alibaba(item)

                    Dim info As New List(Of String)
                    If price <> NotFound Then
                        info.Add(price)
                    End If
                    If sold <> NotFound Then
                        info.Add(sold)
                    End If

                    ' The link is taken from the first anchor that starts exactly with <a href=",
                    ' up to the next quote.
                    Dim LinkStart As String = "<a href="""  '<a href="
                    If item.Contains(LinkStart) Then
                        item = item.Split(New String() {LinkStart}, StringSplitOptions.None)(1)
                        If item.Contains("""") Then
                            Dim link = item.Split(New String() {""""}, StringSplitOptions.None)(0)
                            ' Only links without "http" anywhere are joined to siteRoot and
                            ' recorded. Absolute links are passed over without a Detail or a log
                            ' line.
                            If Not link.Contains("http") Then
                                link = siteRoot + link
                                If link <> NotFound Then
                                    Dim Detail As New Detail(Task, link, info, title)
                                End If
                                UILog("新增项:" + GetLogURL(link))
                            End If
                        End If
                    End If
                Next
            End If
        ElseIf html.Contains("J-m-gallery-product-items") Then
            ' Gallery-product layout: blocks are split on m-gallery-product-item inside the part
            ' after J-m-gallery-product-items, and are read the same way as the second layout.
            Dim allcontent1 As String = Split(html, "J-m-gallery-product-items")(1), wrap = "m-gallery-product-item"
            If allcontent1.Contains(wrap) Then
                Dim allcontent = allcontent1.Split(New String() {wrap}, StringSplitOptions.RemoveEmptyEntries)
                For i = 1 To allcontent.Length - 1
                    ' This uses the same extractors as the second layout, including the
                    ' anchor-text company lookup.
                    Dim detailurl = NotFound, title = GetTitle_Alibaba(allcontent(i)), price = GetPrice_Alibaba(allcontent(i)),
                   sold = GetSold_Alibaba(allcontent(i)), company = GetCompany_Alibaba2(allcontent(i)), favor = GetAdmiring_Alibaba(allcontent(i))

                    Dim info As New List(Of String)
                    If price <> NotFound Then
                        info.Add(price)
                    End If
                    If sold <> NotFound Then
                        info.Add(sold)
                    End If
                    If company <> NotFound Then
                        info.Add(company)
                    End If
                    If favor <> NotFound Then
                        info.Add(favor)
                    End If

                    If allcontent(i).Contains("href=""") Then
                        Dim afterHref As String = allcontent(i).Split(New String() {"href="""}, StringSplitOptions.RemoveEmptyEntries)(1)
                        If afterHref.Contains("""") Then
                            detailurl = afterHref.Split(New String() {""""}, StringSplitOptions.RemoveEmptyEntries)(0)
                            If Not detailurl.ToLower.StartsWith(scheme) Then detailurl = scheme + detailurl
                        End If
                        If detailurl <> NotFound Then
                            Dim Detail As New Detail(Task, detailurl, info, title)
                        End If
                        UILog("新增项:" + GetLogURL(detailurl))
                    End If
                Next
            End If
        ElseIf html.Contains("id=""J-l-list-item-main-wrap""") Then
            ' A page with this wrapper id records nothing and logs nothing, which keeps it out of
            ' the error branch below.
            Return
        ElseIf html.Contains(imgWrap) Then
            ' Last layout: blocks are split on the img-wrap div with StringSplitOptions.None.
            ' Empty pieces are kept, so the indexes follow the markers one for one.
            pieces = html.Split(New String() {imgWrap}, StringSplitOptions.None).ToList
            For i = 1 To pieces.Count - 1
                ' The title is the img alt text. HTML escapes are decoded first and then tags are
                ' stripped, so escaped markup inside the alt text is also removed.
                Dim title = GetValue(pieces(i), "<img class=""util-valign-inner"" alt=""", """")
                If title <> NotFound Then
                    title = Encode.RemoveEscape_HTML(title)
                    title = Sy.Text.Html.RemoveTag(title)
                End If
                Dim price = GetValue(pieces(i), "<span class=""latest "">", "</span>")
                ' Prices come from the "latest" span, or from the "latest promo-price" span when
                ' the first is absent. Any tags inside are stripped afterwards.
                If price = NotFound Then price = GetValue(pieces(i), "<span class=""latest promo-price"">", "</span>")

                If price <> NotFound Then price = Sy.Text.Html.RemoveTag(price)
                Dim moq = GetValue(pieces(i), "<span class=""value"">", "</span>") '最低起订量
                Dim info As New List(Of String)
                If price <> NotFound Then
                    info.Add(price)
                End If
                If moq <> NotFound Then
                    info.Add(moq)
                End If
                ' Unlike the other branches, a Detail is built and logged only when an href with a
                ' closing quote exists, and only "https:" in lower case counts as already
                ' prefixed.
                Dim link As String = GetValue(pieces(i), "href=""", """")
                If link <> NotFound Then
                    If Not link.StartsWith("https:") Then link = "https:" + link
                    Dim Detail As New Detail(Task, link, info, title)
                    UILog("新增项:" + GetLogURL(link))
                End If
            Next
        Else
            ' If no layout marker matches, the page is logged as an error and saved under the name
            ' GetUrl_Alibaba.
            UILog("解析Deal_Alibaba:Error")
            Sy.Debug.PrintHtmltoFile("GetUrl_Alibaba", html)
        End If
    End Sub


    '20180613 阿里巴巴按分页抓取
    Public Sub DealListPage(Task As Model_Task, Html As String, DomHtml As String, UILog As Action(Of String)) Implements INF_ListPageSlover.DealListPage
        ' Only Html is parsed here; DomHtml plays no part in the result.
        Nop(DomHtml, UILog)
        DealListPage(Task, Html, UILog)

    End Sub

    '20180613 阿里巴巴按分页抓取
    Public Function DealListPage(Task As Model_Task, UILog As Action(Of String), Process As Action(Of String), Optional lst As Object = Nothing) As Boolean Implements INF_ListPageSlover.DealListPage
        Nop(lst)

        ' The page keyword handed to DealPageUrl for addresses outside the hebrew site.
        Dim Suffix As String = "page"

        ' Reports 0 progress before any fetch. The integer is turned into the string "0" for the
        ' Action(Of String).
        Process.Invoke(0)
        Dim html As String

        ' On the hebrew site, the first fetch is used only to rewrite the task address and page
        ' count from a link after the attribute filter. The task is changed in place, so the loop
        ' below and any later use of the task see the new IsUrl and PageEnd.
        If Task.IsUrl.Contains("hebrew.alibaba") Then
            html = GetHtml(Task.IsUrl)
            If html.Contains("m-attribute-filter-horizontal") Then
                html = Split(html, "m-attribute-filter-horizontal")(1)
                If html.Contains("location.href='") Then
                    ' Takes the second location.href after the filter block, or its only one, and
                    ' unescapes it. Without one, the task's address and page count stay.
                    Dim hrefs = Split(html, "location.href='")
                    Task.IsUrl = "https:" + Encode.RemoveEscape_Java(hrefs(Math.Min(2, hrefs.Length - 1)).Split(New String() {"'"}, StringSplitOptions.None)(0))
                    ' Everything from GALLERY onward is cut off, so the loop can add
                    ' "GALLERY/<page>.html" again for each page.
                    Task.IsUrl = Split(Task.IsUrl, "GALLERY")(0)
                    ' PageEnd is the number between SIZE and the next "--". For example, an
                    ' address containing "SIZE12--" gives 12 pages. Text there that is not a
                    ' number makes CInt throw.
                    Task.PageEnd = CInt(Split(Task.IsUrl, "SIZE")(1).Split(New String() {"--"}, StringSplitOptions.None)(0))
                End If
            End If
        End If

        ' Pages are fetched in order, from PageStart to PageEnd inclusive. If PageStart is greater
        ' than PageEnd, nothing is fetched and the result is True.
        For i = Task.PageStart To Task.PageEnd
            ' A pause or stop point for the multithreading helper, run before each page is
            ' fetched.
            Sy.Threading.MultiThread.SetSafePoint()
            Dim url As String
            ' Hebrew addresses get the page number as a gallery file name. Any other address is
            ' built by DealPageUrl from the page number and the page keyword.
            If Task.IsUrl.Contains("hebrew.alibaba") Then
                url = Task.IsUrl + "GALLERY/" + i.ToString + ".html"
            Else
                url = DealPageUrl(Task.IsUrl, i, Suffix)  '处理Url
            End If

            html = GetHtml(url)
            ' When the page contains the fixed login-prompt text, the run stops at once with False
            ' and no further pages are parsed or reported.
            If html.Contains("1688/淘宝会员（仅限会员名）请在此登录") Then
                Return False
            End If
            DealListPage(Task, html, UILog)
            ' Progress is the share of pages done, as a string. For pages 1 to 3, the first page
            ' reports 100/3, that is 33.33…, and the last reports 100.
            Process.Invoke(CStr((i - Task.PageStart + 1) * 100 / (Task.PageEnd - Task.PageStart + 1)))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Walks forward to the third slash and returns the text before it. The address needs a slash
    ''' after the host for that slash to exist.
    ''' </summary>
    Private Function GetDomain(url As String) As String

        Dim start = 0
        For i = 1 To 3
            start = url.IndexOf("/", start + 1)
            System.Diagnostics.Debug.Print(start)
        Next
        System.Diagnostics.Debug.Print(url.Substring(0, start))
        Return url.Substring(0, start)       '找到第三个斜杠截取
    End Function

    '<a class="seb-link" href="//www.alibaba.com/catalog/dresses_pid100005102?fsb=y" target="_blank">Dresses</a>
    Private Function GetTitle_Alibaba_2(html As String) As String
        ' Reads the image alt text, or the text of the first anchor after product-title, with HTML
        ' escapes decoded. Returns NotFound when neither pattern is complete.
        Dim tempstr As String
        If html.Contains("util-valign-inner") Then
            tempstr = Split(html, "util-valign-inner")(1)
            If tempstr.Contains("alt=""") Then
                tempstr = Split(tempstr, "alt=""")(1)
                If tempstr.Contains("""") Then
                    tempstr = Split(tempstr, """")(0).Trim
                    Return Encode.RemoveEscape_HTML(tempstr)
                End If
            End If
        ElseIf html.Contains("product-title") Then
            tempstr = Split(html, "product-title")(1)
            Dim LinkStart As String = "<a"  '<a href="
            If tempstr.Contains(LinkStart) Then
                tempstr = Split(tempstr, LinkStart)(1)
                If tempstr.Contains(">") And tempstr.Contains("<") Then
                    ' The anchor text runs from the first ">" after "<a" up to the next "<", and
                    ' is then trimmed.
                    Return Encode.RemoveEscape_HTML(Split(tempstr, ">")(1).Split(New String() {"<"}, StringSplitOptions.None)(0).Trim)
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Returns the minimum order quantity with "(Min. Order)" added, or NotFound.
    ''' </summary>
    Private Function GetSold_Alibaba(html As String) As String
        Dim tempstr As String
        ' Block layout: the text in the first bold tag after min-order.
        If html.Contains("min-order") Then
            tempstr = Split(html, "min-order")(1)
            If tempstr.Contains("<b>") Then
                tempstr = Split(tempstr, "<b>")(1)
                If tempstr.Contains("</b>") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, "</b>")(0).Trim) + "(Min. Order)"
                End If
            End If
        ElseIf html.Contains("Min. Order:") Then
            ' Label layout: the text after the span that closes the label, up to the next tag.
            tempstr = Split(html, "Min. Order:")(1)
            If tempstr.Contains("</span>") Then
                tempstr = Split(tempstr, "</span>")(1)
                If tempstr.Contains("<") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, "<")(0).Trim) + "(Min. Order)"
                End If
            End If
        End If

        Return NotFound
    End Function

    ''' <summary>
    ''' Returns the favour figure, or NotFound. The tests run from most specific to least specific,
    ''' because "sstitle" also contains "stitle".
    ''' </summary>
    Private Function GetAdmiring_Alibaba(html As String) As String
        Dim tempstr As String
        ' The figure is the title attribute after "num" within the sstitle area.
        If html.Contains("sstitle") Then
            tempstr = Split(html, "sstitle")(1)
            If tempstr.Contains("num") Then
                tempstr = Split(tempstr, "num")(1)
                If tempstr.Contains("title=""") Then
                    tempstr = Split(tempstr, "title=""")(1)
                    If tempstr.Contains("""") Then
                        Return Encode.RemoveEscape_HTML(Split(tempstr, """")(0).Trim)
                    End If
                End If
            End If
        ElseIf html.Contains("stitle") Then
            '<i class="ui2-icon-skip tin-icon"></i>
            tempstr = Split(html, "stitle")(1)
            ' Otherwise the figure is the text that follows the skip icon's </i> and runs up to
            ' the next </div>.
            If tempstr.Contains("ui2-icon-skip") Then
                tempstr = Split(tempstr, "ui2-icon-skip")(1)
                If tempstr.Contains("</i>") Then
                    tempstr = Split(tempstr, "</i>")(1)
                    If tempstr.Contains("</div>") Then
                        Return Encode.RemoveEscape_HTML(Split(tempstr, "</div>")(0).Trim)
                    End If
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Returns the title attribute after the first util-ellipsis, with escapes decoded, or
    ''' NotFound.
    ''' </summary>
    Private Function GetCompany_Alibaba(html As String) As String
        Dim tempstr As String
        If html.Contains("util-ellipsis") Then
            tempstr = Split(html, "util-ellipsis")(1)
            If tempstr.Contains("title=""") Then
                tempstr = Split(tempstr, "title=""")(1)
                If tempstr.Contains("""") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, """")(0).Trim)
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Returns the text of the anchor that opens with target _blank after util-ellipsis, with
    ''' escapes decoded, or NotFound.
    ''' </summary>
    Private Function GetCompany_Alibaba2(html As String) As String
        Dim tempstr As String
        If html.Contains("util-ellipsis") Then
            tempstr = Split(html, "util-ellipsis")(1)
            If tempstr.Contains("_blank"">") Then
                tempstr = Split(tempstr, "_blank"">")(1)
                If tempstr.Contains("</a>") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, "</a>")(0).Trim)
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Finds where the price starts, then reads the first bold text from there. The FOB branch can
    ''' return early with the plain text that follows the label's closing span.
    ''' </summary>
    Private Function GetPrice_Alibaba(html As String) As String
        ' Starting empty means that with no price marker the bold-tag test below fails and the
        ' result is NotFound.
        Dim tempstr As String = ""
        If html.Contains("pmo-kv-wrap") Then
            tempstr = Split(html, "pmo-kv-wrap")(1)
        ElseIf html.Contains("pmo") Then
            tempstr = Split(html, "pmo")(1)
        ElseIf html.Contains("FOB Price:") Then
            ' If the FOB text has no </span> followed by "<", control falls through to the
            ' bold-tag test on the text after the label.
            tempstr = Split(html, "FOB Price:")(1)

            If tempstr.Contains("</span>") Then
                tempstr = Split(tempstr, "</span>")(1)
                If tempstr.Contains("<") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, "<")(0).Trim)
                End If
            End If
        End If

        ' Shared by the pmo-kv-wrap and pmo cases. The wrap marker is tested first because it also
        ' contains "pmo".
        If tempstr.Contains("<b>") Then
            tempstr = Split(tempstr, "<b>")(1)
            If tempstr.Contains("</b>") Then
                Return Encode.RemoveEscape_HTML(Split(tempstr, "</b>")(0).Trim)
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Reads the image alt text, or the title attribute after an h2 whose class starts with
    ''' "title". Returns NotFound otherwise.
    ''' </summary>
    Private Function GetTitle_Alibaba(html As String) As String
        Dim tempstr As String
        If html.Contains("util-valign-inner") Then
            tempstr = Split(html, "util-valign-inner")(1)
            If tempstr.Contains("alt=""") Then
                tempstr = Split(tempstr, "alt=""")(1)
                If tempstr.Contains("""") Then
                    tempstr = Split(tempstr, """")(0).Trim
                    Return Encode.RemoveEscape_HTML(tempstr)
                End If
            End If
        ElseIf html.Contains("<h2 class=""title") Then
            ' The h2 case trims after decoding, while the alt-text case trims before decoding.
            tempstr = Split(html, "<h2 class=""title")(1)
            If tempstr.Contains("title=""") Then
                tempstr = Split(tempstr, "title=""")(1)
                If tempstr.Contains("""") Then
                    Return Encode.RemoveEscape_HTML(Split(tempstr, """")(0)).Trim
                End If
            End If
        End If
        Return NotFound
    End Function

    ''' <summary>
    ''' Extracts the text between a start marker and an end marker in Page, using the Sy.String
    ''' wrapper.
    ''' </summary>
    Private Function GetValue(ByVal Page As String, ByVal SpliterS As String, ByVal SpliterE As String) As String
        Dim text As Sy.String = Page
        ' Returns NotFound unless both markers occur somewhere in the page. Finding the text
        ' between them is left to the wrapper's Mid.
        If text.ContainsAll(SpliterS, SpliterE) Then
            Return text.Mid(SpliterS, SpliterE)
        End If
        Return NotFound
    End Function

#End Region


End Class
