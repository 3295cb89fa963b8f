''' <summary>Detail pages of other layouts, as the detail solver reads a page already fetched.</summary>
Public Class EbayDetailTests
    ''' <summary>Registered before any test's database is made, so the database has eBay's tables.</summary>
    Shared Sub New()
        Shop.Register(New Imp_Collecting.Adapter(Of Detail), Collecte.Instance)
    End Sub

    Private Shared Function Read(page As String) As Detail
        Dim task As New Model_Task("Items", TaskState.NoStart, "https://www.ebay.com/", 0, 0, True, 0, False, False)
        task.Add()
        Return DirectCast(DetailSlover.Instance.GetDetailFromHtml(task, "https://www.ebay.com/itm/123456789012", "", page), Detail)
    End Function

    ''' <summary>Each row holds one of the other price layouts and one of the other sold layouts.</summary>
    <Theory>
    <InlineData("<span id=""prcIsum_bidPrice"" class=""notranslate"">US $8.00</span><a id=""vi-VR-bid-lnk""><span>2</span><span> bids</span></a><b class=""vi-bbox-dspn"">",
        "US $8.00,2 bids", 2)>
    <InlineData("<div class=""u-flL w29 vi-price-np""><span id="""" class=""notranslate vi-VR-cvipPrice"">GBP 4.50</span></div><div id=""why2buy""><span class=""w2b-sgl"">1,204 sold</span>",
        "GBP 4.50,1,204 sold", 1204)>
    <InlineData("<label id=""prcIsum-lbl"">Price:</label><span id=""prcIsum"" content=""9"">EUR 9,00</span><a href=""https://offer.ebay.com/x"">Watchers</a><a href=""https://offer.ebay.com/y"">7 sold</a>",
        "EUR 9,00,7 sold", 7)>
    <InlineData("<label id=""prcIsum-lbl"">Price:</label><span id=""prcIsum"" content=""9"">US $9.00</span><span class=""vi-qtyS-hot-red""><a href=""x"">3 sold in last 24 hours</a></span>",
        "US $9.00,3 sold in last 24 hours", 3)>
    Public Sub PriceAndSoldOfEachLayout(page As String, price As String, sold As Integer)
        Using db As New TestDatabase
            Dim item = Read(page)
            Assert.Equal({price}, item.Price)
            Assert.Equal(sold, item.CurrentSaleValue)
        End Using
    End Sub

    ''' <summary>
    ''' A page without the picture panel still gives the variations of a menu with pictures (no
    ''' images); repeated labels of the item specifics are merged, a value shown by an icon is
    ''' read from its spans.
    ''' </summary>
    <Fact>
    Public Sub VariationsWithoutPicturePanelAndMergedSpecifics()
        Using db As New TestDatabase
            Dim item = Read("{""selectedVarDomId"":""v"",""itmVarModel"":{""menuModels"":[{""menuItemValueIds"":[1],""hasPictures"":true,""name"":""Size""}]," &
                            """menuItemMap"":{""1"":{""displayName"":""L""}},""menuItemPictureIndexMap"":{""1"":[0]},""itemVariationsMap"":{""7"":{""price"":""$1"",""traitValuesMap"":{""Size"":1}}}},""isSellerView"":false}" &
                            "<div id=""viTabs_0_is""><table><tr><td>Color:</td><td>Red</td><td>Color:</td><td>Blue</td></tr>" &
                            "<tr><td>Fit:</td><td><span>Slim</span><span>Tall</span></td></tr></table></div>")
            Assert.Null(item.PageImages)
            Assert.Equal({"L"}, Assert.Single(item.Attributes).Values)
            Assert.Empty(Assert.Single(item.Products).Images)
            Assert.Equal("Red,Blue", item.Description_Kv("Color:"))
            Assert.Equal(" Slim Tall", item.Description_Kv("Fit:"))
            Assert.Equal(Detail.Find(item.ObjectDBID).Description_Kv, item.Description_Kv)
        End Using
    End Sub

    ''' <summary>The description frame in its summary layout: the text of each specification block.</summary>
    <Fact>
    Public Sub DescriptionOfTheSummaryLayout()
        Using db As New TestDatabase,
              desc As New ShopSite("vi.vipr.ebaydesc.com", Tuple.Create("/d.html", "ebay_desc_summary.html"))
            Dim item = Read("<div id=""desc_div"" class=""""><iframe src=""https://vi.vipr.ebaydesc.com/d.html""></iframe></div>")
            Assert.Equal("Size: <L>" & vbCrLf & "Steel", item.Description_Text)
        End Using
    End Sub
End Class
