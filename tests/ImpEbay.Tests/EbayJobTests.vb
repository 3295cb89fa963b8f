Imports Imp_Collecting
Imports Sy.Data

Public Class EbayJobTests
    ''' <summary>As the program's collect routine: the list pages, then each product without a collect time.</summary>
    <Fact>
    Public Sub ListTaskStoresProductsAndDealFillsOneWithItsFitment()
        ' Registration comes before the TestDatabase, so the database made next has eBay's tables.
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        ' Three fixture hosts are used: the listing and item site, the description frame host and
        ' the fitment lookup host. Each records the requests it gets.
        Using db As New TestDatabase,
              site As New ShopSite("www.ebay.com", Tuple.Create("/sch/i.html", "ebay_list.html"), Tuple.Create("/itm/123456789012", "ebay_detail.html")),
              desc As New ShopSite("vi.vipr.ebaydesc.com", Tuple.Create("/d.html", "ebay_desc.html")),
              frame As New ShopSite("frame.ebay.com", Tuple.Create("/ebaymotors/ws/eBayISAPI.dll", "ebay_fitment.txt"))
            Dim task As New Model_Task("Widgets", TaskState.NoStart, "https://www.ebay.com/sch/i.html?_nkw=widget", 1, 1, True, 3, False, False)
            task.Add()
            Dim log As New List(Of String), progress As New List(Of String)

            Dim adapter = task.Adapter
            adapter.Clear()
            ' Unlike the Alibaba run, this one-page run reports only "100".
            Assert.True(adapter.DealListPage(Sub(p, isState) progress.Add(p), AddressOf log.Add, Nothing))
            ' eBay's page parameter is _pgn, added to the task's query.
            Assert.Equal({"/sch/i.html?_nkw=widget&_pgn=1"}, site.Requests)
            Assert.Equal({"100"}, progress)

            Assert.Equal(2, adapter.GetProductsCount())
            adapter.EdtCollectTime()
            ' This condition matches the task's products that have not been collected yet.
            Dim open As New SqlCondition With {.Where = New WhereCondition("Task", task).Add("CollectTime", Nothing)}
            Dim products = adapter.GetProductsByCondition(open).Cast(Of Detail).ToList
            Dim b = products.Single(Function(p) p.PID = "223456789012")
            Assert.Equal("Widget B", b.Name)
            Assert.Equal({"$7.50"}, b.Price)
            Dim a = products.Single(Function(p) p.PID = "123456789012")
            ' Item A's list entry keeps the price and the sold text as two strings, while B has
            ' only a price.
            Assert.Equal({"$5.00", "12 sold"}, a.Price)

            ' Deal asks for the item page, then the description frame it links to, then the
            ' fitment lookup.
            adapter.Deal(a)
            Assert.Contains("/itm/123456789012", site.Requests)
            Assert.Equal({"/d.html"}, desc.Requests)
            ' One lookup page of 20 rows was asked for; its single row ends the pages.
            Dim fitmentRequest = Assert.Single(frame.Requests)
            ' The lookup names the item number and asks for 20 rows per page.
            Assert.Contains("item=123456789012&ct=20", fitmentRequest)
            ' Lookup pages are counted from 1, and the reply is wrapped in a callback named
            ' CallBack.
            Assert.Contains("&page=1&cb=CallBack&", fitmentRequest)

            Dim stored = Detail.Find(a.ObjectDBID)
            Assert.Equal("Widget X & Co", stored.Name)
            ' The detail price joins the price and the sold text into one string. CurrentSaleValue
            ' takes only the number, 25.
            Assert.Equal({"US $12.99,25 sold"}, stored.Price)
            Assert.Equal("12.99", stored.PriceValue)
            Assert.Equal(UnitEnum.US, stored.Unit)
            Assert.Equal(25, stored.CurrentSaleValue)
            Assert.Equal({"k1", "k2"}, stored.Keyword)
            Assert.Equal({"https://i/a.jpg", "https://i/b.jpg"}, stored.PageImages)
            Assert.Equal("Color", Assert.Single(stored.Attributes).Name)
            Assert.Equal({"Red", "Blue"}, stored.Attributes(0).Values)
            ' Each variation keeps eBay's own variation ID in SID.
            Assert.Equal({"9001", "9002"}, stored.Products.Select(Function(v) v.SID))
            Assert.Equal({"https://i/b.jpg"}, stored.Products(1).Images)
            ' Variation Blue has its own price and picture, which differ from the item's price.
            Assert.Equal("US $13.99", stored.Products(1).Price)
            Assert.Equal("Acme", stored.Description_Kv("Brand:"))
            ' The description text comes from the frame asked at /d.html, not from the item page.
            Assert.Equal("Steel body. Fits 2007", stored.Description_Text)
            ' CategoryDetail joins the breadcrumb with ">", and Category is its last part.
            Assert.Equal("Motors>Parts", stored.CategoryDetail)
            Assert.Equal("Parts", stored.Category)
            Assert.NotNull(stored.CollectTime)
            Assert.Single(adapter.GetProductsByCondition(open))

            Dim fit = Assert.Single(Fitment.Load(New SqlCondition With {.Where = New WhereCondition("Product", stored)}))
            Assert.Equal({"2007", "Honda", "Civic", "X", "1.4L"}, {fit.Year, fit.Make, fit.Model, fit.Trim, fit.Engine})
            ' Csv quotes every field in the order item number, year, make, model, engine, an empty
            ' field, then trim. This is not the property order checked above.
            Assert.Equal("""123456789012"",""2007"",""Honda"",""Civic"",""1.4L"","""",""X""", fit.Csv)
        End Using
    End Sub
End Class
