Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Inf_Amazon
Imports Newtonsoft.Json.Linq
Imports TestSupport

''' <summary>
''' The Amazon jobs of the back-office page, behind the sign-in, opened through JsObject as the page's
''' script opens them: the back office is its stand-in (stubs/ErpServer) and MWS its stand-in
''' (stubs/MwsServer) on 127.0.0.1, the US marketplace pointed at it in the marketplace table and its
''' own certificate the only one trusted. Shops: 1 and 3 of seller S1 (3 with a wrong secret), 2 of
''' seller S2; product 1 has a right UPC, product 2 a wrong one, product 3 two colours as children,
''' product 4 no image.
''' </summary>
Public Class MwsTests
    Implements IDisposable

    ''' <summary>
    ''' Sets up, for each test, a back office and an MWS server on free loopback ports, each reading
    ''' and writing its own temp folder of seeded JSON and XML. It also points the US marketplace
    ''' host at the MWS server and accepts only that server's certificate, and Dispose puts each
    ''' changed global back. Tests call JsObject methods that show modal windows: Opened waits for
    ''' the window and hands it over, Submit fills Frm_Submit, and Run clicks a button and pumps
    ''' messages until its background job re-enables it. Outcomes are then read back from what the
    ''' servers stored: reports and orders JSON in ErpData, and feeds.xml and per-feed files in
    ''' MwsData.
    ''' </summary>
    Private Const US As String = "ATVPDKIKX0DER"
    ''' <summary>
    ''' UsHost keeps the marketplace table's own US host so Dispose can restore it.
    ''' </summary>
    Private ReadOnly ErpData, MwsData, UsHost As String
    Private ReadOnly ErpListener As HttpListener
    Private ReadOnly MwsListener As Sockets.TcpListener
    ''' <summary>
    ''' ServicePointManager's callback is process-wide, so the one in force before the test is kept
    ''' here and reinstated in Dispose.
    ''' </summary>
    Private ReadOnly Trust As Security.RemoteCertificateValidationCallback
    Private ReadOnly Main As Frm_Main

    Public Sub New()
        TestDatabase.Use()
        ErpData = Folder()
        MwsData = Folder()
        Dim erpPort = ShopSite.FreePort(), mwsPort = ShopSite.FreePort()
        ErpListener = ErpServer.Program.Start(ErpData, erpPort)
        MwsListener = MwsServer.Program.Start(MwsData, mwsPort)
        UsHost = Imp_MarketPlace.Hosts(US)
        ' From here every US-marketplace request the program makes goes to the local MWS server.
        Imp_MarketPlace.Hosts(US) = $"127.0.0.1:{mwsPort}"
        Trust = ServicePointManager.ServerCertificateValidationCallback
        ' A certificate is accepted only when its hash string equals the MWS server certificate's
        ' thumbprint; a missing certificate or any other one fails validation.
        ServicePointManager.ServerCertificateValidationCallback = Function(s, cert, chain, errors) cert IsNot Nothing AndAlso cert.GetCertHashString = MwsServer.Program.Certificate.Thumbprint
        ' Signed in as s1 against the local back office; Dispose signs out with empty values.
        BackOfficeTests.SignIn($"http://127.0.0.1:{erpPort}/", "s1")
        Main = New Frm_Main
        Dim window = Main.Handle ' JsObject's Invoke needs the main window's handle
        Main.Tmr_Proxy.Stop() ' it shows the proxy that the start-up sets
        ' JsObject reaches the main window through this global, which Dispose clears before
        ' disposing Main.
        Global_Frm_Main = Main

        ' Every shop uses access key AK1; keys.txt pairs AK1 with secret-1 only, so shop 3's
        ' "wrong" secret gives signatures the server refuses.
        Dim shop = Function(id As Integer, seller As String, secret As String) New JObject From {
            {"id", id}, {"name", $"US-{id}"}, {"marketplace", US}, {"SellerID", seller}, {"MwsAuthToken", ""}, {"aws_access_key", "AK1"}, {"secret_key", secret}}
        Dim product = Function(id As Integer, code As String) New JObject From {
            {"ID", id}, {"Name", "Desk Lamp"}, {"price", 12}, {"Currency", "USD"}, {"Skucode", $"LAMP-{id}"}, {"Quantity", 5},
            {"ProduceCodeType", CInt(CodeType.UPC)}, {"ProduceCode", code}, {"Description", "A lamp"}, {"Images", New JArray("1")}, {"Products", New JArray}}
        ' The array order fixes the shop box's indexes: 0 is US-1, 1 is US-2 (seller S2), 2 is
        ' US-3 (the wrong secret).
        File.WriteAllText(Path.Combine(ErpData, "shops.json"), New JArray(shop(1, "S1", "secret-1"), shop(2, "S2", "secret-1"), shop(3, "S1", "wrong")).ToString)
        Dim child = Function(sku As String, colour As Integer, code As String) New JObject From {
            {"Values", New JArray(colour)}, {"Price", 12}, {"Quantity", 2}, {"Skucode", sku}, {"ProduceCodeType", CInt(CodeType.UPC)}, {"ProduceCode", code}, {"Images", New JArray("1")}}
        ' Product 3 gets an empty top-level code; its codes live on the two children, whose Values
        ' entry indexes the Color array, so 0 is White and 1 is Black.
        Dim colours = product(3, "")
        colours("Attribute") = New JObject From {{"Color", New JArray("White", "Black")}}
        colours("Products") = New JArray(child("LAMP-3-W", 0, "036000291469"), child("LAMP-3-B", 1, "036000291476"))
        ' Product 4 has a code but its Images array is emptied, so it has no image to send.
        Dim imageless = product(4, "036000291469")
        imageless("Images") = New JArray
        File.WriteAllText(Path.Combine(ErpData, "products.json"), New JArray(product(1, "036000291452"), product(2, "036000291453"), colours, imageless).ToString)
        ' Image 1 is the one every product's Images entry refers to.
        File.WriteAllText(Path.Combine(ErpData, "images.json"), "[{""ID"":1,""Path"":""/upload/images/1.jpg""}]")
        File.WriteAllText(Path.Combine(MwsData, "keys.txt"), "AK1=secret-1")
        ' day(d) is UTC now shifted by d days, e.g. day(-2) is two days ago, in the form the
        ' orders use.
        Dim day = Function(d As Integer) Date.UtcNow.AddDays(d).ToString("yyyy-MM-ddTHH:mm:ssZ")
        ' OrderItemId is "9" followed by the ASIN, e.g. "91" for ASIN 1, which the ship test
        ' quotes as AmazonOrderItemCode; a Nothing image adds no ImageURL element.
        Dim item = Function(asin As String, image As String) New XElement("OrderItem", New XElement("ASIN", asin), New XElement("OrderItemId", "9" & asin),
            New XElement("Title", "Desk Lamp"), New XElement("QuantityOrdered", "2"), New XElement("ItemPrice", New XElement("CurrencyCode", "USD"), New XElement("Amount", "24.00")),
            If(image Is Nothing, Nothing, New XElement("ImageURL", image)))
        Dim order = Function(id As String, placed As Integer, items As XElement()) New XElement("Order", New XElement("SellerId", "S1"),
            New XElement("AmazonOrderId", id), New XElement("PurchaseDate", day(placed)), New XElement("LastUpdateDate", day(placed)),
            New XElement("OrderStatus", "Unshipped"), New XElement("MarketplaceId", US), New XElement("BuyerName", "Ann"),
            New XElement("OrderTotal", New XElement("CurrencyCode", "USD"), New XElement("Amount", "24.00")),
            New XElement("ShippingAddress", New XElement("Name", "Ann"), New XElement("AddressLine1", "1 Main St"), New XElement("City", "Springfield"), New XElement("CountryCode", "US")), items)
        ' All three orders belong to seller S1 and were placed 2, 1 and 30 days ago; the GetOrder
        ' test expects only the first two for shop 0 and none for shop 1 (seller S2).
        Call New XElement("Orders", order("111-1", -2, {item("1", "https://img.test/1.jpg"), item("2", Nothing)}), order("111-2", -1, {item("3", "https://img.test/3.jpg")}),
                          order("111-3", -30, {item("4", "https://img.test/4.jpg")})).Save(Path.Combine(MwsData, "orders.xml"))
    End Sub

    ''' <summary>
    ''' Undoes the constructor: the global is cleared before Main goes, then sign-in, certificate
    ''' callback and host are restored, the servers stopped and both folders removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Global_Frm_Main = Nothing
        Main.Dispose()
        BackOfficeTests.SignIn("", "")
        ServicePointManager.ServerCertificateValidationCallback = Trust
        Imp_MarketPlace.Hosts(US) = UsHost
        ErpListener.Close()
        MwsListener.Stop()
        Directory.Delete(ErpData, True)
        Directory.Delete(MwsData, True)
    End Sub

    Private Shared Function Folder() As String
        ' Assigns the function's implicit return variable, so the created path is what Folder
        ' returns.
        Folder = Path.Combine(Path.GetTempPath, $"Mws_{Guid.NewGuid:N}")
        Directory.CreateDirectory(Folder)
    End Function

    ''' <summary>Clicks button and waits until its job (a background thread) has given it back.</summary>
    Private Shared Sub Run(button As Button)
        ' The click is expected to disable the button while its job runs; a button that stays
        ' enabled ends the wait at once.
        button.PerformClick()
        Dim until = Date.Now.AddSeconds(60)
        ' DoEvents lets the UI thread handle the job's calls back into the window, including the
        ' one that re-enables the button; after 60 s a TimeoutException names the button.
        Do Until button.Enabled
            If Date.Now > until Then Throw New TimeoutException(button.Text)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>JsObject.Submit(ids) to shop number shop as category data/type, then check on the window; Submit's result.</summary>
    Private Shared Function Submit(ids As String, shop As Integer, Optional check As Action(Of Frm_Submit) = Nothing, Optional data As String = "Home", Optional type As String = "Home") As Boolean
        ' Set inside open, which returns only after the modal Frm_Submit closes, so it holds
        ' Submit's result when Opened returns.
        Dim submitted As Boolean
        Opened(Of Frm_Submit)(Sub() submitted = JsObject.instance.Submit(ids),
                              Sub(f)
                                  ' Runs once the window is visible; the shop index picks from the
                                  ' order of shops.json, and check sees the window after the
                                  ' upload has finished.
                                  f.Cmb_Shop.SelectedIndex = shop
                                  f.Txt_Brand.Text = "Lumo"
                                  f.Txt_Manufacturer.Text = "Lumo Ltd"
                                  f.Txt_ProductData.Text = data
                                  f.Txt_ProductType.Text = type
                                  Run(f.Btn_Submit)
                                  check?.Invoke(f)
                              End Sub)
        Return submitted
    End Function

    Private Function Stored(name As String) As JArray
        Dim file = Path.Combine(ErpData, name & ".json")
        ' A file the server has not written yet reads as an empty array, so tests can assert
        ' emptiness before any write.
        Return If(IO.File.Exists(file), JArray.Parse(IO.File.ReadAllText(file)), New JArray)
    End Function

    Private Function FeedTypes() As String()
        Dim file = Path.Combine(MwsData, "feeds.xml")
        ' Feed types come back in the order the MWS server recorded the submissions.
        Return If(IO.File.Exists(file), XDocument.Load(file).Root.Elements.Select(Function(f) f.Element("FeedType").Value).ToArray, {})
    End Function

    ''' <summary>The rows of the report window: status column, progress column and colour.</summary>
    Private Shared Function Rows(f As Frm_TrackReport) As (String, String, Color)()
        ' Column 3 is the status text and column 4 the progress percentage; the back colour shows
        ' the state.
        Return f.Lst_Reports.Items.Cast(Of ListViewItem).Select(Function(r) (r.SubItems(3).Text, r.SubItems(4).Text, r.BackColor)).ToArray
    End Function

    <Fact>
    Public Sub Submit_SendsTheProductsFeedsAndAddsItsReport()
        ' Id 9 is in no products.json entry, hence the second row reads 当前产品不存在 with no title.
        Dim submitted = Submit("1,9", 0, Sub(f)
                                             Assert.Equal({"US-1", "US-2", "US-3"}, f.Cmb_Shop.Items.Cast(Of Object).Select(Function(s) s.ToString))
                                             Assert.Equal({"Desk Lamp|上传成功", "|当前产品不存在"}, f.Lst_Products.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text & "|" & r.SubItems(2).Text))
                                             Assert.Contains("上传图片：Successed", f.Txt_Log.Text)
                                         End Sub)

        Assert.True(submitted)
        Assert.Equal({"_POST_PRODUCT_DATA_", "_POST_INVENTORY_AVAILABILITY_DATA_", "_POST_PRODUCT_PRICING_DATA_", "_POST_PRODUCT_IMAGE_DATA_"}, FeedTypes())
        ' The first feed the server accepts is stored as 10001; here that is the product feed,
        ' holding the SKU and UPC.
        Dim feed = File.ReadAllText(Path.Combine(MwsData, "feeds", "10001.xml"))
        Assert.Contains("<SKU>LAMP-1</SKU>", feed)
        Assert.Contains("<Value>036000291452</Value>", feed)
        Dim report = Stored("reports").Single
        Assert.Equal("1", CStr(report("guid")))
        Dim data = JObject.Parse(CStr(report("data")))
        Assert.Equal((CInt(INF_Mws.Result.Amazon正在提交产品文件), "S1", "Desk Lamp"), (CInt(data("result")), CStr(data("shop")("SellerID")), CStr(data("Title"))))
    End Sub

    <Fact>
    Public Sub Submit_LightingFixturesChildrenSendTheirColourWithoutWattage()
        ' Feed 10002 is the second submission, the one carrying the child products for this
        ' category.
        Assert.True(Submit("3", 0, data:="Lighting", type:="LightsAndFixtures"))

        Dim children = File.ReadAllText(Path.Combine(MwsData, "feeds", "10002.xml"))
        Assert.Contains("<Color>White</Color>", children)
        Assert.Contains("<Color>Black</Color>", children)
        Assert.DoesNotContain("<Wattage>", children)
    End Sub

    <Fact>
    Public Sub Submit_AProductWithoutImagesSendsNoImageFeed()
        Dim submitted = Submit("4", 0, Sub(f) Assert.Equal("上传图片失败", f.Lst_Products.Items(0).SubItems(2).Text))

        Assert.False(submitted)
        Assert.Equal({"_POST_PRODUCT_DATA_", "_POST_INVENTORY_AVAILABILITY_DATA_", "_POST_PRODUCT_PRICING_DATA_"}, FeedTypes())
        Assert.Equal(CInt(INF_Mws.Result.OtherInfoPicFaile), CInt(JObject.Parse(CStr(Stored("reports").Single()("data")))("result")))
    End Sub

    <Fact>
    Public Sub ShowReport_BringsThePendingReportsToDoneAndDeletesThem()
        ' Submitting product 1 twice gives two reports, ids 1 and 2.
        Assert.True(Submit("1,1", 0))
        Opened(Of Frm_TrackReport)(Sub() JsObject.instance.ShowReport(),
                                   Sub(f)
                                       Assert.Equal({"标题", "价格", "上传时间", "状态", "进度"}, f.Lst_Reports.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
                                       Assert.Equal("Desk Lamp", f.Lst_Reports.Items(0).Text)
                                       Assert.Equal(("Amazon正在提交产品文件", "0", Color.Yellow), Rows(f)(0))

                                       Run(f.Btn_Update)

                                       Assert.Equal({("同步完成", "100", Color.LimeGreen), ("同步完成", "100", Color.LimeGreen)}, Rows(f))
                                       ' Both stored reports move to status 19 once every feed is
                                       ' done.
                                       Assert.Equal({19, 19}, Stored("reports").Select(Function(r) CInt(r("status"))))
                                       f.Lst_Reports.Items(0).Selected = True
                                       f.Btn_Delete.PerformClick()
                                       ' Deleting the selected first row removes report 1 from the
                                       ' back office too, leaving only id 2.
                                       Assert.Equal({"2"}, Stored("reports").Select(Function(r) CStr(r("id"))))
                                       Assert.Single(f.Lst_Reports.Items)
                                       f.Btn_DeleteAll.PerformClick()
                                       Assert.Empty(Stored("reports"))
                                       Assert.Empty(f.Lst_Reports.Items)
                                   End Sub)
    End Sub

    <Fact>
    Public Sub ShowReport_AFeedStillPendingEndsTheUpdateAtItsStage()
        Assert.True(Submit("1", 0))
        Dim feeds = Path.Combine(MwsData, "feeds.xml")
        Dim inventory = Sub(status As String)
                            Dim list = XDocument.Load(feeds)
                            list.Root.Elements.Single(Function(e) e.Element("FeedType").Value = "_POST_INVENTORY_AVAILABILITY_DATA_").Element("FeedProcessingStatus").Value = status
                            list.Save(feeds)
                        End Sub
        ' The inventory feed is held at _IN_PROGRESS_ before the update, so only the product stage
        ' can finish.
        inventory("_IN_PROGRESS_")
        Opened(Of Frm_TrackReport)(Sub() JsObject.instance.ShowReport(),
                                   Sub(f)
                                       ' The product stage is done, the inventory stage waits for its feed (Run gives up after 60 s).
                                       Run(f.Btn_Update)
                                       Assert.Equal({("Amazon正在提交库存文件", "60", Color.Yellow)}, Rows(f))
                                       ' The stored status stops at 7, shown as progress 60 on the
                                       ' inventory stage.
                                       Assert.Equal(7, CInt(Stored("reports").Single()("status")))
                                       ' Once the feed reads _DONE_, a second update carries the
                                       ' report through to the end.
                                       inventory("_DONE_")
                                       Run(f.Btn_Update)
                                       Assert.Equal({("同步完成", "100", Color.LimeGreen)}, Rows(f))
                                   End Sub)
    End Sub

    ''' <summary>Product 2's UPC is at fault; a product type that is no XML name faults the whole feed, whose result has no SKU.</summary>
    <Theory>
    <InlineData("2", "Home", "The value '036000291453' is not a valid UPC.")>
    <InlineData("1", "Table Lamp", "The feed is not well-formed XML")>
    Public Sub ShowReport_AFeedAtFaultFailsItsStage(ids As String, type As String, fault As String)
        Assert.True(Submit(ids, 0, type:=type))
        Opened(Of Frm_TrackReport)(Sub() JsObject.instance.ShowReport(),
                                   Sub(f)
                                       Run(f.Btn_Update)

                                       ' A failed stage shows its status -2 as the status text,
                                       ' with progress 0 and a light red row.
                                       Assert.Equal({("-2", "0", Color.FromArgb(255, 128, 128))}, Rows(f))
                                       Assert.Equal(-2, CInt(Stored("reports").Single()("status")))
                                   End Sub)
        ' The processing report the server wrote for feed 10001 holds the fault message.
        Dim processing = File.ReadAllText(Path.Combine(MwsData, "feeds", "10001.report.xml"))
        Assert.Contains(fault, processing)
    End Sub

    <Fact>
    Public Sub Submit_AWrongSignatureIsRefused()
        ' Index 2 is US-3, whose secret fails the signature check, so the first upload fails.
        Dim submitted = Submit("1", 2, Sub(f) Assert.Equal("上传主商品失败", f.Lst_Products.Items(0).SubItems(2).Text))

        Assert.False(submitted)
        ' The refused request leaves no feed recorded at all.
        Assert.Empty(FeedTypes())
        Assert.Equal(CInt(INF_Mws.Result.UploadParentFaile), CInt(JObject.Parse(CStr(Stored("reports").Single()("data")))("result")))
    End Sub

    <Theory>
    <InlineData(0, "111-1|1|https://img.test/1.jpg,111-2|1|https://img.test/3.jpg")>
    <InlineData(1, "")>
    Public Sub GetOrder_UploadsTheShopsOrdersOfTheTime(shop As Integer, uploaded As String)
        Opened(Of Frm_GetOrder)(Sub() JsObject.instance.GetOrder(),
                                Sub(f)
                                    ' Index 1 is US-2 (seller S2), which has no orders, so the log
                                    ' reports zero and nothing is uploaded.
                                    f.Cmb_Shop.SelectedIndex = shop
                                    Run(f.Btn_Get)
                                    If uploaded = "" Then Assert.Contains("该时间段内订单数量为0！", f.Txt_Log.Text)
                                End Sub)

        Dim orders = Stored("orders")
        ' Each uploaded order is flattened to order_no|shop_id|product url; the 30-day-old order
        ' is absent for shop 0.
        Assert.Equal(uploaded, String.Join(",", orders.Select(Function(o) $"{o("order_no")}|{o("shop_id")}|{o("Products").Single()("url")}")))
        If uploaded <> "" Then Assert.Equal(("Ann", 24.0, 2), (CStr(orders(0)("receiver_name")), CDbl(orders(0)("order_total")), CInt(orders(0)("Products")(0)("num"))))
    End Sub

    <Fact>
    Public Sub GetOrdeItemAndDeliverGoods_ReadTheStatusAndShipTheOrder()
        ' A page dictionary in the shape the page script passes: the store with its MWS
        ' credentials, and one shipment line for order 111-1.
        Dim page = DirectCast(New Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(
            $"{{""store"":{{""id"":1,""name"":""US-1"",""org"":"""",""nation_short"":""US"",""nation"":""USA"",""marketplace"":""{US}"",""seller_id"":""S1"",""mws_auth_token"":"""",""aws_access_key"":""AK1"",""secret_key"":""secret-1""}}," &
            """xml"":[{""AmazonOrderID"":""111-1"",""FulfillmentDate"":""2024-01-02T10:00:00Z"",""ShippingMethod"":""Standard"",""ShipperTrackingNumber"":""TN1"",""AmazonOrderItemCode"":""91"",""Quantity"":2}]}"),
            Dictionary(Of String, Object))

        ' Before shipping, the MWS server reports 111-1 as Unshipped, as seeded.
        Assert.Equal("Unshipped", JsObject.instance.GetOrdeItem(page, "111-1"))
        ' DeliverGoods returns the id of the feed it submitted, here the first one, 10001; after
        ' it the status reads Shipped for 111-1 only.
        Assert.Equal("10001", JsObject.instance.DeliverGoods(page))
        Assert.Equal("Shipped", JsObject.instance.GetOrdeItem(page, "111-1"))
        Assert.Equal("Unshipped", JsObject.instance.GetOrdeItem(page, "111-2"))
        page("xml") = New Object() {}
        ' With no shipment lines nothing is sent and the returned id is empty.
        Assert.Equal("", JsObject.instance.DeliverGoods(page))
    End Sub
End Class
