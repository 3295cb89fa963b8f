Imports Imp_Collecting
Imports Sy.Data

Public Class AlibabaJobTests
    ''' <summary>As the program's collect routine: the list pages, then each product without a collect time.</summary>
    <Fact>
    Public Sub ListTaskStoresProductsAndDealFillsOne()
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase,
              site As New ShopSite("www.alibaba.com", Tuple.Create("/trade/search", "alibaba_list.html"), Tuple.Create("/product-detail/1600123456789.html", "alibaba_detail.html"))
            ' The fourth and fifth arguments are both 1, so only one list page is asked for.
            Dim task As New Model_Task("Widgets", TaskState.NoStart, "https://www.alibaba.com/trade/search?SearchText=widget", 1, 1, True, 0, False, False)
            task.Add()
            Dim log As New List(Of String), progress As New List(Of String)

            Dim adapter = task.Adapter
            adapter.Clear()
            ' DealListPage reports progress through the first delegate, here "0" then "100" for a
            ' single page. It returns True when the run is not stopped, as it is by the login
            ' prompt in the Hebrew test.
            Assert.True(adapter.DealListPage(Sub(p, isState) progress.Add(p), AddressOf log.Add, Nothing))
            ' The page number is added to the task's query as &page=1.
            Assert.Equal({"/trade/search?SearchText=widget&page=1"}, site.Requests)
            Assert.Equal({"0", "100"}, progress)

            Assert.Equal(2, adapter.GetProductsCount())
            adapter.EdtCollectTime()
            ' The condition selects this task's products whose CollectTime is null, which are
            ' those Deal has not yet filled.
            Dim open As New SqlCondition With {.Where = New WhereCondition("Task", task).Add("CollectTime", Nothing)}
            Dim products = adapter.GetProductsByCondition(open).Cast(Of Detail).ToList
            Dim cup = products.Single(Function(p) p.Name = "Cup")
            Assert.Equal({"US $2.50"}, cup.Price)
            Dim widget = products.Single(Function(p) p.PID = "1600123456789")
            Assert.Equal("Steel & Widget", widget.Name)
            ' At list stage, Price holds the shown price and the minimum order as separate
            ' strings, and the name keeps the decoded "&".
            Assert.Equal({"US $1.00", "100 Pieces"}, widget.Price)
            Assert.Equal("https://www.alibaba.com/product-detail/1600123456789.html", widget.Url)

            ' Deal asks for the product's own URL, as the last request shows, and stores the
            ' detail page's values over the list entry.
            adapter.Deal(widget)
            Assert.Equal("/product-detail/1600123456789.html", site.Requests.Last)

            Dim stored = Detail.Find(widget.ObjectDBID)
            Assert.Equal("Steel Widget", stored.Name)
            ' The list strings are replaced by the detail page's single price. PriceValue and Unit
            ' are derived from that price.
            Assert.Equal({"12.5"}, stored.Price)
            Assert.Equal("12.5", stored.PriceValue)
            Assert.Equal(UnitEnum.US, stored.Unit)
            Assert.Equal({"widget", "steel"}, stored.Keyword)
            Assert.Equal({"https://s.alicdn.com/a.jpg", "https://s.alicdn.com/b.jpg"}, stored.PageImages)
            Assert.Equal({"Color", "Size"}, stored.Attributes.Select(Function(a) a.Name))
            Assert.Equal({"1", "2"}, stored.Attributes.Select(Function(a) a.ID))
            ' Each colour with each size, the colour's picture on each, numbered by CalcID.
            Assert.Equal({"Red S", "Blue S", "Red M", "Blue M"}, stored.Products.Select(Function(v) String.Join(" ", v.Value)))
            ' With Color {Red, Blue} and Size {S, M}, ID = colour index × 2 + size index. So Red S
            ' = 0, Blue S = 2, Red M = 1 and Blue M = 3. The stored order cycles colour first, so
            ' it is not ID order.
            Assert.Equal({0, 2, 1, 3}, stored.Products.Select(Function(v) v.ID))
            ' Products(1) is Blue S, which carries Blue's picture.
            Assert.Equal({"https://s.alicdn.com/u.jpg"}, stored.Products(1).Images)
            Assert.Equal("12.5", stored.Products(3).Price)
            Assert.Equal("Steel", stored.Description_Kv("Material"))
            Assert.Equal("Rust free.", stored.Description_Text)
            Assert.Equal("Tools>Widgets", stored.CategoryDetail)
            Assert.Equal("Widgets", stored.Category)
            Assert.NotNull(stored.CollectTime)
            ' After Deal, only the cup still lacks a collect time.
            Assert.Single(adapter.GetProductsByCondition(open))
        End Using
    End Sub
End Class
