Imports System.Net
Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports TestSupport

''' <summary>
''' 物流下单 behind the sign-in: the back-office page's JsObject.ShowLogistics opens Frm_Logistics
''' for an order of the back-office stand-in (stubs/ErpServer); the carriers are the carrier
''' stand-in (stubs/CarrierServer) at the endpoints of the program's config.
''' </summary>
Public Class LogisticsTests
    Private Const Orders = "[{'id':7,'order_no':'111-222','shipping_type':1,'receiver_name':'Ann Lee','receiver_phone':'555-0100'," &
        "'receive_nation':'US','receiver_province':'CA','receiver_city':'San Jose','receiver_address':'1 Main St','receiver_zip':'95110'," &
        "'order_total':25.5,'coin':'USD','Products':[{'id':1,'order_id':7,'proname':'Lamp','num':2,'price':12.75}]}," &
        "{'id':8,'order_no':'333-444','receiver_name':'Bo Chen','receiver_city':'Austin','receiver_address':'2 Elm St','receiver_zip':''," &
        "'order_total':9,'coin':'USD','Products':[{'id':2,'order_id':8,'proname':'Cable','num':1,'price':9}]}]"
    Private Const Senders = "[{'Name':'Shenzhen Depot','Mail':'depot@example.com','PostalCode':'518000','PhoneNumber':'0755-1','Address':'1 Keji Rd'}]"
    Private Const Accounts = "[{'ID':1,'CustomizeName':'SELRINIA 账户','Sign':'SELRINIA','Data':''},{'ID':2,'CustomizeName':'FENNEVEX 账户','Sign':'Y7F','Data':''}," &
        "{'ID':3,'CustomizeName':'DHL 账户','Sign':'DHL','Data':''}]"

    ''' <summary>
    ''' Opens order tid through JsObject.ShowLogistics with the stand-ins running and signed in, runs
    ''' act on the shown window, then closes it; folder is the back office's data.
    ''' </summary>
    Private Shared Sub Open(tid As Integer, oid As String, act As Action(Of Frm_Logistics, String))
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath, $"Logistics_{Guid.NewGuid:N}")
        IO.Directory.CreateDirectory(folder)
        For Each f In {("orders", Orders), ("senders", Senders), ("logistics", Accounts)}
            IO.File.WriteAllText(IO.Path.Combine(folder, f.Item1 & ".json"), f.Item2.Replace("'", """"))
        Next
        Dim port = ShopSite.FreePort()
        Dim office = ErpServer.Program.Start(folder, port)
        Dim carriers = CarrierServer.Program.Start(New Logistics.SELRINIALogisticsReference.ShipRateClient("SELRINIA").Endpoint.Address.Uri.Port)
        Dim before = Global_Frm_Main, main As New Frm_Main, form As New Frm_Logistics, failure As ExceptionDispatchInfo = Nothing
        Try
            ' JsObject opens its windows through the main window's Invoke, which needs its handle; the
            ' window is not started, so its proxy line (from the start-up's proxy) stays still.
            main.Tmr_Proxy.Enabled = False
            Assert.NotEqual(IntPtr.Zero, main.Handle)
            Global_Frm_Main = main
            Global_Frm_Logistics = form
            Logistics.Mod_Logistics.Init()
            BackOfficeTests.SignIn($"http://127.0.0.1:{port}/", "s1")
            AddHandler form.Shown, Sub()
                                       Try
                                           act(form, folder)
                                       Catch ex As Exception
                                           failure = ExceptionDispatchInfo.Capture(ex)
                                       Finally
                                           form.Close()
                                       End Try
                                   End Sub
            JsObject.instance.ShowLogistics(tid, oid)
            failure?.Throw()
        Finally
            BackOfficeTests.SignIn("", "")
            Global_Frm_Logistics = Nothing
            Global_Frm_Main = before
            form.Dispose()
            main.Dispose()
            carriers.Close()
            office.Close()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary> Types texts into the carrier's parameter boxes, top to bottom. </summary>
    Private Shared Sub Fill(form As Frm_Logistics, texts As String())
        Dim boxes = form.Pnl_Parameter.Controls(0).Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).ToList
        Assert.Equal(texts.Length, boxes.Count)
        For i = 0 To texts.Length - 1
            boxes(i).Text = texts(i)
        Next
    End Sub

    ''' <summary> The order's stored logistics reports: their data and status. </summary>
    Private Shared Function Stored(folder As String) As List(Of (guid As String, data As String, status As Integer))
        Dim file = IO.Path.Combine(folder, "logisticsreports.json")
        If Not IO.File.Exists(file) Then Return New List(Of (String, String, Integer))
        Dim items = New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of List(Of Dictionary(Of String, Object)))(IO.File.ReadAllText(file))
        Return items.Select(Function(i) (CStr(i("guid")), CStr(i("data")), CInt(i("status")))).ToList
    End Function

    ''' <summary>
    ''' The order, the senders and the carrier accounts come from the back office; with a sender and
    ''' a carrier account picked and the carrier's boxes filled, 下单 shows the carrier's order code
    ''' and records it as the order's report; 查询物流 brings the carrier's tracking into the report.
    ''' </summary>
    <Theory>
    <InlineData(0, "SELRINIA-1", "SE000000001CN", New String() {"Desk lamp", "Lamp", "2", "12.75", "9405", "台灯"})>
    <InlineData(1, "FENNEVEX-1", "FE000000001CN", New String() {"Desk lamp", "0.8", "30", "20", "15", "1"})>
    Public Sub ShowLogistics_BooksTheOrderWithTheCarrierAndTracksIt(account As Integer, code As String, tracking As String, boxes As String())
        Open(7, "111-222", Sub(form, folder)
                               Assert.Contains("1 Main St, San Jose, CA 95110, US", form.Txt_Order.Text)
                               Assert.Contains("[2]Lamp  25.5 USD", form.Txt_Order.Text)
                               Assert.Equal({"Shenzhen Depot[0755-1]"}, form.Cmb_Sender.Items.Cast(Of Object).Select(Function(s) s.ToString))
                               Assert.Equal({"SELRINIA 账户", "FENNEVEX 账户", "DHL 账户"}, form.Cmb_Logistics.Items.Cast(Of Object).Select(Function(a) a.ToString))
                               form.Cmb_Sender.SelectedIndex = 0
                               form.Cmb_Logistics.SelectedIndex = account
                               ' The carrier's control is shown whole: its last box lies inside the panel's visible area.
                               Dim last = form.Pnl_Parameter.Controls(0).Controls.OfType(Of TextBox).OrderBy(Function(t) t.Top).Last
                               Assert.True(form.Pnl_Parameter.RectangleToScreen(form.Pnl_Parameter.ClientRectangle).Contains(last.RectangleToScreen(last.ClientRectangle)))
                               Fill(form, boxes)

                               form.Btn_Send.PerformClick()

                               Assert.Equal($"下单成功,物流单号 {code}", form.Lbl_Message.Text)
                               ' The carrier got the recipient's province as the state.
                               Assert.Equal("CA", CStr(CarrierServer.Program.Booked.Last.Element("recipientState")))
                               Dim report = Stored(folder).Single
                               Assert.Equal(("7", 0), (report.guid, report.status))
                               Assert.Contains($"""OrderCode"":""{code}""", report.data)
                               Dim row = form.Lst_Report.Items.Cast(Of ListViewItem).Single
                               Assert.Equal({$"111-222 {form.Cmb_Logistics.SelectedItem} {code}", "25.5 USD", "已下单"}, {row.Text, row.SubItems(1).Text, row.SubItems(3).Text})

                               row.Selected = True
                               form.Btn_Track.PerformClick()

                               Assert.StartsWith($"物流轨迹:{tracking} 已下单", form.Lbl_Message.Text)
                               report = Stored(folder).Single
                               Assert.Equal(1, report.status)
                               Assert.Contains($"""Track"":""{tracking} 已下单", report.data)
                               Assert.StartsWith($"{tracking} 已下单", form.Lst_Report.Items(0).SubItems(3).Text)
                           End Sub)
    End Sub

    ''' <summary>
    ''' What is not booked says why and records nothing: an order the carrier refuses (N, its reason),
    ''' a box its control cannot read, an account whose Sign names no registered carrier.
    ''' </summary>
    <Fact>
    Public Sub ShowLogistics_TellsWhyAnOrderIsNotBooked()
        Open(8, "333-444", Sub(form, folder)
                               form.Cmb_Sender.SelectedIndex = 0
                               form.Cmb_Logistics.SelectedIndex = 0
                               Fill(form, {"Cable", "Cable", "1", "9", "8544", "数据线"})
                               form.Btn_Send.PerformClick()
                               Assert.Equal("下单失败:缺少必填字段 recipientZipCode", form.Lbl_Message.Text)

                               form.Cmb_Logistics.SelectedIndex = 1
                               Fill(form, {"Cable", "", "10", "10", "10", "1"})
                               form.Btn_Send.PerformClick()
                               Assert.StartsWith("下单失败:", form.Lbl_Message.Text)
                               Assert.NotEqual("下单失败:", form.Lbl_Message.Text)

                               ' The account's Sign cannot be read: the program's box says so, and no carrier is chosen.
                               Dim box As New Timer With {.Interval = 200, .Enabled = True}
                               AddHandler box.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "致命错误").ToList.ForEach(Sub(f) f.Close())
                               form.Cmb_Logistics.SelectedIndex = 2
                               box.Dispose()
                               Assert.Equal("物流 DHL 未注册", form.Lbl_Message.Text)
                               Assert.Empty(form.Pnl_Parameter.Controls)
                               form.Btn_Send.PerformClick()
                               Assert.Equal("请选择发件人和物流", form.Lbl_Message.Text)

                               Assert.Empty(Stored(folder))
                               Assert.Empty(form.Lst_Report.Items)
                           End Sub)
    End Sub
End Class
