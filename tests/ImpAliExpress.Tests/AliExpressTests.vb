Public Class AliExpressTests
    Private Const Host = "www.aliexpress.com"

    ''' <summary>
    ''' Registration comes first so that task.Adapter and task.GetCollecte find this platform once a
    ''' task is created.
    ''' </summary>
    Public Sub New()
        ' As the program registers the platform: its detail table through the shared adapter.
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
    End Sub

    ''' <summary>
    ''' Pairs a request path with the name of the page file the site answers it with.
    ''' </summary>
    Private Shared Function Page(path As String, file As String) As Tuple(Of String, String)
        Return Tuple.Create(path, file)
    End Function

    <Fact>
    Public Sub ListTaskStoresProductsAndDealFillsOne()
        ' Using disposes the database and the site even when an assertion throws. Only the cup's
        ' item page is served, so only that product is dealt.
        Using db As New TestDatabase, site As New ShopSite(Host, Page("/wholesale", "list.html"), Page("/item/4000123456789.html", "detail.html"))
            Dim task As New Model_Task("Cups", TaskState.NoStart, "https://www.aliexpress.com/wholesale?SearchText=cup", 1, 1, True, 0, False, False)
            task.Add()
            Dim progress As New List(Of String)

            ' As the program's collect routine: the list pages, then each product without a collect time.
            Dim adapter = task.Adapter
            adapter.Clear()
            ' The task URL is requested with "&page=1" appended. The progress callback receives
            ' one value, "100", and two list entries are stored.
            Assert.True(adapter.DealListPage(Sub(p, isState) progress.Add(p), Sub(m) Return, Nothing))
            Assert.Equal({"/wholesale?SearchText=cup&page=1"}, site.Requests)
            Assert.Equal({"100"}, progress)
            Assert.Equal(2, adapter.GetProductsCount())

            adapter.EdtCollectTime()
            ' The condition matches this task's products whose CollectTime is Nothing; right after
            ' the list step, both products match.
            Dim open As New SqlCondition With {.Where = New WhereCondition("Task", task).Add("CollectTime", Nothing)}
            Dim products = adapter.GetProductsByCondition(open).Cast(Of Detail).ToList
            ' The list entry alone already supplies the name and shop, and its URL is built from
            ' the PID as item/4000987654321.html.
            Dim tea = products.Single(Function(p) p.PID = "4000987654321")
            Assert.Equal("Tea Cup", tea.Name)
            Assert.Equal("Tea House", tea.Shopname)
            Assert.Equal("https://www.aliexpress.com/item/4000987654321.html", tea.Url)
            Dim cup = products.Single(Function(p) p.PID = "4000123456789")

            adapter.Deal(cup)
            ' Last is checked because the list page's request comes first in Requests.
            Assert.Equal("/item/4000123456789.html", site.Requests.Last)

            Dim stored = Detail.Find(cup.ObjectDBID)
            Assert.Equal("Glass Cup 300ml", stored.Name)
            Assert.Equal("Cup Store", stored.Shopname)
            ' The activity price wins over the regular one.
            Assert.Equal("7.6", stored.PriceValue)
            ' The currency is stored as a UnitEnum member, not as the price text.
            Assert.Equal(UnitEnum.USD, stored.Unit)
            Assert.Equal({"https://ae01.alicdn.com/a.jpg", "https://ae01.alicdn.com/b.jpg"}, stored.PageImages)
            Assert.Equal("Color", stored.Attributes.Single.Name)
            Assert.Equal({"Red", "Blue"}, stored.Attributes.Single.Values)
            Assert.Equal({"Red"}, stored.Products(0).Value)
            Assert.Equal({"https://ae01.alicdn.com/r.jpg"}, stored.Products(0).Images)
            Assert.Equal("7.6", stored.Products(0).Price)
            ' A value without an image of its own shows the first page image.
            Assert.Equal({"https://ae01.alicdn.com/a.jpg"}, stored.Products(1).Images)
            ' The second variant keeps 9 while the product's PriceValue is 7.6.
            Assert.Equal("9", stored.Products(1).Price)
            Assert.Equal("Glass", stored.Description_Kv("Material"))
            Assert.Equal("300ml", stored.Description_Kv("Capacity"))
            Assert.Equal("Clear glass", stored.Description_Text)
            Assert.Equal({"Glass Cup", "Drinkware"}, stored.Keyword)
            ' In this page CategoryDetail equals the Material value.
            Assert.Equal("Glass", stored.CategoryDetail)
            Assert.NotNull(stored.CollectTime)
            ' The other product is still to be collected.
            Assert.Equal(tea.ObjectDBID, DirectCast(adapter.GetProductsByCondition(open).Single, Detail).ObjectDBID)
        End Using
    End Sub

    <Fact>
    Public Sub ListPageWithoutPageDataFailsTheTask()
        Using db As New TestDatabase, site As New ShopSite(Host, Page("/wholesale", "verify.html"))
            Dim task As New Model_Task("Cups", TaskState.NoStart, "https://www.aliexpress.com/wholesale?SearchText=cup", 1, 3, True, 0, False, False)
            task.Add()
            Dim adapter = task.Adapter
            ' A verification page instead of results: the run stops there, nothing is stored.
            Assert.False(adapter.DealListPage(Nothing, Sub(m) Return, Nothing))
            Assert.Equal({"/wholesale?SearchText=cup&page=1"}, site.Requests)
            Assert.Equal(0, adapter.GetProductsCount())
        End Using
    End Sub

    <Fact>
    Public Sub OldLayoutPageFillsDetailThroughDetailSlover()
        ' No ShopSite is opened here: the page is read from the Pages folder beside the test
        ' binaries and passed in as HTML, so nothing is requested.
        Using db As New TestDatabase
            Dim task As New Model_Task("Lamps", TaskState.NoStart, "https://www.aliexpress.com/", 0, 0, True, 0, False, False)
            task.Add()
            Dim page = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pages", "detail_old.html"))
            ' The browser's page: Deal reads the rendered page (DomHtml).
            Dim model = Collecte.Instance.DetailSlover.GetDetailFromHtml(task, "https://www.aliexpress.com/item/32811223344.html", "", page)

            ' GetDetailFromHtml returns the model through its interface; the cast to Detail gives
            ' its ObjectDBID, and Find shows the call already stored the row.
            Dim stored = Detail.Find(DirectCast(model, Detail).ObjectDBID)
            Assert.Equal("32811223344", stored.PID)
            Assert.Equal("Desk Lamp", stored.Name)
            Assert.Equal("Bright lamp", stored.Sketch)
            Assert.Equal(1234, stored.CurrentSaleValue)
            Assert.Equal({"https://ae01.alicdn.com/a.jpg", "https://ae01.alicdn.com/b.jpg"}, stored.PageImages)
            Assert.Equal("Foo", stored.Description_Kv("Brand Name"))
            Assert.Equal("Modern", stored.Description_Kv("Style"))
            Assert.Equal({"Color", "Plug"}, stored.Attributes.Select(Function(a) a.Name))
            ' Attribute IDs are kept as strings in page order, alongside the names.
            Assert.Equal({"14", "5"}, stored.Attributes.Select(Function(a) a.ID))
            Assert.Equal({"White", "Black"}, stored.Attributes(0).Values)
            Assert.Equal({"EU"}, stored.Attributes(1).Values)
            ' One variant per sku: the colour value's big picture (else its picture) and the
            ' activity price when the sku is in an activity.
            Assert.Equal({"White", "EU"}, stored.Products(0).Value)
            Assert.Equal({"https://ae01.alicdn.com/w.jpg"}, stored.Products(0).Images)
            Assert.Equal("4.67", stored.Products(0).Price)
            Assert.Equal({"Black", "EU"}, stored.Products(1).Value)
            Assert.Equal({"https://ae01.alicdn.com/k_50.jpg"}, stored.Products(1).Images)
            ' The product's PriceValue, 6.10, is not the first variant's activity price of 4.67.
            Assert.Equal("6.10", stored.PriceValue)
            Assert.Equal(UnitEnum.USD, stored.Unit)
            ' Here CategoryDetail comes out equal to the Brand Name value.
            Assert.Equal("Foo", stored.CategoryDetail)
            Assert.NotNull(stored.CollectTime)
        End Using
    End Sub

    <Fact>
    Public Sub CollecteRoutesUrlsAndImportsIdLines()
        ' This is the same shared instance the constructor registered; Assert.Same below checks
        ' that the task resolves to it.
        Dim c = Collecte.Instance
        ' A country subdomain is accepted, while a 1688 detail URL is not.
        Assert.True(c.CheckFormURL("https://es.aliexpress.com/item/1.html"))
        Assert.False(c.CheckFormURL("https://detail.1688.com/offer/1.html"))
        Assert.Equal(PageType.Detail, c.GetPageTypeFormUrl("https://www.aliexpress.com/item/1.html"))
        ' The lower-case searchtext query still routes to the list page type.
        Assert.Equal(PageType.List, c.GetPageTypeFormUrl("https://www.aliexpress.com/wholesale?searchtext=cup"))
        Dim modes = c.GetSupportedTaskMode
        ' There are exactly two task modes, in this order: list first, then detail.
        Assert.Equal(2, modes.Length)
        Assert.Equal(PageType.List, c.GetPageTypeTaskMode(modes(0)))
        Assert.Equal(PageType.Detail, c.GetPageTypeTaskMode(modes(1)))
        ' Single would throw unless GetAllCountry holds exactly one entry.
        Assert.Equal("https://www.aliexpress.com/", c.GetDomainFromCountry(c.GetAllCountry.Single))

        Using db As New TestDatabase
            ' A task of imported IDs: its URL is the site, no list pages, no detail pages fetched.
            Dim task As New Model_Task("Ids", TaskState.NoStart, "https://www.aliexpress.com/", 0, 0, False, 0, False, False)
            task.Add()
            Dim log As New List(Of String)
            Assert.Same(c, task.GetCollecte)
            Assert.True(c.ImportDetail(task, "4000555", AddressOf log.Add))
            Assert.True(c.ImportDetail(task, "https://www.aliexpress.com/item/4000666.html", AddressOf log.Add))
            ' A store link on the site and a link to another site are both refused. Across the
            ' four calls, the log receives two entries.
            Assert.False(c.ImportDetail(task, "https://www.aliexpress.com/store/77", AddressOf log.Add))
            Assert.False(c.ImportDetail(task, "https://www.ebay.com/itm/123456789012", AddressOf log.Add))
            Assert.Equal(2, log.Count)

            Dim imported = task.Adapter.GetProducts.Cast(Of Detail).ToList
            ' The products come back in import order, and each PID is taken from its URL.
            Assert.Equal({"https://www.aliexpress.com/item/4000555.html", "https://www.aliexpress.com/item/4000666.html"}, imported.Select(Function(d) d.Url))
            Assert.Equal({"4000555", "4000666"}, imported.Select(Function(d) d.PID))
            ' Without detail pages, Deal only stamps the collect time.
            task.Adapter.Deal(imported(0))
            ' The collect time is checked on the row read back from the database, not on the
            ' imported object.
            Assert.NotNull(Detail.Find(imported(0).ObjectDBID).CollectTime)
        End Using
    End Sub
End Class
