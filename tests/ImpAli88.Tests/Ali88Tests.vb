Public Class Ali88Tests
    Private Const ListHost = "s.1688.com"
    Private Const DetailHost = "detail.1688.com"
    Private Const ListUrl = "https://s.1688.com/selloffer/offer_search.htm?keywords=cup"

    Public Sub New()
        ' As the program registers the platform: its detail table through the shared adapter.
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
    End Sub

    Private Shared Function Page(path As String, file As String) As Tuple(Of String, String)
        Return Tuple.Create(path, file)
    End Function

    Private Shared Function ImportTask(name As String) As Model_Task
        Dim task As New Model_Task(name, TaskState.NoStart, "https://www.1688.com/", 0, 0, True, 0, False, False)
        task.Add()
        Return task
    End Function

    <Fact>
    Public Sub ListTaskStoresProductsAndDealFillsOne()
        Using db As New TestDatabase,
              list As New ShopSite(ListHost, Page("/selloffer/offer_search.htm", "list.html")),
              site As New ShopSite(DetailHost, Page("/offer/530123456789.html", "detail.html"))
            Dim task As New Model_Task("Cups", TaskState.NoStart, ListUrl, 1, 1, True, 0, False, False)
            task.Add()
            Dim progress As New List(Of String)

            ' As the program's collect routine: the list pages, then each product without a collect time.
            Dim adapter = task.Adapter
            adapter.Clear()
            Assert.True(adapter.DealListPage(Sub(p, isState) progress.Add(p), Sub(m) Return, Nothing))
            Assert.Equal({"/selloffer/offer_search.htm?keywords=cup&beginpage=1"}, list.Requests)
            Assert.Equal({"100"}, progress)
            Assert.Equal(2, adapter.GetProductsCount())

            adapter.EdtCollectTime()
            Dim open As New SqlCondition With {.Where = New WhereCondition("Task", task).Add("CollectTime", Nothing)}
            Dim products = adapter.GetProductsByCondition(open).Cast(Of Detail).ToList
            Dim glass = products.Single(Function(p) p.Url = "https://detail.1688.com/offer/530987654321.html")
            Assert.Equal("玻璃杯", glass.Name)
            Assert.Equal({"¥9.90"}, glass.Price)
            Assert.Equal("9.90", glass.PriceValue)
            Dim cup = products.Single(Function(p) p.Url = "https://detail.1688.com/offer/530123456789.html")

            adapter.Deal(cup)
            ' The desktop page is read as gb2312.
            Assert.Equal({"/offer/530123456789.html"}, site.Requests)

            Dim stored = Detail.Find(cup.ObjectDBID)
            Assert.Equal("530123456789", stored.PID)
            Assert.Equal("不锈钢保温杯 500ml", stored.Name)
            Assert.Equal({"25.80", "23.50"}, stored.Price)
            Assert.Equal("25.80", stored.PriceValue)
            Assert.Equal(UnitEnum.RMB, stored.Unit)
            Assert.Equal({"https://cbu01.alicdn.com/a.jpg", "https://cbu01.alicdn.com/b.jpg"}, stored.PageImages)
            Assert.Equal("暖宝", stored.Description_Kv("品牌"))
            Assert.Equal({"颜色", "容量"}, stored.Attributes.Select(Function(a) a.Name))
            Assert.Equal({"红色", "蓝色"}, stored.Attributes(0).Values)
            ' One variant per sku key ("红色&gt;500ml"): its values, the image of a value that has
            ' one, and the discount price before the list price.
            Assert.Equal({"红色", "500ml"}, stored.Products(0).Value)
            Assert.Equal({"https://cbu01.alicdn.com/r.jpg"}, stored.Products(0).Images)
            Assert.Equal("23.5", stored.Products(0).Price)
            Assert.Empty(stored.Products(1).Images)
            Assert.Equal("25.8", stored.Products(1).Price)
            Assert.Equal({"保温杯", "不锈钢"}, stored.Keyword)
            ' The category is the value of a 风格 (style) row.
            Assert.Equal("简约", stored.CategoryDetail)
            Assert.NotNull(stored.CollectTime)
            ' The program then records the upload's result on the product's row.
            stored.UploadResult = UploadResult.Success
            Assert.Equal(UploadResult.Success, Detail.Find(cup.ObjectDBID).UploadResult)
            Assert.Equal(glass.ObjectDBID, DirectCast(adapter.GetProductsByCondition(open).Single, Detail).ObjectDBID)

            ' A list entry of the ajax form without a title is still stored, with its link and price.
            ListPageSlover.Instance.DealListPage(task, "{""aliTalk"":1,""eurl"":""https://detail.1688.com/offer/530555.html"",""strPriceMoney"":""3.00""}", "", Nothing)
            Assert.Equal({"3.00"}, adapter.GetProducts.Cast(Of Detail).Single(Function(p) p.Url = "https://detail.1688.com/offer/530555.html").Price)
        End Using
    End Sub

    <Fact>
    Public Sub MobilePagesFillDetailsFromEitherDataForm()
        Using db As New TestDatabase,
              site As New ShopSite("m.1688.com", Page("/offer/530222.html", "mobile.html"), Page("/offer/530333.html", "mobile_offer.html"))
            Dim task = ImportTask("Mobile")
            Assert.True(Collecte.Instance.ImportDetail(task, "https://m.1688.com/offer/530222.html", Nothing))
            Assert.True(Collecte.Instance.ImportDetail(task, "https://m.1688.com/offer/530333.html", Nothing))
            Dim collected = task.Adapter.GetProducts.Cast(Of Detail).ToList
            For Each product In collected
                task.Adapter.Deal(product)
            Next
            Assert.Equal({"/offer/530222.html", "/offer/530333.html"}, site.Requests)
            ' The shop name is kept on the collected object only (the program uploads that one).
            Assert.Equal("义乌杯业有限公司", collected(0).Shopname)
            Assert.Equal("glassshop", collected(1).Shopname)

            Dim stored = task.Adapter.GetProducts.Cast(Of Detail).ToList
            ' window.wingxViewData: once its offerId is known, the product's URL is the desktop page.
            Dim cup = stored(0)
            Assert.Equal("https://detail.1688.com/offer/530222.html", cup.Url)
            Assert.Equal("陶瓷水杯", cup.Name)
            Assert.Equal({"12.50 元"}, cup.Price)
            Assert.Equal("12.50", cup.PriceValue)
            ' A feature named twice keeps both values.
            Assert.Equal("陶瓷,硅胶", cup.Description_Kv("材质"))
            Assert.Equal("350ml", cup.Description_Kv("容量"))
            Assert.Equal({"白色"}, cup.Attributes.Single.Values)
            Assert.Equal({"https://cbu01.alicdn.com/w.jpg"}, cup.Products.Single.Images)
            Assert.Equal("12.5", cup.Products.Single.Price)
            ' Both thumbnails are of one big image.
            Assert.Equal({"https://cbu01.alicdn.com/m.jpg"}, cup.PageImages)
            Assert.NotNull(cup.CollectTime)

            ' The "payAmount" data: the title from the page title, the price range split, the
            ' offer attributes from the page.
            Dim glass = stored(1)
            Assert.Equal("530333", glass.PID)
            Assert.Equal("玻璃水杯", glass.Name)
            Assert.Equal({"1.00", "2.00"}, glass.Price)
            Assert.Equal("玻璃", glass.Description_Kv("材质"))
            Assert.Equal("义乌", glass.Description_Kv("产地"))
            Assert.NotNull(glass.CollectTime)
        End Using
    End Sub

    <Fact>
    Public Sub LoginPromptFailsListAndSendsDetailsToMobilePages()
        Using db As New TestDatabase,
              list As New ShopSite(ListHost, Page("/selloffer/offer_search.htm", "login_list.html")),
              site As New ShopSite(DetailHost, Page("/offer/1.html", "login.html"), Page("/offer/530222.html", "mobile.html"))
            Dim task As New Model_Task("Cups", TaskState.NoStart, ListUrl, 1, 3, True, 0, False, False)
            task.Add()
            Assert.False(task.Adapter.DealListPage(Nothing, Sub(m) Return, Nothing))
            Assert.Equal(1, list.Requests.Count)
            Assert.Equal(0, task.Adapter.GetProductsCount())

            Dim ids = ImportTask("Ids")
            Collecte.Instance.ImportDetail(ids, "1", Nothing)
            Collecte.Instance.ImportDetail(ids, "530222", Nothing)
            Dim products = ids.Adapter.GetProducts.Cast(Of Detail).ToList
            Try
                ' The login prompt on a desktop page: the same offer is asked for as a phone.
                ids.Adapter.Deal(products(0))
                Assert.True(Detail.NeedMobile)
                Assert.Equal({"/offer/1.html", "/offer/1.html"}, site.Requests)
                ' From then on desktop offers are read as mobile pages at once.
                ids.Adapter.Deal(products(1))
                Assert.Equal(3, site.Requests.Count)
                Assert.Equal("陶瓷水杯", Detail.Find(products(1).ObjectDBID).Name)
            Finally
                Detail.NeedMobile = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CollecteRoutesUrlsAndImportsIdLines()
        Dim c = Collecte.Instance
        Assert.True(c.CheckFormURL("https://s.1688.com/selloffer/offer_search.htm?keywords=cup"))
        Assert.False(c.CheckFormURL("https://www.aliexpress.com/item/1.html"))
        Assert.Equal(PageType.Detail, c.GetPageTypeFormUrl("https://detail.1688.com/offer/530123456789.html"))
        Assert.Equal(PageType.MobileDetail, c.GetPageTypeFormUrl("https://m.1688.com/offer/530123456789.html"))
        Assert.Equal(PageType.List, c.GetPageTypeFormUrl(ListUrl))
        Dim modes = c.GetSupportedTaskMode
        Assert.Equal(2, modes.Length)
        Assert.Equal(PageType.List, c.GetPageTypeTaskMode(modes(0)))
        Assert.Equal(PageType.Detail, c.GetPageTypeTaskMode(modes(1)))
        Assert.Equal("https://www.1688.com/", c.GetDomainFromCountry(c.GetAllCountry.Single))

        Using db As New TestDatabase
            Dim task = ImportTask("Ids")
            Dim log As New List(Of String)
            Assert.Same(c, task.GetCollecte)
            Assert.True(c.ImportDetail(task, "530444", AddressOf log.Add))
            Assert.False(c.ImportDetail(task, ListUrl, AddressOf log.Add))
            Assert.False(c.ImportDetail(task, "https://www.aliexpress.com/item/1.html", AddressOf log.Add))
            Assert.Equal(2, log.Count)
            Assert.Equal("https://detail.1688.com/offer/530444.html", DirectCast(task.Adapter.GetProducts.Single, Detail).Url)
        End Using
    End Sub
End Class
