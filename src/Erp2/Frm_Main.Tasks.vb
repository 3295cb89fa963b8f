Imports System.Windows.Forms.ListView
Imports Imp_Collecting

Imports System.Net
Imports System.IO
Imports System.Data.Common
Imports Sy.Data
Imports Sy.Data.SQLite
Imports Inf_Common
Imports Inf_Collecting

Partial Public Class Frm_Main
    Inherits Form

    ''' <summary>
    ''' Drives the main back-office window: it creates tasks, lists them, runs batch scraping on a
    ''' thread runner, downloads images and queues keyword searches. Each row in Lst_Task carries
    ''' its Model_Task in Tag, and delete, stop, start and the data viewer all read the task object
    ''' from that row. Choosing a platform mode fills CheckURL and a delegate in the country combo's
    ''' Tag, which adding a task and changing country then call. The operation button's caption
    ''' doubles as its state, moving between start, pause and resume, and worker callbacks pass
    ''' through Invoke before touching controls. Image rows hold an array of url, folder and file
    ''' path, which Download consumes one checked row at a time.
    ''' </summary>
    Private Sub GTD_AddTask_Btn_Click(sender As Object, e As EventArgs) Handles GTD_AddTask_Btn.Click
        ' Read before any checks, so the value reflects the extension panel: 0 when it is
        ' disabled, at least 1 when enabled.
        Dim ExtendTaskPageCount As Integer = NUD_ExtTask_PageCount.Value
        ' Disabled during the add and re-enabled at Finish, which every early exit jumps to, so a
        ' second click cannot start a second add meanwhile.
        AddTask.Enabled = False

        Dim myTaskName = Txt_TaskName.Text.Trim
        If myTaskName.Length = 0 Then
            Sy.UI.Form.MsgBox.Show("请输入任务名称")
            GoTo Finish
        End If

        myTaskName = FileNameReplace(myTaskName)

        If Not CheckURL(AddTask_Mode_0_url.Text.ToLower) Then
            MsgBox("请输入正确的Url")
            GoTo Finish
        End If
        If AddTask_Mode_0_PageStart.Value > AddTask_Mode_0_PageEnd.Value Then
            MsgBox("采集结束页应大于起始页")
            GoTo Finish
        End If
        ' A start page of 0 is only reachable in detail mode, where ShowURLInput lowers the
        ' minimum to 0; it selects the ID-file import instead of page scraping.
        If AddTask_Mode_0_PageStart.Value = 0 Then
            If Txt_IDPath.Text = "" Then
                ' If no file was chosen yet, picking one only fills the path and exits, so the
                ' user presses add again; cancelling the dialog exits too, adding no task.
                If Not OpenFileDialog.ShowDialog = vbCancel Then
                    Txt_IDPath.Text = OpenFileDialog.FileName
                End If
                GoTo Finish
            End If

            ' The combo indexes are shifted down by one: index 0 becomes -1, index 1 becomes 0 and
            ' index 2 becomes 1.
            Dim NewTask = New Model_Task(myTaskName, TaskState.NoStart,
                              AddTask_Mode_0_url.Text, AddTask_Mode_0_PageStart.Value, AddTask_Mode_0_PageEnd.Value, Chk_Info.Checked, ExtendTaskPageCount, AddTask_Coment_isTop.SelectedIndex - 1, AddTask_Coment_isAll.SelectedIndex - 1)
            ' The task is stored before the file is read, so it stays in the list even when
            ' reading fails below.
            NewTask.Add()
            Dim lines As String()
            Try
                lines = System.IO.File.ReadAllLines(Txt_IDPath.Text)
            Catch ex As Exception
                UILog(String.Format("载入文件出现错误：{0}", ex.Message))
                GoTo Finish
            End Try

            Dim Marketplace = DirectCast(Cmb_Country.SelectedItem, Sy.Enum.Item)
            Dim Collecte = NewTask.GetCollecte
            Dim SussScount As Integer = 0
            ' Each non-empty line is handed to ImportDetail as one product entry; only lines it
            ' accepts are counted.
            For Each strLine As String In lines
                If strLine.Length > 0 Then
                    If Collecte.ImportDetail(NewTask, strLine, UILog) Then
                        SussScount += 1
                    End If
                End If
                ' This also passes while the count is still 0 or unchanged on a multiple of 50, so
                ' the progress line can repeat for rejected lines; with 120 accepted lines it
                ' reports at 50 and 100, then the total.
                If SussScount Mod 50 = 0 Then
                    UILog("已加入商品:" & SussScount & "/" & lines.Length & "条")
                End If
            Next
            UILog(String.Format("已加入商品:{0}条", SussScount))
        Else
            ' Page-mode tasks are created in the Stop state and are scraped only when later
            ' started from the list.
            Dim NewTask = New Model_Task(myTaskName, TaskState.NoStart,
                                   AddTask_Mode_0_url.Text, AddTask_Mode_0_PageStart.Value, AddTask_Mode_0_PageEnd.Value, Chk_Info.Checked, ExtendTaskPageCount, AddTask_Coment_isTop.SelectedIndex - 1, AddTask_Coment_isAll.SelectedIndex - 1)
            NewTask.Add()
        End If
        LoadTaskView()
Finish:
        AddTask.Enabled = True
    End Sub


    ''' <summary>
    ''' Rebuilds the rows from Model_Task.LoadWhere, numbering them from 1; a caller may pass
    ''' another ListView, as Head_4_Sort_Click does.
    ''' </summary>
    Friend Sub LoadTaskView(Optional myListView As ListView = Nothing)
        If myListView Is Nothing Then myListView = Lst_Task
        myListView.Items.Clear()
        ' Clearing the rows drops all checks, so the select-all box is reset to match.
        Chk_All.Checked = False
        Dim Count As Long = 1

        For Each Item In Model_Task.LoadWhere(2, TaskScope.UnClear)
            Dim it = myListView.Items.Add(Count)
            ' Column order matters: index 7 is the progress text But_Operation_Click overwrites and
            ' index 8 the database id. Example: extension count 2, IsTOP true, IsAll false gives
            ' "2,TOP,Verified"; a 60-character URL with pages 1 to 5 shows its first 40
            ' characters, "..", then ",1-5". Tasks with PageStart 0 show IsUrl without a page
            ' range.
            it.SubItems.AddRange({Item.Name, Item.UITaskType,
                        If(Item.DoPage, "采集", "不采集"),
                        IIf(Item.ExtendTaskPageCount = 0, "不采集", Item.ExtendTaskPageCount & "," &
                        IIf(Item.IsTOP, "TOP", "recent") & "," &
                        IIf(Item.IsAll, "All", "Verified")),
                        IIf(Item.PageStart = 0, Item.IsUrl, IIf(Len(Item.IsUrl) > 40, Microsoft.VisualBasic.Left(Item.IsUrl, 40) & "..", Item.IsUrl) & "," & Item.PageStart & "-" & Item.PageEnd),
                        Item.UIState, IIf(Item.State = TaskState.Complete, "100", "暂停中"), Item.ObjectDBID})
            ' Delete, stop, start and the data viewer all read this task object back from the row.
            it.Tag = Item
            Count += 1
        Next
    End Sub

    Private Sub InitUI()
        AddTask_Coment_isTop.SelectedIndex = 0
        AddTask_Coment_isAll.SelectedIndex = 0


        Cmb_TaskPlatform.Items.Clear()
        ' Index 0 makes the first registered platform the default.
        Cmb_TaskPlatform.Items.AddRange(SingletonOtherObject(Of Platforms).Instance.GetPlatformItems)
        Cmb_TaskPlatform.SelectedIndex = 0

        ' ComboBox1's text is the Amazon domain suffix ReViewClear puts into keyword URLs.
        ComboBox1.SelectedIndex = 0

        LoadTaskView()


        '初始化配置内容   
        H6_Chk_Platform.Checked = Config_PicPath.Instance.Platform
        H6_Chk_TaskName.Checked = Config_PicPath.Instance.TaskName
        H6_Chk_ID.Checked = Config_PicPath.Instance.Pid
        H6_Chk_Main.Checked = Config_PicPath.Instance.Main

        H6_Chk_AutoUpload.Checked = Config_AutoUpLoad.Instance.Opened

        '初始化代理列表
        Cmb_Proxy.Items.AddRange(Sy.Enum.GetItems(Of Mod_Proxy.ProxyType)(Nothing))
        Cmb_Proxy.SelectedIndex = 0
        Txt_Proxy.Text = Config_Proxy.Instance.Appkey
        Txt_Neek.Text = Config_Proxy.Instance.Token
        H6_AliExpress_List.Checked = Imp_AliExpress.Config.Instance.AliExpress_List
        H6_AliExpress_Detial.Checked = Imp_AliExpress.Config.Instance.AliExpress_Detial
        H6_Amazon.Checked = Imp_Amazon.Config.Instance.ListPrice
        ' Set only after every control has been filled.
        InitUIed = True
    End Sub

    Private Sub Cmb_Country_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Country.SelectedIndexChanged
        Dim cb As ComboBox = DirectCast(sender, ComboBox)
        ' Tag holds the delegate stored by Cmb_TaskMode_SelectedIndexChanged for the current
        ' platform; it turns the chosen country into the URL text.
        AddTask_Mode_0_url.Text = DirectCast(cb.Tag, GetUrlDel)(cb.SelectedItem)
    End Sub

    Private Sub Chk_ExtensionTask_CheckedChanged(sender As CheckBox, e As EventArgs) Handles Chk_ExtensionTask.CheckedChanged
        GTD_ExtTask.Enabled = sender.Checked
    End Sub

    Private Sub Cmb_TaskMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_TaskMode.SelectedIndexChanged
        Dim cb As ComboBox = DirectCast(sender, ComboBox)
        Dim itm = DirectCast(cb.SelectedItem, Sy.Enum.Item)

        ' The platform's Collecte decides which extension options, URL checker and countries apply
        ' to the chosen mode.
        Dim pltfrm = CType(Cmb_TaskPlatform.SelectedItem, PlatformRegInfo)
        Dim pltfrmcollecte = pltfrm.Collecte
        ' Switches between URL-and-pages input and ID-file input. In ID-file mode the start page
        ' becomes 0, which GTD_AddTask_Btn_Click treats as the signal to import IDs. Minimum is
        ' lowered before Value is set to 0, because a NumericUpDown rejects a value below its
        ' minimum.
        Dim ShowURLInput As Action(Of Boolean) = Sub(IsList As Boolean)
                                                     AddTask_Mode_0.Visible = IsList
                                                     AddTask_Mode_1.Visible = Not IsList
                                                     If IsList Then
                                                         AddTask_Mode_0_url.Text = ""
                                                         AddTask_Mode_0_PageStart.Minimum = 1
                                                         AddTask_Mode_0_PageStart.Value = 1
                                                         AddTask_Mode_0_PageEnd.Value = 5
                                                     Else
                                                         AddTask_Mode_0_PageStart.Minimum = 0
                                                         AddTask_Mode_0_PageStart.Value = 0
                                                     End If
                                                 End Sub
        ' Only Alibaba and Amazon offer an extension task; Amazon uses it for sales pages and has
        ' no sort or filter choice.
        Select Case pltfrmcollecte.Platform
            Case Platform.Alibaba
                Chk_ExtensionTask.Enabled = True
                Chk_ExtensionTask.Text = "评论"
                Lab_ExtTask_PageCount.Text = "评论页数(20条/页)："
                GTD_AddTask_Coment_Lab_Sort.Enabled = True
                AddTask_Coment_isTop.Enabled = True
                GTD_AddTask_Coment_Lab_Fifter.Enabled = True
                AddTask_Coment_isAll.Enabled = True
            Case Platform.Amazon
                Chk_ExtensionTask.Enabled = True
                Chk_ExtensionTask.Text = "销量"
                Lab_ExtTask_PageCount.Text = "销量页数(20条/页)："
                GTD_AddTask_Coment_Lab_Sort.Enabled = False
                AddTask_Coment_isTop.Enabled = False
                GTD_AddTask_Coment_Lab_Fifter.Enabled = False
                AddTask_Coment_isAll.Enabled = False
            Case Else
                Chk_ExtensionTask.Enabled = False
        End Select
        ' Unchecked on every mode change, so an extension setting never carries over to another
        ' platform or mode.
        Chk_ExtensionTask.Checked = False
        Cmb_Country.Items.Clear()

        ' An optional "Notify" description on the mode item is shown in a freshly cleared log.
        Dim Notify = itm.GetDescriptionByKey("Notify")
        If Notify IsNot Nothing Then
            Txt_Log.Clear()
            UILog(Notify)
        End If

        Select Case pltfrmcollecte.GetPageTypeTaskMode(itm)
            Case PageType.Detail
                ShowURLInput(False)
                CheckURL = AddressOf pltfrmcollecte.CheckFormURL
                Lab_IDPath.Text = String.Format("{0}文件:", pltfrmcollecte.PidAbbreviation)

                ' The delegate goes into Tag before the countries are added and index 0 is
                ' selected below, so the country handler can use it at once.
                Cmb_Country.Tag = New GetUrlDel(AddressOf pltfrmcollecte.GetDomainFromCountry)
                Cmb_Country.Items.AddRange(pltfrmcollecte.GetAllCountry)

            ' List mode loads no countries, so the country combo ends up disabled.
            Case PageType.List
                ShowURLInput(True)
                CheckURL = AddressOf pltfrmcollecte.CheckFormURL
        End Select
        If Cmb_Country.Items.Count > 0 Then
            Cmb_Country.SelectedIndex = 0
            Cmb_Country.Enabled = True
        Else
            Cmb_Country.Enabled = False
        End If
        ' Clears any ID file chosen under the previous mode.
        Txt_IDPath.Text = ""
    End Sub

    ''' <summary>
    ''' 启动: OEM信息, 日志, 注册各平台(InitUI的平台列表和建表都要用), 数据库(各平台的表和任务表),
    ''' 物流, 阴影, 采集例程(Model_Task.Start调用), 无代理, 最后InitUI.
    ''' </summary>
    Private Sub Frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetOEMInfo(Me)
        DebugLog = AddressOf H6_Txt_Log.AppendLogOnThread
        Trace.Listeners.Add(DebugTrace.Instance)

        Platforms.Instance.Reg(New Adapter(Of Imp_Amazon.Detail), Imp_Amazon.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Alibaba.Detail), Imp_Alibaba.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Ali88.Detail), Imp_Ali88.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_AliExpress.Detail), Imp_AliExpress.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Ebay.Detail), Imp_Ebay.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_JD.Detail), Imp_JD.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Globalsources.Detail), Imp_Globalsources.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Lightinthebox.Detail), Imp_Lightinthebox.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Flipkart.Detail), Imp_Flipkart.Collecte.Instance)
        Platforms.Instance.Reg(New Adapter(Of Imp_Jumia.Detail), Imp_Jumia.Collecte.Instance)

        DB = New Sy.Data.SQLite(Function() Platforms.Instance.CreateSQL & SqlObject(Of Model_Task).GetCreateSQL, Path.Combine(ConfigPath, "Erp2.Dat"))
        Abs_SQL.Default = DB
        Logistics.Mod_Logistics.Init()
        ShadowForm = RegisterShadowForm()
        Pauser = New ButtonPauseHandler(Nothing) With {.Button = But_Operation, .ResumeSuffix = "抓取", .Owner = Me}
        Model_Task.Collector = Sub(Task, ListItem) Call New CollectTaskContext(Nothing) With {.ListItem = ListItem, .Pauser = Pauser}.Collect()
        Global_Fun.Proxy = New Sy.Net.ProxyService(Mod_Proxy.ProxyType.None.GetDescription, Nothing, Nothing)
        InitUI()
    End Sub

    Private Sub Frm_Main_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        DB = Nothing
    End Sub

    Private Sub GTD_ExtTask_EnabledChanged(sender As Panel, e As EventArgs) Handles GTD_ExtTask.EnabledChanged
        If sender.Enabled Then
            ' When enabled, Value is set to 2 first, and raising Minimum to 1 then leaves it at 2.
            ' When disabled, Minimum drops to 0 before Value becomes 0, since a value below the
            ' minimum is rejected.
            NUD_ExtTask_PageCount.Value = 2
            NUD_ExtTask_PageCount.Minimum = 1
        Else
            NUD_ExtTask_PageCount.Minimum = 0
            NUD_ExtTask_PageCount.Value = 0
        End If
    End Sub

    Private Sub Lst_Task_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles Lst_Task.ItemChecked
        ' Delete and the operation button need at least one checked task.
        But_Del.Enabled = Lst_Task.CheckedItems.Count <> 0
        But_Operation.Enabled = Lst_Task.CheckedItems.Count <> 0
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If OpenFileDialog.ShowDialog = vbOK Then
            Txt_IDPath.Text = OpenFileDialog.FileName
        End If
        If System.IO.File.Exists(Txt_IDPath.Text) Then
        End If
    End Sub

    Private Sub But_Del_Click(sender As Object, e As EventArgs) Handles But_Del.Click
        If MsgBox("确定删除选中任务吗?", vbYesNo, "提示") = vbNo Then Return
        Dim Selected As New List(Of Model_Task)
        ' The task objects are gathered first and deleted in one call; the list is then rebuilt
        ' because its rows still hold the deleted tasks.
        For Count = 0 To Lst_Task.CheckedItems.Count - 1
            Selected.Add(Lst_Task.CheckedItems(Count).Tag)
        Next

        Model_Task.Del(Selected.ToArray)
        LoadTaskView()
    End Sub

    Private Sub Lst_Task_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst_Task.SelectedIndexChanged

        If Lst_Task.SelectedItems.Count <> 0 Then
            But_ShowTaskData.Enabled = True

            Dim SelTask = DirectCast(Lst_Task.SelectedItems(0).Tag, Model_Task)
            ' Only the first selected row counts; Stop is offered only when that task is not
            ' already stopped.
            Select Case SelTask.State
                Case TaskState.NoStart
                    But_Stop.Enabled = False
                Case Else
                    But_Stop.Enabled = True
            End Select
            But_ShowTaskData.Enabled = True
        Else
            But_Stop.Enabled = False
            But_ShowTaskData.Enabled = False
        End If
    End Sub
    Private Sub But_Stop_Click(sender As Object, e As EventArgs) Handles But_Stop.Click
        If Lst_Task.SelectedItems.Count > 0 Then
            Dim SelTask = DirectCast(Lst_Task.SelectedItems(0).Tag, Model_Task)
            ' Only the task state changes here; the rebuilt list then displays it.
            SelTask.State = TaskState.NoStart '停止采集
            LoadTaskView()
        End If
    End Sub

    Public Sub ExitWebCollectMode(NeedSetOther As Boolean)
        ' Leaving web mode always returns to Accurate; the slow radio button is checked only when
        ' requested.
        CurCollectMode = CollectMode.Slow
        If NeedSetOther Then
            Rdb_5_Slow.Checked = True
        End If
    End Sub

    Private Sub But_Operation_Click(sender As Button, e As EventArgs) Handles But_Operation.Click
        ' The caption is both label and state: start, pause (while running) and resume share this
        ' suffix, so changing any caption text changes the behaviour.
        Const ResumeSuffix = "抓取"
        ' Runs on every click, whatever the caption, queuing any new keyword lines from TextBox3.
        ReViewClear()
        Select Case sender.Text
            Case "开始" & ResumeSuffix
                ' Controls that could edit or delete tasks stay locked until ReSetUI runs after
                ' all tasks finish.
                Lst_Task.Enabled = False
                But_Stop.Enabled = False
                But_ShowTaskData.Enabled = False
                But_Del.Enabled = False
                Chk_All.Enabled = False
                AddTask.Enabled = False
                CurCollectMode = GetCollectMode()
                sender.Text = "暂停" & ResumeSuffix
                UILog("构建采集任务中...")
                Dim Items = Lst_Task.CheckedItems
                SyMulThread = New Sy.Threading.MultiThread
                isStop = False
                For ItemIndex = 0 To Items.Count - 1
                    ' ListItem is declared inside the loop, so each queued lambda captures its own
                    ' row rather than the last one.
                    Dim ListItem = Lst_Task.CheckedItems(ItemIndex)

                    ' UITaskCol.Progress is the progress column laid out in LoadTaskView.
                    ListItem.SubItems(UITaskCol.Progress).Text = "待执行"
                    ' Tag is called late-bound; it is the Model_Task set by LoadTaskView, and
                    ' Start receives the row so it can report progress.
                    SyMulThread.AddTask(Sub() ListItem.Tag.Start(ListItem))
                Next
                SyMulThread.SetOneTasked(Sub()
                                             Invoke(Sub()
                                                    End Sub)
                                         End Sub)
                ' Completion callbacks run on worker threads, so they go through Invoke before
                ' showing the message and restoring controls.
                SyMulThread.SetAllTasked(Sub()
                                             Invoke(Sub()
                                                        Sy.UI.Form.MsgBox.Show("采集完成")
                                                        ReSetUI()
                                                    End Sub)
                                         End Sub)
                ' The image download button becomes usable only once every worker thread has
                ' started.
                SyMulThread.SetAllThreadStarted(Sub() Invoke(Sub() Button9.Enabled = True))
                SyMulThread.SetMaxThreads(Config_ThreadCount)
                SyMulThread.Start()
            Case "暂停" & ResumeSuffix
                ' Actions match the buttons by position: 暂停 pauses the runner (the caption becomes
                ' the resume text), and 终止 aborts it and resets the window.
                Sy.UI.Form.MsgBox.Show("请选择暂停方式", New String() {"暂停", "终止"}, "操作", Me, New Action() {AddressOf Pauser.Pause, AddressOf Pauser.StopTask})
            Case "继续" & ResumeSuffix
                ' Resume restarts the runner built in the start branch.
                SyMulThread.Start()
                sender.Text = "暂停" & ResumeSuffix
        End Select
        sender.Enabled = True
    End Sub

    Private Sub ReSetUI()
        ' Restores the start caption and unlocks controls. The operation button stays disabled
        ' until a task is checked again, since LoadTaskView clears all checks.
        But_Operation.Text = "开始抓取"
        AddTask.Enabled = True
        Txt_Log.Enabled = True
        But_Stop.Enabled = False
        Chk_All.Enabled = True
        But_Del.Enabled = False
        Lst_Task.Enabled = True
        But_Operation.Enabled = False
        LoadTaskView()
        ' Dropping the runner means the next start always builds a fresh one.
        SyMulThread = Nothing
    End Sub

    Public Sub UpdateView(Item As ListViewItem, Col As UITaskCol, text As String, Optional clearSelection As Boolean = False)
        ' Called from worker tasks, so the cell update is marshalled to the UI thread; Col serves
        ' as the sub-item index and follows LoadTaskView's column order.
        Invoke(Sub()
                   Item.SubItems(Col).Text = text
               End Sub)
    End Sub
    Private Sub But_ShowTaskData_Click(sender As Object, e As EventArgs) Handles But_ShowTaskData.Click
        ' Opens a modal data view for the Model_Task of the selected row.
        Sy.UI.Common.ListViewHelper.SelectedItemExecuter(Lst_Task,
                                                Sub(item)
                                                    Dim DataView = New Frm_DataView
                                                    DataView.ShowDialog(Me, item.Tag, Frm_DataView.ShowType.Normal)
                                                End Sub, 1)
    End Sub
    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        ListViewP.Items.Clear()
        Dim task = DirectCast(ComboBox4.SelectedItem, Model_Task)
        ' task is Nothing when no entry is selected; this check keeps it from being used.
        If ComboBox4.SelectedIndex <> -1 Then

            Dim Prods = task.Adapter.GetProducts
            For prod_index = 0 To Prods.Length - 1
                Dim Product = DirectCast(Prods(prod_index), INF_Detail_Property)

                ' The set is per product, so a repeated image URL within one product is listed
                ' once, while the same URL in two products gets two rows.
                Dim HashList As New HashSet(Of String)


                For Each Img In Product.AllImagesWithInfo
                    If Img.Url IsNot Nothing AndAlso Img.Url.Length > 0 Then
                        If HashList.Add(Img.Url) Then
                            Dim Item = ListViewP.Items.Add(Product.Url)
                            Item.SubItems.AddRange({Img.Url, "0"})
                            Dim PicConfig = Config_PicPath.Instance
                            ' The folder layout follows the four Config_PicPath options: platform,
                            ' task name, ID and main.
                            Dim SavePath = Product.GetImageSavePath(Img, PicConfig.Platform, PicConfig.TaskName, PicConfig.Pid, PicConfig.Main)

                            Dim SaveDir = Path.GetDirectoryName(SavePath)
                            ' Download reads this array as url, folder and file path, in this
                            ' order.
                            Item.Tag = {Img.Url, SaveDir, SavePath}
                        End If
                    End If
                Next
            Next

        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        ' sender is late-bound; its Checked value is copied to every image row.
        For i = 0 To ListViewP.Items.Count - 1
            ListViewP.Items(i).Checked = sender.Checked
        Next
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Each call starts one asynchronous download of the first checked row, so the value is how
        ' many downloads begin now; 3 with 5 rows checked starts 3 and leaves 2 checked.
        Dim Times = Me.NumericUpDown2.Value
        For Index = 1 To Times
            Download()
        Next
    End Sub
    Public Sub Download()
        If ListViewP.CheckedItems.Count = 0 Then Return
        Dim Client = New WebClient
        Dim Item = ListViewP.CheckedItems(0)
        ' A row without a Tag is unchecked and skipped by calling again, which moves on to the
        ' next checked row.
        If Item.Tag Is Nothing Then
            Item.Checked = False
            Download()
            Client = Nothing
            Return
        End If
        Dim UrlDirFile = DirectCast(Item.Tag, String())

        Dim url = UrlDirFile(0)
        Dim dir = UrlDirFile(1)
        Dim FileName = UrlDirFile(2)


        ' Unchecking removes the row from CheckedItems, so the next call takes the following row.
        Item.Checked = False
        If Not System.IO.Directory.Exists(dir) Then
            System.IO.Directory.CreateDirectory(dir)
        End If

        AddHandler Client.DownloadProgressChanged, AddressOf New DownloadProgressContext With {.FileName = FileName, .State = New DownloadContext With {.Item = Item, .Client = Client, .Form = Me}}.OnProgressChanged

        ' The download runs in the background; this method returns before the file is written.
        Client.DownloadFileAsync(New Uri(url), FileName)
        Log2.Invoke("开始下载:" & url)
    End Sub
    ''' <summary>
    ''' Builds CSV-style text from a query. Each field is wrapped in double quotes, with inner
    ''' quotes doubled, and followed by a comma; each row ends with a newline, so every row keeps a
    ''' trailing comma.
    ''' </summary>
    Public Function GetStrBySql(StrSQL As String) As String
        Dim csv As String = ""
        Dim Reader As DbDataReader = DB.Query(StrSQL)
        While Reader.Read()
            For i As Integer = 0 To Reader.FieldCount - 1
                csv = csv + """" + Reader.Item(i).ToString.Replace("""", """""") + ""","
                ' When column 9 contains ";", one extra field of local image paths follows it,
                ' built from column 3 and each URL's file name, so the later columns shift by one
                ' in that row.
                If i = 9 Then
                    If Reader.Item(9).ToString.IndexOf(";") <> -1 Then
                        Dim Imgs() As String = Reader.Item(9).ToString.Split(";")
                        Dim localImgs As String = ""
                        For j = 0 To UBound(Imgs) - 1
                            Dim PathParts() As String = Imgs(j).Split({"/", "\"}, StringSplitOptions.None)
                            localImgs += "Pic\" + Reader.Item(3).ToString + "\" + PathParts(UBound(PathParts)) + ";"
                        Next
                        csv = csv + """" + localImgs + ""","
                    End If
                End If
            Next
            csv = csv + vbNewLine
        End While
        Reader.Close()
        Return csv
    End Function

    Private Sub Button5_Click(sender As Button, e As EventArgs) Handles Button5.Click
        ' Disabled during the switch and re-enabled at the end; the caption decides whether
        ' threads are started or stopped.
        sender.Enabled = False
        If sender.Text = "开始查询" Then
            sender.Text = "停止"
            Txt_Store.Enabled = False
            Maxpage.Enabled = False
            threadsNum.Enabled = False
            Button1.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
            Dim threadTotal As Decimal = threadsNum.Value
            Dim Handler = New QueryButtonContext(Nothing) With {.Button = sender, .Form = Me}

            ' Starts one thread per unit of threadsNum, stored under its number, which also serves
            ' as its name and start argument.
            For threadNo As Decimal = 1 To threadTotal
                Dim NewThread = New Threading.Thread(AddressOf New QueryThreadContext(Nothing) With {.Handler = Handler}.Run)
                Threads.Add(NewThread, threadNo)
                NewThread.Name = threadNo
                NewThread.Start(NewThread.Name)
            Next
        Else
            sender.Text = "开始查询"
            Dim ThreadCount As Integer = Threads.Count
            Dim Index As Integer
            ' The Collection is 1-based and removing item 1 shifts the rest down, so aborting and
            ' removing item 1 ThreadCount times empties it; errors from either call are ignored.
            For Index = 1 To ThreadCount
                Try
                    Threads(1).Abort()
                    Threads.Remove(1)
                Catch ex As Exception
                End Try
            Next Index
        End If
        sender.Enabled = True
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ReViewClear()
    End Sub
    Private Sub ReViewClear()
        ' Each non-empty line becomes one keyword row keyed by its text, so lines already in the
        ' list are skipped.
        Dim Lines() As String = TextBox3.Text.Split({vbNewLine, vbLf}, StringSplitOptions.None)
        For i = 0 To UBound(Lines)
            If Lines(i).Length = 0 OrElse Ltv_SortTask.Items.ContainsKey(Lines(i)) Then Continue For
            Dim Item = Ltv_SortTask.Items.Add(Lines(i), Lines(i), -1)
            Item.SubItems.AddRange({"未开始", "0", "等待执行"})
            Item.Tag = "https://www.amazon." & ComboBox1.Text & "/s/?keywords=" & Lines(i)
            ' Lets the window repaint while a long input is added.
            Application.DoEvents()
        Next
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As CheckBox, e As EventArgs) Handles CheckBox2.CheckedChanged
        For i = 0 To Ltv_SortTask.Items.Count - 1
            ' Checks or unchecks every keyword row to match the box.
            Ltv_SortTask.Items(i).Checked = sender.Checked
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If MsgBox("确定删除选中任务吗?", vbYesNo, "提示") = vbNo Then Return
        Dim lastIndex = Ltv_SortTask.CheckedItems.Count - 1
        ' Walks backwards because each removal shrinks CheckedItems; walking forwards would skip
        ' rows.
        For i = lastIndex To 0 Step -1
            Ltv_SortTask.CheckedItems(i).Remove()
        Next
        Button4.Enabled = False
    End Sub

    Private Sub Ltv_SortTask_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles Ltv_SortTask.ItemChecked
        ' Delete is available only with checked keyword rows.
        Button4.Enabled = Ltv_SortTask.CheckedItems.Count <> 0
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not OpenFileDialog1.ShowDialog = vbOK Then Return
        ' Only lines containing "keywords=" are imported; the whole line becomes the Tag URL.
        Dim sLines() As String = File.ReadAllText(OpenFileDialog1.FileName).Split({vbNewLine}, StringSplitOptions.None)
        For i = 0 To UBound(sLines)
            If (Not sLines(i).Length = 0) And (sLines(i).Contains("keywords=")) Then
                ' The row text is the part after the first "keywords=", up to any second one.
                ' These rows have no key, so ReViewClear's ContainsKey check does not match them.
                Dim Item = Ltv_SortTask.Items.Add(sLines(i).Split({"keywords="}, StringSplitOptions.None)(1))
                Item.SubItems.AddRange({"未开始", "0", "等待执行"})
                Item.Tag = sLines(i)
                Application.DoEvents()
            End If
        Next
    End Sub

    Private Sub Btn_Test_Click(sender As Object, e As EventArgs) Handles Btn_Test.Click
        Frm_Logistics.Show()
    End Sub

    Private Sub Btn_TestYp_Click(sender As Object, e As EventArgs) Handles Btn_TestYp.Click
    End Sub

    Private Sub Head_2_DownPic_Click(sender As Object, e As EventArgs) Handles Head_2_DownPic.Click
        ComboBox4.Items.Clear()
        ComboBox4.Items.AddRange(Model_Task.LoadWhere(2, TaskScope.UnClear).ToArray)
    End Sub

    Private Sub Head_4_Sort_Click(sender As Object, e As EventArgs) Handles Head_4_Sort.Click
        ' Reuses the task loader to fill the second list view.
        LoadTaskView(Lst_Task_listen)
    End Sub
End Class
