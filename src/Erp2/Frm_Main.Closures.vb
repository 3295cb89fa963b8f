Imports System.Threading
Imports Sy.Data
Imports Inf_Collecting

''' <summary>
''' The halves of Frm_Main.SettingsAndWorkers.vb's nested classes that the file uses but does not
''' hold: the sales monitor loop (de), the monitor controls' switch (dg), the proxy dialog's actions
''' (dh, di) and the keyword rank worker (QueryThreadContext.tp).
''' </summary>
Partial Public Class Frm_Main

    ''' <summary>
    ''' 销量监控: the run BtnListenerStart starts for the checked monitor tasks (up). Every
    ''' TimeIntervalMin minutes it collects each product's detail page again; a product whose sales
    ''' rose by MaxValue or more between two collections (IMaxSaleValue.MaxSaleChange) is reported
    ''' once per new rise in TxtLog2. It runs until ThreadExecutor aborts it.
    ''' </summary>
    Friend NotInheritable Class de
        Public us As Frm_Main
        ''' <summary> 每个监控任务与它的商品(以Url为键); 商品对象在各轮之间保留,销量变化记在对象上 </summary>
        Public ur As List(Of KeyValuePair(Of Model_Task, Dictionary(Of String, Object)))
        ''' <summary> 已上报的商品(Url)与上报时的销量变化 </summary>
        Public uq As Dictionary(Of String, Object)
        ''' <summary> 开始时勾选的监控任务行 </summary>
        Public up As List(Of ListViewItem)

        Public Sub New(arg0 As de)
            If arg0 IsNot Nothing Then
                us = arg0.us
                ur = arg0.ur
                uq = arg0.uq
                up = arg0.up
            End If
        End Sub

        Private Sub Log(m As String)
            us.TxtLog2.AppendLogOnThread(m)
        End Sub

        Friend Sub ut()
            For Each row In up
                Dim task = TryCast(row.Tag, Model_Task)
                If task IsNot Nothing Then ur.Add(New KeyValuePair(Of Model_Task, Dictionary(Of String, Object))(task, New Dictionary(Of String, Object)))
            Next
            If ur.Count = 0 Then
                Log("请勾选要监控的任务")
                us.Invoke(New PlainAction(Sub() us.BtnListenerStart.Text = "开   始"))
                us.SetEnable(True)
                Return
            End If
            Do
                For Each kv In ur
                    Watch(kv.Key, kv.Value)
                Next
                Log(String.Format("本轮监控完成,{0}分钟后再次更新", Mod_GlobalVariables.TimeIntervalMin))
                Thread.Sleep(TimeSpan.FromMinutes(Mod_GlobalVariables.TimeIntervalMin))
            Loop
        End Sub

        ''' <summary> 更新一个任务全部商品的销量,并上报变化达到阈值的商品 </summary>
        Private Sub Watch(task As Model_Task, products As Dictionary(Of String, Object))
            Log(String.Format("{0}:开始更新销量...", task.Name))
            For Each stored In task.Adapter.GetProducts
                Dim detail = TryCast(stored, INF_Detail_Property)
                If detail Is Nothing OrElse TypeOf stored IsNot IMaxSaleValue OrElse String.IsNullOrEmpty(detail.Url) Then Continue For
                Dim product As Object = Nothing
                If Not products.TryGetValue(detail.Url, product) Then
                    product = stored
                    products.Add(detail.Url, product)
                End If
                Try
                    task.Adapter.Deal(CType(product, INF_Detail_Function))
                Catch ex As Exception
                    Log(String.Format("[{0}] 更新失败:{1}", detail.Name, ex.Message))
                    Continue For
                End Try
                Dim sale = CType(product, IMaxSaleValue)
                Dim reported As Object = Nothing
                If sale.MaxSaleChange >= Mod_GlobalVariables.MaxValue AndAlso Not (uq.TryGetValue(detail.Url, reported) AndAlso CInt(reported) = sale.MaxSaleChange) Then
                    uq(detail.Url) = sale.MaxSaleChange
                    Log(String.Format("[{0}] 销量变化:{1} 当前销量:{2} {3}", CType(product, INF_Detail_Property).Name, sale.MaxSaleChange, sale.CurrentSaleValue, detail.Url))
                End If
            Next
        End Sub
    End Class

    ''' <summary> 监控运行时锁定监控任务列表和设置,停止后解锁 </summary>
    Friend NotInheritable Class dg
        Public vb As Frm_Main
        Public va As Boolean

        Friend Sub vc()
            vb.Lst_Task_listen.Enabled = va
            vb.NumTimeInterval.Enabled = va
            vb.NumThreshold.Enabled = va
        End Sub
    End Class

    ''' <summary> 代理设置: the chosen proxy type and its combo box </summary>
    Friend NotInheritable Class dh
        Public vf As Frm_Main
        Public vd As ComboBox
        Public ve As Mod_Proxy.ProxyType

        ''' <summary> 再改改: unlocks Appkey and Neek and sets the combo back to 未设置代理 </summary>
        Friend Sub vg()
            vf.Txt_Proxy.Enabled = True
            vf.Txt_Neek.Enabled = True
            vd.SelectedIndex = 0
        End Sub
    End Class

    ''' <summary> 代理信息确认: the Appkey (vi) and Neek (vh) shown in the dialog </summary>
    Friend NotInheritable Class di
        Public vk As dh
        Public vi As String
        Public vh As String
        Public vj As PlainAction

        ''' <summary>
        ''' 确认: stores Appkey and Neek (Token) in Config_Proxy, locks the two boxes, and the account
        ''' at the chosen provider becomes Global_Fun.Proxy.
        ''' </summary>
        Friend Sub vm()
            Dim config = SingletonSqlObject(Of Config_Proxy).Instance
            config.Appkey = vi
            config.Token = vh
            config.Save(Nothing)
            vk.vf.Txt_Proxy.Enabled = False
            vk.vf.Txt_Neek.Enabled = False
            Global_Fun.Proxy = New Sy.Net.ProxyService(vk.ve.GetDescription, vi, vh)
        End Sub
    End Class

    Partial Friend NotInheritable Class QueryThreadContext
        ''' <summary>
        ''' 排名查询: one query thread (name is its key in Form.Threads). It takes the keyword rows
        ''' still waiting (等待执行) one at a time and reads their search pages 1 to Maxpage until
        ''' a result of the store (Txt_Store) appears; the page goes to 当前采集页数, the result's
        ''' place on that page to 排名, and the outcome to 当前状态. When no row is left, the thread
        ''' leaves Form.Threads and the query button is restored once every thread has.
        ''' </summary>
        Friend Sub tp(name As String)
            Dim form = Handler.Form
            Dim store As String = Nothing
            Dim pages As Integer
            form.Invoke(New PlainAction(Sub()
                                            store = form.Txt_Store.Text.Trim
                                            pages = CInt(form.Maxpage.Value)
                                        End Sub))
            Try
                Do
                    Dim row As ListViewItem = Nothing
                    Dim url As String = Nothing
                    form.Invoke(New PlainAction(Sub()
                                                    For Each item As ListViewItem In form.Ltv_SortTask.Items
                                                        If item.SubItems(3).Text = "等待执行" Then
                                                            item.SubItems(3).Text = "查询中"
                                                            row = item
                                                            url = CStr(item.Tag)
                                                            Exit For
                                                        End If
                                                    Next
                                                End Sub))
                    If row Is Nothing Then Exit Do
                    Dim state = "未找到"
                    Dim rank = 0
                    For page = 1 To pages
                        SetRow(form, row, 1, page.ToString)
                        Dim pageUrl = String.Format("{0}{1}page={2}", url, If(url.Contains("?"), "&", "?"), page)
                        Dim html = Mod_Glob_Func.BrowserCollect(pageUrl, Function() Global_Fun.GetHtml(pageUrl))
                        If String.IsNullOrEmpty(html) Then
                            state = "获取失败"
                            Exit For
                        End If
                        rank = RankOf(html, store)
                        If rank > 0 Then
                            state = "已找到"
                            Exit For
                        End If
                    Next
                    SetRow(form, row, 2, rank.ToString)
                    SetRow(form, row, 3, state)
                Loop
            Finally
                ' BeginInvoke: the query button may be aborting this thread on the window's thread.
                form.BeginInvoke(New PlainAction(Sub()
                                                     If form.Threads.Contains(name) Then form.Threads.Remove(name)
                                                     Handler.CheckIdle()
                                                 End Sub))
            End Try
        End Sub

        Private Shared Sub SetRow(form As Frm_Main, row As ListViewItem, column As Integer, text As String)
            form.Invoke(New PlainAction(Sub() row.SubItems(column).Text = text))
        End Sub

        ''' <summary>
        ''' The place (from 1) of the first search result on the page that names the store; 0 when
        ''' none does. Results are the page's s-search-result blocks.
        ''' </summary>
        Private Shared Function RankOf(html As String, store As String) As Integer
            If String.IsNullOrEmpty(store) Then Return 0
            Dim results = html.Split({"data-component-type=""s-search-result"""}, StringSplitOptions.None)
            For i = 1 To results.Length - 1
                If results(i).IndexOf(store, StringComparison.OrdinalIgnoreCase) >= 0 Then Return i
            Next
            Return 0
        End Function
    End Class
End Class
