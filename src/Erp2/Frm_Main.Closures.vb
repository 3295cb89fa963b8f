Imports System.Threading
Imports Sy.Data
Imports Inf_Collecting

''' <summary>
''' The halves of Frm_Main.SettingsAndWorkers.vb's nested classes that the file uses but does not
''' hold: the sales monitor loop (SalesMonitorContext), the monitor controls' switch
''' (MonitorEnableContext), the proxy dialog's actions (ProxyChoiceContext, ProxyConfirmContext) and
''' the keyword rank worker (QueryThreadContext.QueryRanks).
''' </summary>
Partial Public Class Frm_Main

    ''' <summary>
    ''' 销量监控: the run BtnListenerStart starts for the checked monitor tasks (Rows). Every
    ''' TimeIntervalMin minutes it collects each product's detail page again; a product whose sales
    ''' rose by MaxValue or more between two collections (IMaxSaleValue.MaxSaleChange) is reported
    ''' once per new rise in TxtLog2. It runs until ThreadExecutor aborts it.
    ''' </summary>
    Friend NotInheritable Class SalesMonitorContext
        Public Form As Frm_Main
        ''' <summary> 每个监控任务与它的商品(以Url为键); 商品对象在各轮之间保留,销量变化记在对象上 </summary>
        Public Tasks As List(Of KeyValuePair(Of Model_Task, Dictionary(Of String, Object)))
        ''' <summary> 已上报的商品(Url)与上报时的销量变化 </summary>
        Public ReportedChanges As Dictionary(Of String, Object)
        ''' <summary> 开始时勾选的监控任务行 </summary>
        Public Rows As List(Of ListViewItem)

        Public Sub New(other As SalesMonitorContext)
            If other IsNot Nothing Then
                Form = other.Form
                Tasks = other.Tasks
                ReportedChanges = other.ReportedChanges
                Rows = other.Rows
            End If
        End Sub

        Private Sub Log(m As String)
            Form.TxtLog2.AppendLogOnThread(m)
        End Sub

        Friend Sub Run()
            For Each row In Rows
                Dim task = TryCast(row.Tag, Model_Task)
                If task IsNot Nothing Then Tasks.Add(New KeyValuePair(Of Model_Task, Dictionary(Of String, Object))(task, New Dictionary(Of String, Object)))
            Next
            If Tasks.Count = 0 Then
                Log("请勾选要监控的任务")
                Form.Invoke(New PlainAction(Sub() Form.BtnListenerStart.Text = "开   始"))
                Form.SetEnable(True)
                Return
            End If
            Do
                For Each kv In Tasks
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
                If sale.MaxSaleChange >= Mod_GlobalVariables.MaxValue AndAlso Not (ReportedChanges.TryGetValue(detail.Url, reported) AndAlso CInt(reported) = sale.MaxSaleChange) Then
                    ReportedChanges(detail.Url) = sale.MaxSaleChange
                    Log(String.Format("[{0}] 销量变化:{1} 当前销量:{2} {3}", CType(product, INF_Detail_Property).Name, sale.MaxSaleChange, sale.CurrentSaleValue, detail.Url))
                End If
            Next
        End Sub
    End Class

    ''' <summary> 监控运行时锁定监控任务列表和设置,停止后解锁 </summary>
    Friend NotInheritable Class MonitorEnableContext
        Public Form As Frm_Main
        Public Enabled As Boolean

        Friend Sub Apply()
            Form.Lst_Task_listen.Enabled = Enabled
            Form.NumTimeInterval.Enabled = Enabled
            Form.NumThreshold.Enabled = Enabled
        End Sub
    End Class

    ''' <summary> 代理设置: the chosen proxy type and its combo box </summary>
    Friend NotInheritable Class ProxyChoiceContext
        Public Form As Frm_Main
        Public Combo As ComboBox
        Public Provider As Mod_Proxy.ProxyType

        ''' <summary> 再改改: unlocks Appkey and Neek and sets the combo back to 未设置代理 </summary>
        Friend Sub EditAgain()
            Form.Txt_Proxy.Enabled = True
            Form.Txt_Neek.Enabled = True
            Combo.SelectedIndex = 0
        End Sub
    End Class

    ''' <summary> 代理信息确认: the Appkey and Neek shown in the dialog </summary>
    Friend NotInheritable Class ProxyConfirmContext
        Public Choice As ProxyChoiceContext
        Public Appkey As String
        Public Neek As String
        Public EditAgainAction As PlainAction

        ''' <summary>
        ''' 确认: stores Appkey and Neek (Token) in Config_Proxy, locks the two boxes, and the account
        ''' at the chosen provider becomes Global_Fun.Proxy.
        ''' </summary>
        Friend Sub Confirm()
            Dim config = SingletonSqlObject(Of Config_Proxy).Instance
            config.Appkey = Appkey
            config.Token = Neek
            config.Save(Nothing)
            Choice.Form.Txt_Proxy.Enabled = False
            Choice.Form.Txt_Neek.Enabled = False
            Global_Fun.Proxy = New Sy.Net.ProxyService(Choice.Provider.GetDescription, Appkey, Neek)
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
        Friend Sub QueryRanks(name As String)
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
