Imports System.Threading
Imports Sy.Data
Imports Inf_Collecting

Partial Public Class Frm_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the listener run by the button caption: the start caption builds a fresh context
    ''' holding the form, empty result lists and a snapshot of the checked monitor rows, then runs
    ''' its Run method through Sy.Threading.ThreadExecutor; the pause caption restores the controls
    ''' and aborts that executor.
    ''' </summary>
    Private Sub BtnListenerStart_Click(sender As Object, e As EventArgs) Handles BtnListenerStart.Click
        Dim btn As Button = CType(sender, Button)
        Dim ctx As SalesMonitorContext = Nothing
        ' Both branches flip the caption, so its text is the only record of whether a run is
        ' active.
        If btn.Text = "开   始" Then
            ctx = New SalesMonitorContext(ctx)
            ctx.Form = Me
            SetEnable(False)
            btn.Text = "暂   停"
            ctx.Tasks = New List(Of KeyValuePair(Of Model_Task, Dictionary(Of String, Object)))()
            ctx.ReportedChanges = New Dictionary(Of String, Object)()
            ctx.Rows = New List(Of ListViewItem)()
            ' Only rows checked at the moment of clicking are copied, so checking more rows during
            ' a run does not add them.
            For Each item As Object In Lst_Task_listen.CheckedItems
                ctx.Rows.Add(CType(item, ListViewItem))
            Next
            Sy.Threading.ThreadExecutor.Instance.Execute(New ThreadStart(AddressOf ctx.Run), CStr(True), False)
        Else
            btn.Text = "开   始"
            SetEnable(True)
            Sy.Threading.ThreadExecutor.Instance.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Can be called from worker threads because the change is marshalled with Me.Invoke, which
    ''' blocks until the UI thread has applied it.
    ''' </summary>
    Public Sub SetEnable(enable As Boolean)
        Dim ctx As New MonitorEnableContext()
        ctx.Form = Me
        ctx.Enabled = enable
        Me.Invoke(New PlainAction(AddressOf ctx.Apply))
    End Sub

    ''' <summary>
    ''' Opens the data view for the first selected monitor task in Sale mode; with nothing selected
    ''' it only shows a prompt.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If Lst_Task_listen.SelectedItems.Count > 0 Then
            Dim frm As New Frm_DataView()
            frm.ShowDialog(Me, CType(Lst_Task_listen.SelectedItems(0).Tag, Model_Task), Frm_DataView.ShowType.Sale)
        Else
            Sy.UI.Form.MsgBox.Show("请选中一要查看的监控任务", "确定", "提示", Nothing, Nothing)
        End If
    End Sub

    Private Sub NumThreshold_ValueChanged(sender As Object, e As EventArgs) Handles NumThreshold.ValueChanged
        Dim num As NumericUpDown = CType(sender, NumericUpDown)
        ' CLng rounds the Decimal to the nearest whole number, with halves going to the even
        ' value, before it is stored globally.
        Mod_GlobalVariables.MaxValue = CLng(num.Value)
    End Sub

    Private Sub NumTimeInterval_ValueChanged(sender As Object, e As EventArgs) Handles NumTimeInterval.ValueChanged
        Dim num As NumericUpDown = CType(sender, NumericUpDown)
        Mod_GlobalVariables.TimeIntervalMin = CLng(num.Value)
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As CheckBox, e As EventArgs) Handles CheckBox3.CheckedChanged
        Gpb_5_AutoCodeConfig.Enabled = sender.Checked
    End Sub

    ''' <summary>
    ''' The platform box is reset to "UU" on every visibility change, but the stored credentials are
    ''' loaded only when the group becomes visible.
    ''' </summary>
    Private Sub Gpb_5_AutoCodeConfig_VisibleChanged(sender As GroupBox, e As EventArgs) Handles Gpb_5_AutoCodeConfig.VisibleChanged
        H5_Cmb_CodingPlatform.Text = "UU"
        If sender.Visible Then
            H5_Txt_U.Text = SingletonSqlObject(Of Config_CodingPlatform).Instance.UserName
            H5_Txt_P.Text = SingletonSqlObject(Of Config_CodingPlatform).Instance.Password
        End If
    End Sub

    ''' <summary>
    ''' Writes both text boxes into the coding-platform config singleton and persists it with a
    ''' single Save call.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        SingletonSqlObject(Of Config_CodingPlatform).Instance.UserName = H5_Txt_U.Text
        SingletonSqlObject(Of Config_CodingPlatform).Instance.Password = H5_Txt_P.Text
        SingletonSqlObject(Of Config_CodingPlatform).Instance.Save(Nothing)
    End Sub

    ''' <summary>
    ''' A checked box installs a new, empty global cookie container, and an unchecked box sets it to
    ''' Nothing, so later requests send no cookies.
    ''' </summary>
    Private Sub IsCookie_CheckedChanged(sender As Object, e As EventArgs) Handles isCookie.CheckedChanged
        Dim useCookie As Boolean = isCookie.Checked
        Txt_Cookie.Enabled = useCookie
        ' Button8 is enabled only while cookies are in use, which keeps Global_Fun.Cookie
        ' non-Nothing whenever Button8_Click runs.
        Button8.Enabled = useCookie
        If useCookie Then
            Global_Fun.Cookie = New Sy.Net.CookieContainer()
        Else
            Global_Fun.Cookie = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Imports the same cookie text for six marketplace domains; an empty box replaces the
    ''' container, which drops every cookie imported earlier.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim cookieText As String = Txt_Cookie.Text
        If cookieText.Length > 0 Then
            ' If one import throws, the domains already imported keep their cookies and the rest
            ' are skipped; the message box shows the expected Name=Value; format.
            Try
                Global_Fun.Cookie.Import("https://amazon.com/", cookieText)
                Global_Fun.Cookie.Import("https://1688.com/", cookieText)
                Global_Fun.Cookie.Import("https://ebay.com/", cookieText)
                Global_Fun.Cookie.Import("https://aliexpress.com/", cookieText)
                Global_Fun.Cookie.Import("https://www.lightinthebox.com/", cookieText)
                Global_Fun.Cookie.Import("https://www.globalsources.com/", cookieText)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Cookie格式异常[Name=Value;]")
            End Try
        Else
            Global_Fun.Cookie = New Sy.Net.CookieContainer()
        End If
    End Sub

    Private Sub Tmr_Proxy_Tick(sender As Object, e As EventArgs) Handles Tmr_Proxy.Tick
        Lab_Proxy.Text = String.Format("[Proxy：{0} 余额：{1}]", Global_Fun.Proxy.ToString(), Global_Fun.Proxy.Balance)
    End Sub

    ''' <summary>
    ''' Does nothing until InitUIed is True; afterwards, ProxyType.None unlocks the two text
    ''' boxes, and any other type first asks for confirmation.
    ''' </summary>
    Private Sub Cmb_Proxy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Proxy.SelectedIndexChanged
        If InitUIed Then
            Dim ctx As New ProxyChoiceContext()
            ctx.Form = Me
            ctx.Combo = CType(sender, ComboBox)
            Dim item As Sy.[Enum].Item(Of Mod_Proxy.ProxyType) = CType(ctx.Combo.SelectedItem, Sy.[Enum].Item(Of Mod_Proxy.ProxyType))
            ctx.Provider = item.Value
            If ctx.Provider = Mod_Proxy.ProxyType.None Then
                Txt_Proxy.Enabled = True
                Txt_Neek.Enabled = True
            Else
                ' Stores the current Appkey and Neek text on a context so the confirm and
                ' edit-again buttons act on the values shown in the dialog.
                Dim confirmCtx As New ProxyConfirmContext()
                confirmCtx.Choice = ctx
                confirmCtx.Appkey = Txt_Proxy.Text
                confirmCtx.Neek = Txt_Neek.Text
                Dim message As String = String.Format("Neek：{0}{1}Appkey：{2}", confirmCtx.Neek, vbCrLf, confirmCtx.Appkey)
                Dim title As String = "信息确认"
                confirmCtx.EditAgainAction = New PlainAction(AddressOf confirmCtx.Choice.EditAgain)
                ' The two actions line up with the two button captions: the first runs
                ' confirmCtx.Confirm and the second invokes the EditAgainAction delegate built just
                ' above.
                Sy.UI.Form.MsgBox.Show(message, New String() {"确认", "再改改"}, title, Me, New Action() {AddressOf confirmCtx.Confirm, AddressOf confirmCtx.EditAgainAction.Invoke})
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checked in a fixed order, Browser, then Slow, then Fast, so the first checked radio wins;
    ''' None is returned when none is checked.
    ''' </summary>
    Private Function GetCollectMode() As CollectMode
        If Rdb_5_Browser.Checked Then
            Return CollectMode.Browser
        ElseIf Rdb_5_Slow.Checked Then
            Return CollectMode.Slow
        ElseIf Rdb_5_Fast.Checked Then
            Return CollectMode.Fast
        Else
            Return CollectMode.Unknow
        End If
    End Function

    ''' <summary>
    ''' Runs only for the radio that became checked, because the one being unchecked raises
    ''' CheckedChanged too and would otherwise apply settings twice.
    ''' </summary>
    Private Sub Rdb_5_CollectMode_CheckedChanged(sender As Object, e As EventArgs) Handles Rdb_5_Fast.CheckedChanged, Rdb_5_Slow.CheckedChanged, Rdb_5_Browser.CheckedChanged
        Dim rdb As RadioButton = CType(sender, RadioButton)
        If rdb.Checked Then
            Dim fast As Boolean = Rdb_5_Fast.Checked
            Gpb_5_ThreadCountConfig.Enabled = fast
            Gpb_5_IntervalConfig.Enabled = Rdb_5_Slow.Checked
            Gpb_5_BrowserIntervalConfig.Enabled = Rdb_5_Browser.Checked
            ' Fast mode clears both intervals and sets 10 threads, written into the global setting
            ' too, since the box raises no change when it already shows 10; every other mode uses
            ' 10-second intervals and writes one thread straight into the global setting.
            If fast Then
                Nud_5_BrowserInterval.Value = 0
                Nud_5_Interval.Value = 0
                Nud_5_ThreadCount.Value = 10
                Mod_GlobalVariables.Config_ThreadCount = CInt(Nud_5_ThreadCount.Value)
            Else
                Nud_5_BrowserInterval.Value = 10
                Nud_5_Interval.Value = 10
                Mod_GlobalVariables.Config_ThreadCount = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the collector window only on first use and reuses it afterwards; unchecking asks it
    ''' to close with CloseByUser(False).
    ''' </summary>
    Private Sub Rdb_5_Browser_CheckedChanged(sender As Object, e As EventArgs) Handles Rdb_5_Browser.CheckedChanged
        Dim rdb As RadioButton = CType(sender, RadioButton)
        If rdb.Checked Then
            If Mod_GlobalVariables.Global_Frm_Collecter Is Nothing Then Mod_GlobalVariables.Global_Frm_Collecter = New Frm_Collecter()
            Mod_GlobalVariables.Global_Frm_Collecter.Show()
        Else
            Mod_GlobalVariables.Global_Frm_Collecter.CloseByUser(False)
        End If
    End Sub

    Private Sub Nud_5_Interval_ValueChanged(sender As Object, e As EventArgs) Handles Nud_5_Interval.ValueChanged
        Dim num As NumericUpDown = CType(sender, NumericUpDown)
        ' The value is in seconds, since ProductWorker.Process sleeps Config_Interval * 1000
        ' milliseconds between items.
        Mod_GlobalVariables.Config_Interval = CInt(num.Value)
    End Sub

    Private Sub Nud_5_ThreadCount_ValueChanged(sender As Object, e As EventArgs) Handles Nud_5_ThreadCount.ValueChanged
        Dim num As NumericUpDown = CType(sender, NumericUpDown)
        Mod_GlobalVariables.Config_ThreadCount = CInt(num.Value)
    End Sub

    ''' <summary>
    ''' The global upload client is set to a new Erp_ServerV1 when checked and to Nothing otherwise;
    ''' ProductWorker uploads only while it is non-Nothing.
    ''' </summary>
    Private Sub H6_Chk_AutoUpload_CheckedChanged(sender As Object, e As EventArgs) Handles H6_Chk_AutoUpload.CheckedChanged
        Dim chk As CheckBox = CType(sender, CheckBox)
        If chk.Checked Then
            Mod_GlobalVariables.Global_PrirezoCommunication = New Erp_ServerV1(Nothing, Nothing, Nothing, Nothing)
            Erp_ServerV1.Log = Mod_GlobalVariables.Global_Frm_Main.UILog
        Else
            Mod_GlobalVariables.Global_PrirezoCommunication = Nothing
        End If
        ' Before InitUIed is True the client is still created or cleared, but the Opened flag is
        ' not saved.
        If InitUIed Then
            SingletonSqlObject(Of Config_AutoUpLoad).Instance.Opened = chk.Checked
            SingletonSqlObject(Of Config_AutoUpLoad).Instance.Save(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' One handler reads all four checkboxes and saves them together, so any of them can trigger it
    ''' and the stored config always matches every box.
    ''' </summary>
    Private Sub H6_Chk_TaskName_CheckedChanged(sender As Object, e As EventArgs) Handles H6_Chk_Platform.CheckedChanged, H6_Chk_TaskName.CheckedChanged, H6_Chk_ID.CheckedChanged, H6_Chk_Main.CheckedChanged
        If InitUIed Then
            SingletonSqlObject(Of Config_PicPath).Instance.Platform = H6_Chk_Platform.Checked
            SingletonSqlObject(Of Config_PicPath).Instance.TaskName = H6_Chk_TaskName.Checked
            SingletonSqlObject(Of Config_PicPath).Instance.Pid = H6_Chk_ID.Checked
            SingletonSqlObject(Of Config_PicPath).Instance.Main = H6_Chk_Main.Checked
            SingletonSqlObject(Of Config_PicPath).Instance.Save(Nothing)
        End If
    End Sub

    Private Sub H6_AliExpress_List_CheckedChanged(sender As Object, e As EventArgs) Handles H6_AliExpress_List.CheckedChanged, H6_AliExpress_Detial.CheckedChanged
        If InitUIed Then
            ' Both AliExpress flags are written before a single Save, so either checkbox keeps the
            ' pair in step.
            SingletonSqlObject(Of Imp_AliExpress.Config).Instance.AliExpress_List = H6_AliExpress_List.Checked
            SingletonSqlObject(Of Imp_AliExpress.Config).Instance.AliExpress_Detial = H6_AliExpress_Detial.Checked
            SingletonSqlObject(Of Imp_AliExpress.Config).Instance.Save(Nothing)
        End If
    End Sub

    Private Sub H6_Amazon_CheckedChanged(sender As Object, e As EventArgs) Handles H6_Amazon.CheckedChanged
        If InitUIed Then
            SingletonSqlObject(Of Imp_Amazon.Config).Instance.ListPrice = H6_Amazon.Checked
            SingletonSqlObject(Of Imp_Amazon.Config).Instance.Save(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Refills the mode list from the selected platform's collector and selects the first entry;
    ''' with an empty list, setting index 0 throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Cmb_TaskPlatform_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_TaskPlatform.SelectedIndexChanged
        Dim info As PlatformRegInfo = CType(Cmb_TaskPlatform.SelectedItem, PlatformRegInfo)
        Cmb_TaskMode.Items.Clear()
        Cmb_TaskMode.Items.AddRange(info.Collecte.GetSupportedTaskMode())
        Cmb_TaskMode.SelectedIndex = 0
    End Sub

    Private Sub AppendLog(m As String)
        Txt_Log.AppendLogOnThread(m)
    End Sub

    Private Sub AppendLog2(Str As String)
        Txt_Log2.AppendLogOnThread(Str)
    End Sub

    Private Function RegisterShadowForm() As Object
        Return Sy.UI.Form.ShadowForm.RegisterShadowForm(Me, 5, False)
    End Function

    ''' <summary>
    ''' List mode shows panel 0, clears the URL and presets pages 1 to 5; any other mode shows panel
    ''' 1 and lets the start page drop to 0.
    ''' </summary>
    Private Sub ApplyTaskMode(IsList As Boolean)
        AddTask_Mode_0.Visible = IsList
        AddTask_Mode_1.Visible = Not IsList
        If IsList Then
            AddTask_Mode_0_url.Text = ""
            AddTask_Mode_0_PageStart.Minimum = 1
            AddTask_Mode_0_PageStart.Value = 1
            AddTask_Mode_0_PageEnd.Value = 5
        Else
            ' Minimum is lowered before Value is set, because assigning 0 while Minimum is still 1
            ' would throw ArgumentOutOfRangeException.
            AddTask_Mode_0_PageStart.Minimum = 0
            AddTask_Mode_0_PageStart.Value = 0
        End If
    End Sub

    Private Sub LogUI(m As String)
        UILog.Invoke(m)
    End Sub

    ''' <summary>
    ''' Control.Invoke blocks until the UI thread has run the empty delegate, so the caller waits
    ''' for messages already queued ahead of it.
    ''' </summary>
    Private Sub InvokeNoop()
        Me.Invoke(New PlainAction(Sub()
                                  End Sub))
    End Sub

    ''' <summary>
    ''' Shows the completion message and resets the UI on the UI thread; the calling thread stays
    ''' blocked until the message box closes.
    ''' </summary>
    Private Sub ShowCollectDone()
        Me.Invoke(New PlainAction(Sub()
                                      Sy.UI.Form.MsgBox.Show("采集完成")
                                      ReSetUI()
                                  End Sub))
    End Sub

    Private Sub EnableButton9()
        Me.Invoke(New PlainAction(Sub()
                                      Button9.Enabled = True
                                  End Sub))
    End Sub

    ''' <summary>
    ''' Trace listener reached through the shared Instance; Write and WriteLine pass messages to
    ''' DebugLog only when OutPut is True and more than 10000 TickCount units have passed since the
    ''' instance was created.
    ''' </summary>
    Public Class DebugTrace : Inherits TraceListener
        Public Property OutPut As Boolean = False
        Public Shared ReadOnly Property Instance As New DebugTrace
        Private Sub New()
            Me.Time = Sy.Environment.TickCount
        End Sub
        Private ReadOnly Property NeedOutPut As Boolean
            Get
                Return Me.OutPut AndAlso (Sy.Environment.TickCount - Me.Time) > 10000
            End Get
        End Property
        Private ReadOnly Time As Long
        Public Overrides Sub Write(message As String)
            If Me.NeedOutPut = False Then Exit Sub
            ' The null-conditional call turns a message into a no-op when no DebugLog delegate is
            ' set.
            DebugLog?.Invoke(message)
        End Sub
        Public Overrides Sub WriteLine(message As String)
            If Me.NeedOutPut = False Then Exit Sub
            DebugLog?.Invoke(message)
        End Sub
    End Class

    ''' <summary>
    ''' Holds one task row and its pause handler; Collect reaches the form, its log and its worker
    ''' pool through Pauser.Owner.
    ''' </summary>
    Friend NotInheritable Class CollectTaskContext
        Public ListItem As ListViewItem
        Public Pauser As ButtonPauseHandler
        Public ViewUpdater As Action(Of String, Boolean)

        ''' <summary>
        ''' The copy constructor copies only ListItem, so Pauser and ViewUpdater must be set
        ''' afterwards.
        ''' </summary>
        Public Sub New(other As CollectTaskContext)
            If other IsNot Nothing Then ListItem = other.ListItem
        End Sub

        ''' <summary>
        ''' Collects one task: the listing pages are crawled when required, products without a
        ''' CollectTime are counted, and one worker per product goes to the form's thread pool.
        ''' </summary>
        Friend Sub Collect()
            Dim ctx As TaskContext = Nothing
            ctx = New TaskContext(ctx)
            ctx.Owner = Me
            ' A stop flag that is already set aborts with an exception before any task state or
            ' view changes.
            If Pauser.Owner.isStop Then Throw New Exception()
            ctx.ModelTask = CType(ListItem.Tag, Model_Task)
            ctx.ModelTask.UI = ListItem
            Pauser.Owner.UILog.Invoke(String.Format("{0}开始采集...", ctx.ModelTask.Name))
            Pauser.Owner.UpdateView(ListItem, UITaskCol.Progress, "0", True)
            Dim ok As Boolean = True
            ' Listing pages are crawled again only for list tasks not already Collecting, so a
            ' resumed task keeps the products it stored before.
            If ctx.ModelTask.IsListPage And Not ctx.ModelTask.State = TaskState.DealDetialing Then
                ctx.ModelTask.Adapter.Clear()
                Dim adapter As IAdapter = ctx.ModelTask.Adapter
                ' The progress callback is created once and reused on later calls.
                If ViewUpdater Is Nothing Then ViewUpdater = New Action(Of String, Boolean)(AddressOf UpdateProgressView)
                ok = adapter.DealListPage(ViewUpdater, New Action(Of String)(Sub(m As String)
                                                                                 Pauser.Owner.UILog.Invoke(m)
                                                                             End Sub), Nothing)
                Pauser.Owner.UILog.Invoke(String.Format("{0}列表页采集完成...", ctx.ModelTask.Name))
            End If
            Dim progress As PageProgress = Nothing
            Dim products As Object()
            Dim where As WhereCondition
            Dim condition As SqlCondition
            Dim worker As ProductWorker = Nothing
            ' A False result from the listing crawl skips product collection and marks the task
            ' Failed, with a log asking the user to check the login state.
            If ok Then
                If ctx.ModelTask.DoPage Then
                    progress = New PageProgress(progress)
                    progress.Context = ctx
                    ' The collect time is stamped only on the first entry into Collecting, so
                    ' resuming a task does not reset it.
                    If Not progress.Context.ModelTask.State = TaskState.DealDetialing Then progress.Context.ModelTask.Adapter.EdtCollectTime()
                    progress.Context.ModelTask.State = TaskState.DealDetialing
                    Pauser.Owner.UpdateView(ListItem, UITaskCol.State, progress.Context.ModelTask.UIState, False)
                    If Pauser.Owner.isStop Then Return
                    products = Nothing
                    where = New WhereCondition("Task", progress.Context.ModelTask)
                    where.Add("CollectTime", Nothing)
                    condition = New SqlCondition() With {.Where = where}
                    progress.Total = progress.Context.ModelTask.Adapter.GetProductsCount()
                    products = progress.Context.ModelTask.Adapter.GetProductsByCondition(condition)
                    ' Products that already have a CollectTime count as done; for example Total 10
                    ' with 4 left gives Done 6, shown as 6 * 100 \ 10 = 60.
                    progress.Done = progress.Total - products.Count()
                    If progress.Total = 0 Then
                        Pauser.Owner.UILog.Invoke(String.Format("{0}:任务数量为0，请检查任务。", progress.Context.ModelTask.Name))
                        progress.Context.ModelTask.State = TaskState.Complete
                    Else
                        ' Integer division keeps the percentage whole; Done 3 of Total 8 shows 300
                        ' \ 8 = 37.
                        Pauser.Owner.UpdateView(ListItem, UITaskCol.Progress, CStr(progress.Done * 100 \ progress.Total), False)
                        If products.Count() > 0 Then
                            For Each product As Object In products
                                ' Each product gets its own worker instance, so each queued
                                ' Process delegate keeps its own Item while all of them share one
                                ' PageProgress.
                                worker = New ProductWorker(worker)
                                worker.Page = progress
                                worker.Item = product
                                Pauser.Owner.SyMulThread.AddTask(New Action(AddressOf worker.Process))
                            Next
                        Else
                            progress.Context.ModelTask.State = TaskState.Complete
                            Pauser.Owner.UpdateView(ListItem, UITaskCol.State, progress.Context.ModelTask.UIState, True)
                        End If
                    End If
                Else
                    ctx.ModelTask.State = TaskState.Complete
                    Pauser.Owner.UpdateView(ListItem, UITaskCol.State, ctx.ModelTask.UIState, True)
                End If
            Else
                Pauser.Owner.UILog.Invoke("频繁采集导致需要请求登录状态，请检查...")
                ctx.ModelTask.State = TaskState.Failed
                Pauser.Owner.UpdateView(ListItem, UITaskCol.State, ctx.ModelTask.UIState, True)
            End If
        End Sub

        ''' <summary>
        ''' The flag picks the column: True writes the text to State, False writes it to Progress;
        ''' the list selection is never cleared here.
        ''' </summary>
        Friend Sub UpdateProgressView(Str As String, isState As Boolean)
            Pauser.Owner.UpdateView(ListItem, If(isState, UITaskCol.State, UITaskCol.Progress), Str, False)
        End Sub
    End Class

    Friend NotInheritable Class TaskContext
        Public ModelTask As Model_Task
        Public Owner As CollectTaskContext

        Public Sub New(other As TaskContext)
            If other IsNot Nothing Then ModelTask = other.ModelTask
        End Sub
    End Class

    ''' <summary>
    ''' Handles one product: it processes the detail, may upload it, counts it into the shared
    ''' PageProgress, and marks the task complete when the count reaches Total.
    ''' </summary>
    Friend NotInheritable Class ProductWorker
        Public Item As Object
        Public Page As PageProgress

        Public Sub New(other As ProductWorker)
            If other IsNot Nothing Then Item = other.Item
        End Sub

        ''' <summary>
        ''' A stop request returns before the adapter is called, so queued items that have not
        ''' started are dropped.
        ''' </summary>
        Friend Sub Process()
            If Page.Context.Owner.Pauser.Owner.isStop Then Return
            Page.Context.ModelTask.Adapter.Deal(CType(Item, INF_Detail_Function))
            Dim detail As INF_Detail_Property = CType(Item, INF_Detail_Property)
            ' The per-item log line appears only when Config_ThreadCount is 5 or less; it adds the
            ' submitting note when an upload client exists.
            If Not Mod_GlobalVariables.Config_ThreadCount > 5 Then Page.Context.Owner.Pauser.Owner.UILog.Invoke(String.Format("[{0}] 采集完成 {1}", detail.Name, If(Mod_GlobalExtension.IsNothing(Mod_GlobalVariables.Global_PrirezoCommunication), "", "正在提交")))
            Mod_GlobalVariables.Global_PrirezoCommunication?.Upload(detail)
            ' The increment is locked on the task object because several workers of the same task
            ' update Done concurrently; each keeps the count its own increment made.
            Dim done As Integer
            SyncLock Page.Context.ModelTask
                Page.Done += 1
                done = Page.Done
            End SyncLock
            ' Only the worker whose increment makes Done equal Total marks the task Completed;
            ' every other worker sleeps Config_Interval seconds afterwards.
            If done = Page.Total Then
                Page.Context.ModelTask.State = TaskState.Complete
                Page.Context.Owner.Pauser.Owner.UpdateView(Page.Context.Owner.ListItem, UITaskCol.State, Page.Context.ModelTask.UIState, True)
            Else
                Thread.Sleep(Mod_GlobalVariables.Config_Interval * 1000)
            End If
            ' Uses floating division, so the text can carry decimals: Done 1 of Total 3 shows
            ' 33.3333333333333.
            Page.Context.Owner.Pauser.Owner.UpdateView(Page.Context.Owner.ListItem, UITaskCol.Progress, CStr(Page.Done * 100 / Page.Total), False)
        End Sub
    End Class

    ''' <summary>
    ''' One instance per task run is shared by all of that task's workers; Done starts as the count
    ''' of items already collected.
    ''' </summary>
    Friend NotInheritable Class PageProgress
        Public Done As Integer
        Public Total As Integer
        Public Context As TaskContext

        Public Sub New(other As PageProgress)
            If other IsNot Nothing Then
                Done = other.Done
                Total = other.Total
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Pause and StopTask act only while the button caption begins with the pause text, which makes
    ''' repeated clicks harmless.
    ''' </summary>
    Friend NotInheritable Class ButtonPauseHandler
        Public Button As Button
        Public ResumeSuffix As String
        Public Owner As Frm_Main

        Public Sub New(other As ButtonPauseHandler)
            If other IsNot Nothing Then
                Button = other.Button
                ResumeSuffix = other.ResumeSuffix
            End If
        End Sub

        Friend Sub Pause()
            If Button.Text.StartsWith("暂停") Then
                Owner.SyMulThread.Pause()
                ' After pausing, the caption becomes the resume text plus ResumeSuffix, so the
                ' next Pause call does nothing.
                Button.Text = "继续" & ResumeSuffix
            End If
        End Sub

        Friend Sub StopTask()
            If Button.Text.StartsWith("暂停") Then
                Owner.SyMulThread.Abort()
                Owner.ReSetUI()
            End If
        End Sub
    End Class

    Friend NotInheritable Class ListItemUpdater
        Public Item As ListViewItem
        Public Column As UITaskCol
        Public Text As String
        Public ClearSelectionFlag As Boolean
        Public Form As Frm_Main

        ''' <summary>
        ''' The column enum is used as the subitem index, and the selection is cleared on Lst_Task,
        ''' not on Lst_Task_listen.
        ''' </summary>
        Friend Sub Apply()
            Item.SubItems(Column).Text = Text
            If ClearSelectionFlag Then Form.Lst_Task.SelectedItems.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Download state: Client is set to Nothing once the download is handled, which marks the
    ''' download as finished for the progress handler.
    ''' </summary>
    Friend NotInheritable Class DownloadContext
        Public Item As ListViewItem
        Public Client As System.Net.WebClient
        Public Form As Frm_Main
    End Class

    Friend NotInheritable Class DownloadProgressContext
        Public FileName As String
        Public State As DownloadContext

        Friend Sub OnProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs)
            Try
                ' With an unknown size (TotalBytesToReceive below 0) the column shows the received
                ' size as text; otherwise it shows a percentage, for example 512 of 2048 bytes
                ' gives 25.
                State.Item.SubItems(2).Text = CStr(If(e.TotalBytesToReceive < 0, Mod_GlobalFunction.GetByteSize2String(e.BytesReceived, Mod_GlobalFunction.ByteSizeUnit.Auto), e.BytesReceived * 100 \ e.TotalBytesToReceive))
                ' The equality cannot hold when the size is unknown (-1), so completion is never
                ' handled here in that case; clearing Client afterwards keeps later events from
                ' calling Download again.
                If State.Client IsNot Nothing AndAlso e.BytesReceived = e.TotalBytesToReceive Then
                    State.Form.Download()
                    State.Form.Log2.Invoke("下载完成:" & FileName)
                    State.Client = Nothing
                End If
            Catch ex As Exception
                State.Form.Log2.Invoke("下载异常:" & FileName)
                State.Item.Checked = True
                State.Form.Download()
                State.Client = Nothing
            End Try
        End Sub
    End Class

    Friend NotInheritable Class QueryButtonContext
        Public Button As Button
        Public Form As Frm_Main
        Public Callback As PlainAction

        Public Sub New(other As QueryButtonContext)
            If other IsNot Nothing Then Button = other.Button
        End Sub

        ''' <summary>
        ''' Restores the query caption and re-enables the query inputs and buttons only once
        ''' Form.Threads is empty, so the last finishing thread unlocks the UI.
        ''' </summary>
        Friend Sub CheckIdle()
            If Form.Threads.Count = 0 Then
                Button.Text = "开始查询"
                Form.Txt_Store.Enabled = True
                Form.Maxpage.Enabled = True
                Form.threadsNum.Enabled = True
                Form.Button1.Enabled = True
                Form.Button3.Enabled = True
                Form.Button4.Enabled = True
            End If
        End Sub
    End Class

    Partial Friend NotInheritable Class QueryThreadContext
        Public Index As Integer
        Public Name As String
        Public Handler As QueryButtonContext
        Public Worker As NameAction(Of String)
        Public Starter As ParameterizedThreadStart

        ''' <summary>
        ''' The copy constructor carries over only Index and Name; Handler, Worker and Starter must
        ''' be set again.
        ''' </summary>
        Public Sub New(other As QueryThreadContext)
            If other IsNot Nothing Then
                Index = other.Index
                Name = other.Name
            End If
        End Sub

        ''' <summary>
        ''' The worker (QueryRanks) is built on the first call and reused; the thread argument is
        ''' converted with CStr before it is passed on.
        ''' </summary>
        Friend Sub Run(threadName As Object)
            If Worker Is Nothing Then Worker = New NameAction(Of String)(AddressOf QueryRanks)
            Worker.Invoke(CStr(threadName))
        End Sub
    End Class
End Class
