Imports Imp_Collecting

''' <summary>
''' Every test here registers the Alibaba collector, opens a TestDatabase and gives the solver or
''' collector its input directly. It then reads the stored rows back to check what was kept.
''' </summary>
Public Class AlibabaDetailTests
    ''' <summary>
    ''' A page without the product data: title, price tiers and quick details from the page's
    ''' tags, as the detail solver reads a page already fetched.
    ''' </summary>
    <Fact>
    Public Sub PageWithoutProductDataReadsItsTags()
        ' Registration comes before the TestDatabase is made, so that database has the platform's
        ' tables, as the eBay detail tests note.
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase
            ' Add stores the task before the solver saves a product under it.
            Dim task As New Model_Task("Items", TaskState.NoStart, "https://www.alibaba.com/", 0, 0, True, 0, False, False)
            task.Add()
            ' The tiers sit in a ma-ladder-price list inside detail-banner, the text ma-operate
            ' follows the banner, and the quick details are a table of J-attr-name cells. The
            ' "&amp;" in the title text should come back as "&".
            Dim page = "<body><h1 class=""ma-title"" title=""x"">Old &amp; Lamp</h1><div id=""detail-banner""><ul class=""ma-ladder-price"">" &
                       "<li class=""ma-quantity-range"" title=""1-9 Pieces""><span class=""ma-spec-price"">US $5.00</span></li>" &
                       "<li class=""ma-quantity-range"" title=""10+ Pieces""><span class=""ma-spec-price"">US $4.00</span></li></ul></div> ma-operate" &
                       "<div class=""quickdetail""><table><tr><td class=""J-attr-name"">Material:</td><td title=""Glass"">Glass</td></tr></table></div>"
            ' The page text is the last argument, so the solver parses it without a request, and
            ' the result is cast back to Detail.
            Dim item = DirectCast(DetailSlover.Instance.GetDetailFromHtml(task, "https://www.alibaba.com/product-detail/1600000000004.html", "", page), Detail)

            ' Loading again by ObjectDBID checks what was written to the database, not just the
            ' object in memory.
            Dim stored = Detail.Find(item.ObjectDBID)
            Assert.Equal("Old & Lamp", stored.Name)
            ' Each tier becomes one string of range, comma, price and a trailing comma. For
            ' example, "1-9 Pieces" with "US $5.00" gives "1-9 Pieces,US $5.00,".
            Assert.Equal({"1-9 Pieces,US $5.00,", "10+ Pieces,US $4.00,"}, stored.Price)
            ' Quick-detail keys keep their trailing colon, so the lookup must use "Material:".
            Assert.Equal("Glass", stored.Description_Kv("Material:"))
            ' A page with no variation data leaves Attributes as Nothing, not an empty list.
            Assert.Null(stored.Attributes)
            Assert.NotNull(stored.CollectTime)

            ' A reference price with neither a content attribute nor a currency keeps the minimum order.
            page = "<body><h1 class=""ma-title"" title=""x"">Desk Lamp</h1><div id=""detail-banner""><span class=""ma-ref-price"">5.00 - 9.00</span>" &
                   "<span class=""ma-split""></span><span class=""ma-min-order"">2 Pieces</span></div> ma-operate"
            item = DirectCast(DetailSlover.Instance.GetDetailFromHtml(task, "https://www.alibaba.com/product-detail/1600000000006.html", "", page), Detail)
            ' Only the minimum order from ma-min-order survives, giving "2 Pieces,,". The "5.00 -
            ' 9.00" range text is not kept.
            Assert.Equal({"2 Pieces,,"}, Detail.Find(item.ObjectDBID).Price)
        End Using
    End Sub

    ''' <summary>A line of a URL file must be an Alibaba URL: a bare number or another shop's URL is refused.</summary>
    <Fact>
    Public Sub ImportDetailTakesAlibabaUrlsOnly()
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase
            ' The task's address is the domain of the first country the collector offers.
            Dim task As New Model_Task("URLs", TaskState.NoStart, Collecte.Instance.GetDomainFromCountry(Collecte.Instance.GetAllCountry(0)), 0, 0, True, 0, False, False)
            task.Add()
            Dim log As New List(Of String)
            ' ImportDetail returns True only for a line it stores as a product, and it writes its
            ' messages through the log delegate.
            Assert.True(Collecte.Instance.ImportDetail(task, "https://www.alibaba.com/product-detail/1600000000005.html", AddressOf log.Add))
            Assert.False(Collecte.Instance.ImportDetail(task, "1600000000005", AddressOf log.Add))
            Assert.False(Collecte.Instance.ImportDetail(task, "https://detail.1688.com/offer/1600000000005.html", AddressOf log.Add))

            ' Only the full product-detail URL made a product, and the number from its path became
            ' the PID.
            Assert.Equal("1600000000005", Assert.Single(task.Adapter.GetProducts.Cast(Of Detail)).PID)
            Assert.Equal(2, log.Count)
            Assert.Equal(Platform.Alibaba, task.AdtPlatform)
            ' A product-detail path is classed as a detail page, and a catalog path as a list
            ' page.
            Assert.Equal(PageType.Detail, Collecte.Instance.GetPageTypeFormUrl("https://www.alibaba.com/product-detail/1600000000005.html"))
            Assert.Equal(PageType.List, Collecte.Instance.GetPageTypeFormUrl("https://www.alibaba.com/catalog/dresses_pid100005102"))
        End Using
    End Sub
End Class
