Imports Imp_Collecting

''' <summary>The list layouts other than the results river, as the list page solver meets them on a page already fetched.</summary>
Public Class EbayListTests
    ''' <summary>
    ''' Each row gives the task's list URL, the page HTML, and the URL, name and price parts of the
    ''' one item that should be stored. Per row: the hotness and details texts are appended to the
    ''' price. A sponsored wrapper outside srp-list is not stored, and a "//" link gets https with
    ''' "&amp;amp;" decoded. The image link is passed over for the name link.
    ''' </summary>
    <Theory>
    <InlineData("https://www.ebay.com.hk/sch/i.html?_nkw=x",
        "<ul id=""ListViewInner""><li><h3 class=""lvtitle""><a href=""https://www.ebay.com.hk/itm/x-/252812955750""><span class=""vip"" title=""按一下圖片以檢視 "">桀勇 毛巾</span></a></h3>" &
        "<ul class=""lvprices""><span  class=""bold"">HK$37.00</span></li></ul><span class=""hotness-signal"">非常搶手</span><ul class=""lvdetails""><li>Ships from Japan</li></ul></li></ul><div id=""PaginationAndExpansionsContainer"">",
        "https://www.ebay.com.hk/itm/x-/252812955750", "桀勇 毛巾", "HK$37.00|非常搶手|Ships from Japan")>
    <InlineData("https://www.ebay.com.au/sch/i.html?_nkw=x",
        "<div class=""s-item__wrapper""><a href=""https://www.ebay.com.au/itm/999999999999"">Sponsored</a></div><ul class=""srp-list"">" &
        "<li class=""s-item__wrapper""><a href=""//www.ebay.com.au/itm/123456789013?a=1&amp;b=2"">i</a><h3 class=""s-item__title"">Lamp</h3><span class=""ITALIC"">AU $3.00</span></li></ul>",
        "https://www.ebay.com.au/itm/123456789013?a=1&b=2", "Lamp", "AU $3.00")>
    <InlineData("https://www.ebay.com/bhp/name-bar-soap",
        "<td class=""details""><a href=""https://i.ebayimg.com/s.jpg""><img></a><div itemprop=""name""><a href=""https://www.ebay.com/itm/123456789014"" title=""Soap"">Soap</a></div><span itemprop=""price"">$2.00</span></td>",
        "https://www.ebay.com/itm/123456789014", "Soap", "$2.00")>
    Public Sub PageOfALayoutStoresItsItems(listUrl As String, html As String, url As String, name As String, price As String)
        ' Registration comes before the TestDatabase, so the database made next has eBay's tables.
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase
            ' The list URL is the task's address, so each row works on a different eBay site.
            Dim task As New Model_Task("List", TaskState.NoStart, listUrl, 1, 1, True, 0, False, False)
            task.Add()
            Dim log As New List(Of String)
            ' The HTML is handed in directly, so nothing is fetched.
            ListPageSlover.Instance.DealListPage(task, html, "", AddressOf log.Add)

            Dim item = Assert.Single(task.Adapter.GetProducts.Cast(Of Detail))
            Assert.Equal(url, item.Url)
            Assert.Equal(name, item.Name)
            ' The Price parts are joined with "|" to compare them as one string.
            Assert.Equal(price, String.Join("|", item.Price))
            Assert.Single(log)
        End Using
    End Sub
End Class
