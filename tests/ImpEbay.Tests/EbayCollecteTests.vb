Imports Imp_Collecting
Imports Sy.Data

Public Class EbayCollecteTests
    ''' <summary>
    ''' A line of an ID file: an item number becomes an item URL on the task's site, an item URL
    ''' is taken as it is, a URL of another shop or without an item number is refused.
    ''' </summary>
    <Fact>
    Public Sub ImportDetailTakesItemNumbersAndItemUrls()
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase
            Dim country = Collecte.Instance.GetAllCountry.Single(Function(c) c.Value.ToString = "www_ebay_co_uk")
            Dim task As New Model_Task("IDs", TaskState.NoStart, Collecte.Instance.GetDomainFromCountry(country), 0, 0, True, 0, False, False)
            task.Add()
            Dim log As New List(Of String)
            Assert.True(Collecte.Instance.ImportDetail(task, "123456789012", AddressOf log.Add))
            Assert.True(Collecte.Instance.ImportDetail(task, "https://www.ebay.com.au/itm/Lamp-/223456789012", AddressOf log.Add))
            Assert.False(Collecte.Instance.ImportDetail(task, "https://www.amazon.com/dp/B000000000", AddressOf log.Add))
            Assert.False(Collecte.Instance.ImportDetail(task, "https://www.ebay.com/sch/i.html?_nkw=lamp", AddressOf log.Add))

            Dim items = task.Adapter.GetProducts.Cast(Of Detail).ToList
            Assert.Equal({"https://www.ebay.co.uk/itm/123456789012", "https://www.ebay.com.au/itm/Lamp-/223456789012"}, items.Select(Function(d) d.Url))
            Assert.Equal({"123456789012", "223456789012"}, items.Select(Function(d) d.PID))
            Assert.Equal(2, log.Count)
            Assert.Equal(PageType.Detail, Collecte.Instance.GetPageTypeFormUrl("https://www.ebay.co.uk/itm/123456789012"))
            Assert.Equal(PageType.List, Collecte.Instance.GetPageTypeFormUrl("https://www.ebay.co.uk/sch/i.html?_nkw=x"))
            Assert.Equal({PageType.List, PageType.Detail}, Collecte.Instance.GetSupportedTaskMode.Select(AddressOf Collecte.Instance.GetPageTypeTaskMode).ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' Fitment without the detail page (DoPage off): a failed lookup page is skipped and the next
    ''' one still asked; the product's earlier fitment rows are removed first.
    ''' </summary>
    <Fact>
    Public Sub FitmentLookupThatFailsLeavesNoRows()
        Shop.Register(New Adapter(Of Detail), Collecte.Instance)
        Using db As New TestDatabase,
              frame As New ShopSite("frame.ebay.com", Tuple.Create("/ebaymotors/ws/eBayISAPI.dll", "ebay_fitment_error.txt"))
            Dim task As New Model_Task("Fit", TaskState.NoStart, "https://www.ebay.com/", 0, 0, False, 2, False, False)
            task.Add()
            Dim item As New Detail(task, "https://www.ebay.com/itm/123456789012")
            Dim old As New Fitment With {.Product = item, .Year = "1999"}
            old.Add()

            task.Adapter.Deal(item)
            Assert.Equal(2, frame.Requests.Count)
            Assert.Empty(Fitment.Load(New SqlCondition With {.Where = New WhereCondition("Product", item)}))
            Assert.NotNull(Detail.Find(item.ObjectDBID).CollectTime)
        End Using
    End Sub
End Class
