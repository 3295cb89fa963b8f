Imports System.Windows.Forms
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' 监控设置 (tab 4): its header lists the tasks; 开始 collects the checked tasks' products again
''' and reports those whose sales rose by the threshold or more; 暂停 ends the run.
''' </summary>
Public Class SalesMonitorTests
    <Fact>
    Public Sub Monitor_UpdatesTheSalesOfAnEbayAndAnAliExpressProduct()
        Dim main = MainWindow.Start()
        Try
            ' There are three sites: the eBay item page, the host its description is read from,
            ' and the AliExpress item page. Each one serves a saved page file.
            Using ebay As New ShopSite("www.ebay.com", Tuple.Create("/itm/123456789012", "ebay_detail.html")),
                  desc As New ShopSite("vi.vipr.ebaydesc.com", Tuple.Create("/d.html", "ebay_desc.html")),
                  ali As New ShopSite("www.aliexpress.com", Tuple.Create("/item/4000123456789.html", "detail_old.html"))
                ' Products as their list pages stored them, with the sales seen there.
                Dim widgets As New Model_Task("widgets", TaskState.Complete, "https://www.ebay.com/sch/i.html?_nkw=widget", 1, 1, True, 0, False, False)
                ' Each task is stored before its product, because the product refers to the task.
                widgets.Add()
                ' The stored sales figure is 12. The eBay page gives 25, which is a rise of 13.
                Dim widget As New Imp_Ebay.Detail With {.Task = widgets, .Url = "https://www.ebay.com/itm/123456789012", .Name = "Widget", .CurrentSaleValue = 12}
                widget.Add()
                Dim lamps As New Model_Task("lamps", TaskState.Complete, "https://www.aliexpress.com/wholesale?SearchText=lamp", 1, 1, True, 0, False, False)
                lamps.Add()
                ' The stored sales figure is 1000. The AliExpress page gives 1234, which is a rise
                ' of 234.
                Dim lamp As New Imp_AliExpress.Detail With {.Task = lamps, .DetailUrl = "https://www.aliexpress.com/item/4000123456789.html", .Name = "Lamp", .CurrentSaleValue = 1000}
                lamp.Add()

                MainWindow.Click(main.Head_4_Sort)
                ' Only these two tasks are checked. Every other task row in the list is unchecked.
                For Each row As ListViewItem In main.Lst_Task_listen.Items
                    row.Checked = {widgets.ObjectDBID, lamps.ObjectDBID}.Contains(DirectCast(row.Tag, Model_Task).ObjectDBID)
                Next
                ' The first click starts a round. After its completion line reaches the log, the
                ' second click ends the run.
                main.BtnListenerStart.PerformClick()
                MainWindow.WaitFor(Function() main.TxtLog2.Text.Contains("本轮监控完成"))
                main.BtnListenerStart.PerformClick()

                ' The threshold is 10: both rises are reported.
                Assert.Contains("[Widget X & Co] 销量变化:13 当前销量:25 https://www.ebay.com/itm/123456789012", main.TxtLog2.Text)
                Assert.Contains("[Desk Lamp] 销量变化:234 当前销量:1234 https://www.aliexpress.com/item/4000123456789.html", main.TxtLog2.Text)
                ' Each product's stored sales figure is replaced by the one read from its page.
                Assert.Equal(25, Imp_Ebay.Detail.Find(widget.ObjectDBID).CurrentSaleValue)
                Assert.Equal(1234, Imp_AliExpress.Detail.Find(lamp.ObjectDBID).CurrentSaleValue)
                ' After the run ends, the button shows its start text again and the task list is
                ' unlocked.
                Assert.Equal("开   始", main.BtnListenerStart.Text)
                Assert.True(main.Lst_Task_listen.Enabled)
            End Using
        Finally
            main.Close()
        End Try
    End Sub
End Class
