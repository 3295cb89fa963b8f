Imports Imp_Collecting

Public Class AlibabaListTests
    ''' <summary>
    ''' The Hebrew site: the first page gives the gallery address (the second link of its filter
    ''' block, or its only one) and the page count, the pages are then asked as GALLERY/n.html; a
    ''' login prompt ends the run with False. A filter block without links leaves the task's
    ''' gallery address and page count as they are.
    ''' </summary>
    <Theory>
    <InlineData("/g/widget.html", "alibaba_hebrew.html", 1)>
    <InlineData("/g/one.html", "alibaba_hebrew_one.html", 1)>
    <InlineData("/p_SIZE2--", "alibaba_hebrew_nolink.html", 2)>
    Public Sub HebrewGalleryPagesUntilALoginPrompt(path As String, firstPage As String, pageEnd As Integer)
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase,
              site As New ShopSite("hebrew.alibaba.com", Tuple.Create(path, firstPage),
                                   Tuple.Create("/p_SIZE2--GALLERY/1.html", "alibaba_list.html"), Tuple.Create("/p_SIZE2--GALLERY/2.html", "alibaba_login.html"))
            Dim task As New Model_Task("He", TaskState.NoStart, "https://hebrew.alibaba.com" & path, 1, pageEnd, True, 0, False, False)
            task.Add()
            Dim progress As New List(Of String)
            Assert.False(task.Adapter.DealListPage(Sub(p, isState) progress.Add(p), Sub(m)
                                                                                       End Sub, Nothing))
            Assert.Equal({path, "/p_SIZE2--GALLERY/1.html", "/p_SIZE2--GALLERY/2.html"}, site.Requests)
            Assert.Equal(2, task.PageEnd)
            Assert.Equal({"0", "50"}, progress)
            Assert.Equal(2, task.Adapter.GetProductsCount)
        End Using
    End Sub

    ''' <summary>Two more list layouts, as the list page solver meets them on a page already fetched.</summary>
    <Theory>
    <InlineData("<div class=""item-img-inner""><a href=""//www.alibaba.com/product-detail/1600000000001.html""><img class=""util-valign-inner"" alt=""Cup number 1""></a>" &
        "<div class=""offer-image-box""></div><div class=""pmo""><b>US $3.00</b></div><div class=""min-order""><b>10 Pieces</b></div>" &
        "<div class=""util-ellipsis"" title=""Acme Ltd""></div><div class=""sstitle""><span class=""num"" title=""98%""></span></div></div>",
        "https://www.alibaba.com/product-detail/1600000000001.html", "Cup number 1", "US $3.00|10 Pieces(Min. Order)|Acme Ltd|98%")>
    <InlineData("<div class=""app-productsGalleryView""><div data-promotion-listitem><a href=""https://www.alibaba.com/ad.html"">ad</a></div>" &
        "<div data-promotion-listitem><div class=""product-title""><a href=""/product-detail/1600000000003.html"">Bowl</a></div><div>Min. Order:</span> 5 Sets</div></div>" &
        "<div id=""no-repeater-btn""></div>",
        "https://www.alibaba.com/product-detail/1600000000003.html", "Bowl", "5 Sets(Min. Order)")>
    Public Sub PageOfALayoutStoresItsItems(html As String, url As String, name As String, info As String)
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase
            Dim task As New Model_Task("List", TaskState.NoStart, "https://www.alibaba.com/trade/search?SearchText=x", 1, 1, True, 0, False, False)
            task.Add()
            Dim log As New List(Of String)
            ListPageSlover.Instance.DealListPage(task, html, "", AddressOf log.Add)

            Dim item = Assert.Single(task.Adapter.GetProducts.Cast(Of Detail))
            Assert.Equal(url, item.Url)
            Assert.Equal(name, item.Name)
            Assert.Equal(info, String.Join("|", item.Price))
            Assert.Single(log)
        End Using
    End Sub
End Class
