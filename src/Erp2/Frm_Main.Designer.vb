Partial Class Frm_Main
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Pnl_1 = New System.Windows.Forms.Panel()
        Me.Cko_CollectBig = New System.Windows.Forms.CheckBox()
        Me.But_ShowTaskData = New System.Windows.Forms.Button()
        Me.But_Del = New System.Windows.Forms.Button()
        Me.Chk_All = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Lst_Task = New Sy.UI.Control.ListViewEx()
        Me.伪编号 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.名称 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.类型 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.详情页 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Col_Extension = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Url = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.状态 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.完成进度 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.编号 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Txt_Log = New Sy.UI.Control.TextBox()
        Me.But_Stop = New System.Windows.Forms.Button()
        Me.But_Operation = New System.Windows.Forms.Button()
        Me.AddTask = New System.Windows.Forms.GroupBox()
        Me.Cmb_TaskPlatform = New System.Windows.Forms.ComboBox()
        Me.GTD_ExtTask = New System.Windows.Forms.Panel()
        Me.AddTask_Coment_isAll = New System.Windows.Forms.ComboBox()
        Me.GTD_AddTask_Coment_Lab_Fifter = New System.Windows.Forms.Label()
        Me.AddTask_Coment_isTop = New System.Windows.Forms.ComboBox()
        Me.GTD_AddTask_Coment_Lab_Sort = New System.Windows.Forms.Label()
        Me.NUD_ExtTask_PageCount = New System.Windows.Forms.NumericUpDown()
        Me.Lab_ExtTask_PageCount = New System.Windows.Forms.Label()
        Me.Chk_Info = New System.Windows.Forms.CheckBox()
        Me.Chk_ExtensionTask = New System.Windows.Forms.CheckBox()
        Me.GTD_AddTask_Btn = New System.Windows.Forms.Button()
        Me.Cmb_TaskMode = New System.Windows.Forms.ComboBox()
        Me.Txt_TaskName = New System.Windows.Forms.TextBox()
        Me.AddTask_Lab_NAme = New System.Windows.Forms.Label()
        Me.AddTask_Mode_1 = New System.Windows.Forms.Panel()
        Me.Cmb_Country = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Txt_IDPath = New System.Windows.Forms.TextBox()
        Me.Lab_IDPath = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AddTask_Mode_0 = New System.Windows.Forms.Panel()
        Me.AddTask_Mode_0_PageEnd = New System.Windows.Forms.NumericUpDown()
        Me.AddTask_Mode_0_PageStart = New System.Windows.Forms.NumericUpDown()
        Me.AddTask_Mode_0_url = New System.Windows.Forms.TextBox()
        Me.AddTask_Mode_0_Lab_Page = New System.Windows.Forms.Label()
        Me.AddTask_Mode_0_Lab_url = New System.Windows.Forms.Label()
        Me.AddTask_Mode_0_Lab_To = New System.Windows.Forms.Label()
        Me.Pnl_4 = New System.Windows.Forms.Panel()
        Me.Lst_Task_listen = New Sy.UI.Control.ListViewEx()
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.TxtLog2 = New Sy.UI.Control.TextBox()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.NumThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumTimeInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnListenerStart = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Head_6_Other = New Sy.UI.Control.PictureBox()
        Me.Pnl_6 = New System.Windows.Forms.Panel()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.H6_Amazon = New System.Windows.Forms.CheckBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.H6_AliExpress_Detial = New System.Windows.Forms.CheckBox()
        Me.H6_AliExpress_List = New System.Windows.Forms.CheckBox()
        Me.Gpb_5_AutoUploadConfig = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.H6_Chk_AutoUpload = New System.Windows.Forms.CheckBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.H6_Txt_Log = New Sy.UI.Control.TextBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.H6_Chk_Main = New System.Windows.Forms.CheckBox()
        Me.H6_Chk_ID = New System.Windows.Forms.CheckBox()
        Me.H6_Chk_TaskName = New System.Windows.Forms.CheckBox()
        Me.H6_Chk_Platform = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Head_4_Sort = New Sy.UI.Control.PictureBox()
        Me.Head_5_Verification = New Sy.UI.Control.PictureBox()
        Me.Pnl_5 = New System.Windows.Forms.Panel()
        Me.Gpb_5_ProxyConfig = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cmb_Proxy = New System.Windows.Forms.ComboBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Txt_Neek = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Txt_Proxy = New System.Windows.Forms.TextBox()
        Me.Lab_Proxy = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Gpb_5_CollectConfig = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Gpb_5_BrowserIntervalConfig = New System.Windows.Forms.GroupBox()
        Me.Nud_5_BrowserInterval = New System.Windows.Forms.NumericUpDown()
        Me.Rdb_5_Browser = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Gpb_5_ThreadCountConfig = New System.Windows.Forms.GroupBox()
        Me.Nud_5_ThreadCount = New System.Windows.Forms.NumericUpDown()
        Me.Gpb_5_IntervalConfig = New System.Windows.Forms.GroupBox()
        Me.Nud_5_Interval = New System.Windows.Forms.NumericUpDown()
        Me.Rdb_5_Fast = New System.Windows.Forms.RadioButton()
        Me.Rdb_5_Slow = New System.Windows.Forms.RadioButton()
        Me.Gpb_5_CookieConfig = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.isCookie = New System.Windows.Forms.CheckBox()
        Me.Txt_Cookie = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Gpb_5_AutoCodeConfig = New System.Windows.Forms.GroupBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.H5_Txt_U = New System.Windows.Forms.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.H5_Cmb_CodingPlatform = New System.Windows.Forms.ComboBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.H5_Txt_P = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Head_3_Search = New Sy.UI.Control.PictureBox()
        Me.Pnl_3 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.threadsNum = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Txt_Store = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Ltv_SortTask = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Maxpage = New System.Windows.Forms.NumericUpDown()
        Me.Head_2_DownPic = New Sy.UI.Control.PictureBox()
        Me.Pnl_2 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Txt_Log2 = New Sy.UI.Control.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ListViewP = New Sy.UI.Control.ListViewEx()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Head_1_GetData = New Sy.UI.Control.PictureBox()
        Me.Ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Btn_Test = New System.Windows.Forms.Button()
        Me.Tmr_Proxy = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_TestYp = New System.Windows.Forms.Button()
        Me.StateBar1 = New Sy.UI.UserControl.StateBar()
        Me.Title1 = New Sy.UI.UserControl.IconTitleBar()
        Me.ListViewAdapter1 = New Sy.UI.Component.ListViewAdapter(Me.components)
        Me.DragDrop1 = New Sy.UI.Component.DragDrop(Me.components)
        Me.Pnl_1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.AddTask.SuspendLayout()
        Me.GTD_ExtTask.SuspendLayout()
        CType(Me.NUD_ExtTask_PageCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AddTask_Mode_1.SuspendLayout()
        Me.AddTask_Mode_0.SuspendLayout()
        CType(Me.AddTask_Mode_0_PageEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddTask_Mode_0_PageStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_4.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        CType(Me.NumThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumTimeInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.Head_6_Other, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_6.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.Gpb_5_AutoUploadConfig.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        CType(Me.Head_4_Sort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Head_5_Verification, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_5.SuspendLayout()
        Me.Gpb_5_ProxyConfig.SuspendLayout()
        Me.Gpb_5_CollectConfig.SuspendLayout()
        Me.Gpb_5_BrowserIntervalConfig.SuspendLayout()
        CType(Me.Nud_5_BrowserInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gpb_5_ThreadCountConfig.SuspendLayout()
        CType(Me.Nud_5_ThreadCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gpb_5_IntervalConfig.SuspendLayout()
        CType(Me.Nud_5_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gpb_5_CookieConfig.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Gpb_5_AutoCodeConfig.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.Head_3_Search, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.threadsNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.Maxpage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Head_2_DownPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Head_1_GetData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'OpenFileDialog
        Me.OpenFileDialog.FileName = "IDs.txt"
        Me.OpenFileDialog.Filter = "TXT文件|*.txt"
        Me.OpenFileDialog.Title = "载入ID文件"
        'Pnl_1
        Me.Pnl_1.Controls.Add(Me.Cko_CollectBig)
        Me.Pnl_1.Controls.Add(Me.But_ShowTaskData)
        Me.Pnl_1.Controls.Add(Me.But_Del)
        Me.Pnl_1.Controls.Add(Me.Chk_All)
        Me.Pnl_1.Controls.Add(Me.GroupBox3)
        Me.Pnl_1.Controls.Add(Me.GroupBox2)
        Me.Pnl_1.Controls.Add(Me.But_Stop)
        Me.Pnl_1.Controls.Add(Me.But_Operation)
        Me.Pnl_1.Controls.Add(Me.AddTask)
        Me.Pnl_1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Pnl_1.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_1.Name = "Pnl_1"
        Me.Pnl_1.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_1.TabIndex = 21
        'Cko_CollectBig
        Me.Cko_CollectBig.AutoSize = True
        Me.Cko_CollectBig.Location = New System.Drawing.Point(430, 376)
        Me.Cko_CollectBig.Name = "Cko_CollectBig"
        Me.Cko_CollectBig.Size = New System.Drawing.Size(135, 21)
        Me.Cko_CollectBig.TabIndex = 31
        Me.Cko_CollectBig.Text = "是否只采集高清大图"
        Me.Cko_CollectBig.UseVisualStyleBackColor = True
        'But_ShowTaskData
        Me.But_ShowTaskData.BackColor = System.Drawing.Color.White
        Me.But_ShowTaskData.Enabled = False
        Me.But_ShowTaskData.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.But_ShowTaskData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_ShowTaskData.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.But_ShowTaskData.ForeColor = System.Drawing.Color.MediumTurquoise
        Me.But_ShowTaskData.Location = New System.Drawing.Point(224, 370)
        Me.But_ShowTaskData.Name = "But_ShowTaskData"
        Me.But_ShowTaskData.Size = New System.Drawing.Size(160, 30)
        Me.But_ShowTaskData.TabIndex = 30
        Me.But_ShowTaskData.Text = "管理选中任务已采集数据"
        Me.But_ShowTaskData.UseVisualStyleBackColor = False
        'But_Del
        Me.But_Del.BackColor = System.Drawing.Color.White
        Me.But_Del.Enabled = False
        Me.But_Del.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.But_Del.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Del.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.But_Del.ForeColor = System.Drawing.Color.Red
        Me.But_Del.Location = New System.Drawing.Point(110, 370)
        Me.But_Del.Name = "But_Del"
        Me.But_Del.Size = New System.Drawing.Size(107, 30)
        Me.But_Del.TabIndex = 29
        Me.But_Del.Text = "删除选中任务"
        Me.But_Del.UseVisualStyleBackColor = False
        'Chk_All
        Me.Chk_All.AutoSize = True
        Me.Chk_All.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Chk_All.Location = New System.Drawing.Point(12, 375)
        Me.Chk_All.Name = "Chk_All"
        Me.Chk_All.Size = New System.Drawing.Size(92, 21)
        Me.Chk_All.TabIndex = 28
        Me.Chk_All.Text = "全选/全不选"
        Me.Chk_All.UseVisualStyleBackColor = True
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.Lst_Task)
        Me.GroupBox3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Green
        Me.GroupBox3.Location = New System.Drawing.Point(9, 98)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1003, 261)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "任务列表          -状态-未开始>初始中>采集中>完成"
        'Lst_Task
        Me.Lst_Task.BackColor = System.Drawing.SystemColors.Window
        Me.Lst_Task.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Lst_Task.CheckBoxes = True
        Me.Lst_Task.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.伪编号, Me.名称, Me.类型, Me.详情页, Me.Col_Extension, Me.Url, Me.状态, Me.完成进度, Me.编号})
        Me.Lst_Task.FullRowSelect = True
        Me.Lst_Task.GridLines = True
        Me.Lst_Task.HideSelection = False
        Me.Lst_Task.Location = New System.Drawing.Point(2, 19)
        Me.Lst_Task.MultiSelect = False
        Me.Lst_Task.Name = "Lst_Task"
        Me.Lst_Task.ProgressBackColor = System.Drawing.Color.Green
        Me.Lst_Task.ProgressColumnIndex = 7
        Me.Lst_Task.ProgressTextColor = System.Drawing.SystemColors.WindowText
        Me.Lst_Task.Size = New System.Drawing.Size(1000, 240)
        Me.Lst_Task.TabIndex = 0
        Me.Lst_Task.UseCompatibleStateImageBehavior = False
        Me.Lst_Task.View = System.Windows.Forms.View.Details
        '伪编号
        Me.伪编号.Text = "编号"
        Me.伪编号.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.伪编号.Width = 44
        '名称
        Me.名称.Text = "名称"
        Me.名称.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.名称.Width = 90
        '类型
        Me.类型.Text = "类型"
        Me.类型.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.类型.Width = 229
        '详情页
        Me.详情页.Text = "详情页"
        Me.详情页.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.详情页.Width = 57
        'Col_Extension
        Me.Col_Extension.Text = "扩展任务"
        Me.Col_Extension.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Col_Extension.Width = 66
        'Url
        Me.Url.Text = "采集信息"
        Me.Url.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Url.Width = 298
        '状态
        Me.状态.Text = "状态"
        Me.状态.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '完成进度
        Me.完成进度.Text = "完成进度"
        Me.完成进度.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.完成进度.Width = 130
        '编号
        Me.编号.Text = "内部编号"
        Me.编号.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.编号.Width = 0
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.Txt_Log)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Green
        Me.GroupBox2.Location = New System.Drawing.Point(11, 404)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1003, 105)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "运行状态输出"
        'Txt_Log
        Me.Txt_Log.BackColor = System.Drawing.Color.White
        Me.Txt_Log.BorderColor = New System.Nullable(Of System.Drawing.Color)(System.Drawing.Color.Black)
        Me.Txt_Log.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_Log.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Txt_Log.Location = New System.Drawing.Point(2, 14)
        Me.Txt_Log.Multiline = True
        Me.Txt_Log.Name = "Txt_Log"
        Me.Txt_Log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Log.Size = New System.Drawing.Size(1000, 89)
        Me.Txt_Log.TabIndex = 0
        Me.Txt_Log.WaterMark = ""
        'But_Stop
        Me.But_Stop.BackColor = System.Drawing.Color.White
        Me.But_Stop.Enabled = False
        Me.But_Stop.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.But_Stop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Stop.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.But_Stop.ForeColor = System.Drawing.Color.Red
        Me.But_Stop.Location = New System.Drawing.Point(791, 370)
        Me.But_Stop.Name = "But_Stop"
        Me.But_Stop.Size = New System.Drawing.Size(216, 30)
        Me.But_Stop.TabIndex = 24
        Me.But_Stop.Text = "重置任务"
        Me.But_Stop.UseVisualStyleBackColor = False
        'But_Operation
        Me.But_Operation.BackColor = System.Drawing.Color.White
        Me.But_Operation.Enabled = False
        Me.But_Operation.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.But_Operation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Operation.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.But_Operation.ForeColor = System.Drawing.Color.Green
        Me.But_Operation.Location = New System.Drawing.Point(566, 370)
        Me.But_Operation.Name = "But_Operation"
        Me.But_Operation.Size = New System.Drawing.Size(216, 30)
        Me.But_Operation.TabIndex = 23
        Me.But_Operation.Text = "开始抓取"
        Me.But_Operation.UseVisualStyleBackColor = False
        'AddTask
        Me.AddTask.Controls.Add(Me.Cmb_TaskPlatform)
        Me.AddTask.Controls.Add(Me.GTD_ExtTask)
        Me.AddTask.Controls.Add(Me.Chk_Info)
        Me.AddTask.Controls.Add(Me.Chk_ExtensionTask)
        Me.AddTask.Controls.Add(Me.GTD_AddTask_Btn)
        Me.AddTask.Controls.Add(Me.Cmb_TaskMode)
        Me.AddTask.Controls.Add(Me.Txt_TaskName)
        Me.AddTask.Controls.Add(Me.AddTask_Lab_NAme)
        Me.AddTask.Controls.Add(Me.AddTask_Mode_1)
        Me.AddTask.Controls.Add(Me.AddTask_Mode_0)
        Me.AddTask.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.AddTask.ForeColor = System.Drawing.Color.Green
        Me.AddTask.Location = New System.Drawing.Point(10, 4)
        Me.AddTask.Name = "AddTask"
        Me.AddTask.Size = New System.Drawing.Size(1003, 88)
        Me.AddTask.TabIndex = 22
        Me.AddTask.TabStop = False
        Me.AddTask.Text = "采集设置"
        'Cmb_TaskPlatform
        Me.Cmb_TaskPlatform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_TaskPlatform.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_TaskPlatform.FormattingEnabled = True
        Me.Cmb_TaskPlatform.Location = New System.Drawing.Point(11, 54)
        Me.Cmb_TaskPlatform.Name = "Cmb_TaskPlatform"
        Me.Cmb_TaskPlatform.Size = New System.Drawing.Size(110, 20)
        Me.Cmb_TaskPlatform.TabIndex = 41
        'GTD_ExtTask
        Me.GTD_ExtTask.Controls.Add(Me.AddTask_Coment_isAll)
        Me.GTD_ExtTask.Controls.Add(Me.GTD_AddTask_Coment_Lab_Fifter)
        Me.GTD_ExtTask.Controls.Add(Me.AddTask_Coment_isTop)
        Me.GTD_ExtTask.Controls.Add(Me.GTD_AddTask_Coment_Lab_Sort)
        Me.GTD_ExtTask.Controls.Add(Me.NUD_ExtTask_PageCount)
        Me.GTD_ExtTask.Controls.Add(Me.Lab_ExtTask_PageCount)
        Me.GTD_ExtTask.Enabled = False
        Me.GTD_ExtTask.Location = New System.Drawing.Point(358, 11)
        Me.GTD_ExtTask.Name = "GTD_ExtTask"
        Me.GTD_ExtTask.Size = New System.Drawing.Size(521, 36)
        Me.GTD_ExtTask.TabIndex = 40
        'AddTask_Coment_isAll
        Me.AddTask_Coment_isAll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AddTask_Coment_isAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddTask_Coment_isAll.FormattingEnabled = True
        Me.AddTask_Coment_isAll.Items.AddRange(New Object() {"All reviewers", "Verified purchase only"})
        Me.AddTask_Coment_isAll.Location = New System.Drawing.Point(406, 7)
        Me.AddTask_Coment_isAll.Name = "AddTask_Coment_isAll"
        Me.AddTask_Coment_isAll.Size = New System.Drawing.Size(106, 20)
        Me.AddTask_Coment_isAll.TabIndex = 43
        'GTD_AddTask_Coment_Lab_Fifter
        Me.GTD_AddTask_Coment_Lab_Fifter.AutoSize = True
        Me.GTD_AddTask_Coment_Lab_Fifter.ForeColor = System.Drawing.Color.Black
        Me.GTD_AddTask_Coment_Lab_Fifter.Location = New System.Drawing.Point(334, 12)
        Me.GTD_AddTask_Coment_Lab_Fifter.Name = "GTD_AddTask_Coment_Lab_Fifter"
        Me.GTD_AddTask_Coment_Lab_Fifter.Size = New System.Drawing.Size(77, 12)
        Me.GTD_AddTask_Coment_Lab_Fifter.TabIndex = 42
        Me.GTD_AddTask_Coment_Lab_Fifter.Text = "评论页过滤："
        'AddTask_Coment_isTop
        Me.AddTask_Coment_isTop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AddTask_Coment_isTop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddTask_Coment_isTop.FormattingEnabled = True
        Me.AddTask_Coment_isTop.Items.AddRange(New Object() {"TOP", "Most recent"})
        Me.AddTask_Coment_isTop.Location = New System.Drawing.Point(232, 8)
        Me.AddTask_Coment_isTop.Name = "AddTask_Coment_isTop"
        Me.AddTask_Coment_isTop.Size = New System.Drawing.Size(90, 20)
        Me.AddTask_Coment_isTop.TabIndex = 40
        'GTD_AddTask_Coment_Lab_Sort
        Me.GTD_AddTask_Coment_Lab_Sort.AutoSize = True
        Me.GTD_AddTask_Coment_Lab_Sort.ForeColor = System.Drawing.Color.Black
        Me.GTD_AddTask_Coment_Lab_Sort.Location = New System.Drawing.Point(159, 12)
        Me.GTD_AddTask_Coment_Lab_Sort.Name = "GTD_AddTask_Coment_Lab_Sort"
        Me.GTD_AddTask_Coment_Lab_Sort.Size = New System.Drawing.Size(77, 12)
        Me.GTD_AddTask_Coment_Lab_Sort.TabIndex = 39
        Me.GTD_AddTask_Coment_Lab_Sort.Text = "评论页排序："
        'NUD_ExtTask_PageCount
        Me.NUD_ExtTask_PageCount.Location = New System.Drawing.Point(111, 8)
        Me.NUD_ExtTask_PageCount.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_ExtTask_PageCount.Name = "NUD_ExtTask_PageCount"
        Me.NUD_ExtTask_PageCount.Size = New System.Drawing.Size(42, 21)
        Me.NUD_ExtTask_PageCount.TabIndex = 38
        Me.NUD_ExtTask_PageCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Lab_ExtTask_PageCount
        Me.Lab_ExtTask_PageCount.AutoSize = True
        Me.Lab_ExtTask_PageCount.ForeColor = System.Drawing.Color.Black
        Me.Lab_ExtTask_PageCount.Location = New System.Drawing.Point(0, 11)
        Me.Lab_ExtTask_PageCount.Name = "Lab_ExtTask_PageCount"
        Me.Lab_ExtTask_PageCount.Size = New System.Drawing.Size(119, 12)
        Me.Lab_ExtTask_PageCount.TabIndex = 37
        Me.Lab_ExtTask_PageCount.Text = "评论页数(20条/页)："
        'Chk_Info
        Me.Chk_Info.AutoSize = True
        Me.Chk_Info.Checked = True
        Me.Chk_Info.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Info.ForeColor = System.Drawing.Color.Black
        Me.Chk_Info.Location = New System.Drawing.Point(242, 22)
        Me.Chk_Info.Name = "Chk_Info"
        Me.Chk_Info.Size = New System.Drawing.Size(60, 16)
        Me.Chk_Info.TabIndex = 39
        Me.Chk_Info.Text = "详情页"
        Me.Ttp.SetToolTip(Me.Chk_Info, "产品名称、价格范围、简介、介绍、产品图片及细节图")
        Me.Chk_Info.UseVisualStyleBackColor = True
        'Chk_ExtensionTask
        Me.Chk_ExtensionTask.AutoSize = True
        Me.Chk_ExtensionTask.ForeColor = System.Drawing.Color.Black
        Me.Chk_ExtensionTask.Location = New System.Drawing.Point(311, 21)
        Me.Chk_ExtensionTask.Name = "Chk_ExtensionTask"
        Me.Chk_ExtensionTask.Size = New System.Drawing.Size(48, 16)
        Me.Chk_ExtensionTask.TabIndex = 38
        Me.Chk_ExtensionTask.Text = "评论"
        Me.Chk_ExtensionTask.UseVisualStyleBackColor = True
        'GTD_AddTask_Btn
        Me.GTD_AddTask_Btn.BackColor = System.Drawing.Color.White
        Me.GTD_AddTask_Btn.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.GTD_AddTask_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GTD_AddTask_Btn.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GTD_AddTask_Btn.ForeColor = System.Drawing.Color.Black
        Me.GTD_AddTask_Btn.Location = New System.Drawing.Point(885, 11)
        Me.GTD_AddTask_Btn.Name = "GTD_AddTask_Btn"
        Me.GTD_AddTask_Btn.Size = New System.Drawing.Size(107, 71)
        Me.GTD_AddTask_Btn.TabIndex = 27
        Me.GTD_AddTask_Btn.Text = "新增任务"
        Me.GTD_AddTask_Btn.UseVisualStyleBackColor = False
        'Cmb_TaskMode
        Me.Cmb_TaskMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_TaskMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_TaskMode.FormattingEnabled = True
        Me.Cmb_TaskMode.Location = New System.Drawing.Point(127, 53)
        Me.Cmb_TaskMode.Name = "Cmb_TaskMode"
        Me.Cmb_TaskMode.Size = New System.Drawing.Size(106, 20)
        Me.Cmb_TaskMode.TabIndex = 22
        'Txt_TaskName
        Me.Txt_TaskName.Location = New System.Drawing.Point(78, 22)
        Me.Txt_TaskName.Name = "Txt_TaskName"
        Me.Txt_TaskName.Size = New System.Drawing.Size(155, 21)
        Me.Txt_TaskName.TabIndex = 18
        'AddTask_Lab_NAme
        Me.AddTask_Lab_NAme.AutoSize = True
        Me.AddTask_Lab_NAme.ForeColor = System.Drawing.Color.Black
        Me.AddTask_Lab_NAme.Location = New System.Drawing.Point(9, 25)
        Me.AddTask_Lab_NAme.Name = "AddTask_Lab_NAme"
        Me.AddTask_Lab_NAme.Size = New System.Drawing.Size(65, 12)
        Me.AddTask_Lab_NAme.TabIndex = 17
        Me.AddTask_Lab_NAme.Text = "任务名称："
        'AddTask_Mode_1
        Me.AddTask_Mode_1.Controls.Add(Me.Cmb_Country)
        Me.AddTask_Mode_1.Controls.Add(Me.Button2)
        Me.AddTask_Mode_1.Controls.Add(Me.Txt_IDPath)
        Me.AddTask_Mode_1.Controls.Add(Me.Lab_IDPath)
        Me.AddTask_Mode_1.Controls.Add(Me.Label1)
        Me.AddTask_Mode_1.Location = New System.Drawing.Point(242, 45)
        Me.AddTask_Mode_1.Name = "AddTask_Mode_1"
        Me.AddTask_Mode_1.Size = New System.Drawing.Size(637, 40)
        Me.AddTask_Mode_1.TabIndex = 23
        'Cmb_Country
        Me.Cmb_Country.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Country.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cmb_Country.FormattingEnabled = True
        Me.Cmb_Country.Location = New System.Drawing.Point(37, 9)
        Me.Cmb_Country.Name = "Cmb_Country"
        Me.Cmb_Country.Size = New System.Drawing.Size(121, 20)
        Me.Cmb_Country.TabIndex = 44
        'Button2
        Me.Button2.BackColor = System.Drawing.Color.White
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button2.Location = New System.Drawing.Point(567, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(61, 25)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "选择..."
        Me.Button2.UseVisualStyleBackColor = False
        'Txt_IDPath
        Me.Txt_IDPath.Location = New System.Drawing.Point(227, 9)
        Me.Txt_IDPath.Name = "Txt_IDPath"
        Me.Txt_IDPath.Size = New System.Drawing.Size(334, 21)
        Me.Txt_IDPath.TabIndex = 19
        'Lab_IDPath
        Me.Lab_IDPath.AutoSize = True
        Me.Lab_IDPath.ForeColor = System.Drawing.Color.Black
        Me.Lab_IDPath.Location = New System.Drawing.Point(164, 13)
        Me.Lab_IDPath.Name = "Lab_IDPath"
        Me.Lab_IDPath.Size = New System.Drawing.Size(65, 12)
        Me.Lab_IDPath.TabIndex = 17
        Me.Lab_IDPath.Text = "Asin文件："
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "国家:"
        'AddTask_Mode_0
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_PageEnd)
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_PageStart)
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_url)
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_Lab_Page)
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_Lab_url)
        Me.AddTask_Mode_0.Controls.Add(Me.AddTask_Mode_0_Lab_To)
        Me.AddTask_Mode_0.Location = New System.Drawing.Point(242, 45)
        Me.AddTask_Mode_0.Name = "AddTask_Mode_0"
        Me.AddTask_Mode_0.Size = New System.Drawing.Size(637, 40)
        Me.AddTask_Mode_0.TabIndex = 19
        'AddTask_Mode_0_PageEnd
        Me.AddTask_Mode_0_PageEnd.Location = New System.Drawing.Point(586, 9)
        Me.AddTask_Mode_0_PageEnd.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.AddTask_Mode_0_PageEnd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AddTask_Mode_0_PageEnd.Name = "AddTask_Mode_0_PageEnd"
        Me.AddTask_Mode_0_PageEnd.Size = New System.Drawing.Size(42, 21)
        Me.AddTask_Mode_0_PageEnd.TabIndex = 22
        Me.AddTask_Mode_0_PageEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AddTask_Mode_0_PageEnd.Value = New Decimal(New Integer() {5, 0, 0, 0})
        'AddTask_Mode_0_PageStart
        Me.AddTask_Mode_0_PageStart.Location = New System.Drawing.Point(536, 9)
        Me.AddTask_Mode_0_PageStart.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.AddTask_Mode_0_PageStart.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AddTask_Mode_0_PageStart.Name = "AddTask_Mode_0_PageStart"
        Me.AddTask_Mode_0_PageStart.Size = New System.Drawing.Size(42, 21)
        Me.AddTask_Mode_0_PageStart.TabIndex = 20
        Me.AddTask_Mode_0_PageStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AddTask_Mode_0_PageStart.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'AddTask_Mode_0_url
        Me.AddTask_Mode_0_url.Location = New System.Drawing.Point(67, 9)
        Me.AddTask_Mode_0_url.Name = "AddTask_Mode_0_url"
        Me.AddTask_Mode_0_url.Size = New System.Drawing.Size(416, 21)
        Me.AddTask_Mode_0_url.TabIndex = 19
        'AddTask_Mode_0_Lab_Page
        Me.AddTask_Mode_0_Lab_Page.AutoSize = True
        Me.AddTask_Mode_0_Lab_Page.ForeColor = System.Drawing.Color.Black
        Me.AddTask_Mode_0_Lab_Page.Location = New System.Drawing.Point(489, 12)
        Me.AddTask_Mode_0_Lab_Page.Name = "AddTask_Mode_0_Lab_Page"
        Me.AddTask_Mode_0_Lab_Page.Size = New System.Drawing.Size(53, 12)
        Me.AddTask_Mode_0_Lab_Page.TabIndex = 18
        Me.AddTask_Mode_0_Lab_Page.Text = "采集页："
        'AddTask_Mode_0_Lab_url
        Me.AddTask_Mode_0_Lab_url.AutoSize = True
        Me.AddTask_Mode_0_Lab_url.ForeColor = System.Drawing.Color.Black
        Me.AddTask_Mode_0_Lab_url.Location = New System.Drawing.Point(6, 12)
        Me.AddTask_Mode_0_Lab_url.Name = "AddTask_Mode_0_Lab_url"
        Me.AddTask_Mode_0_Lab_url.Size = New System.Drawing.Size(65, 12)
        Me.AddTask_Mode_0_Lab_url.TabIndex = 17
        Me.AddTask_Mode_0_Lab_url.Text = "列表网址："
        'AddTask_Mode_0_Lab_To
        Me.AddTask_Mode_0_Lab_To.AutoSize = True
        Me.AddTask_Mode_0_Lab_To.ForeColor = System.Drawing.Color.Black
        Me.AddTask_Mode_0_Lab_To.Location = New System.Drawing.Point(576, 13)
        Me.AddTask_Mode_0_Lab_To.Name = "AddTask_Mode_0_Lab_To"
        Me.AddTask_Mode_0_Lab_To.Size = New System.Drawing.Size(11, 12)
        Me.AddTask_Mode_0_Lab_To.TabIndex = 21
        Me.AddTask_Mode_0_Lab_To.Text = "-"
        'Pnl_4
        Me.Pnl_4.Controls.Add(Me.Lst_Task_listen)
        Me.Pnl_4.Controls.Add(Me.GroupBox22)
        Me.Pnl_4.Controls.Add(Me.GroupBox21)
        Me.Pnl_4.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_4.Name = "Pnl_4"
        Me.Pnl_4.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_4.TabIndex = 41
        Me.Pnl_4.Visible = False
        'Lst_Task_listen
        Me.Lst_Task_listen.BackColor = System.Drawing.SystemColors.Window
        Me.Lst_Task_listen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Lst_Task_listen.CheckBoxes = True
        Me.Lst_Task_listen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.Lst_Task_listen.FullRowSelect = True
        Me.Lst_Task_listen.GridLines = True
        Me.Lst_Task_listen.HideSelection = False
        Me.Lst_Task_listen.Location = New System.Drawing.Point(12, 3)
        Me.Lst_Task_listen.MultiSelect = False
        Me.Lst_Task_listen.Name = "Lst_Task_listen"
        Me.Lst_Task_listen.ProgressBackColor = System.Drawing.Color.Green
        Me.Lst_Task_listen.ProgressColumnIndex = 7
        Me.Lst_Task_listen.ProgressTextColor = System.Drawing.SystemColors.WindowText
        Me.Lst_Task_listen.Size = New System.Drawing.Size(1000, 283)
        Me.Lst_Task_listen.TabIndex = 28
        Me.Lst_Task_listen.UseCompatibleStateImageBehavior = False
        Me.Lst_Task_listen.View = System.Windows.Forms.View.Details
        'ColumnHeader8
        Me.ColumnHeader8.Text = "编号"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader8.Width = 50
        'ColumnHeader9
        Me.ColumnHeader9.Text = "名称"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader9.Width = 90
        'ColumnHeader10
        Me.ColumnHeader10.Text = "类型"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader10.Width = 106
        'ColumnHeader11
        Me.ColumnHeader11.Text = "详情页"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader11.Width = 57
        'ColumnHeader12
        Me.ColumnHeader12.Text = "评论"
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader12.Width = 83
        'ColumnHeader13
        Me.ColumnHeader13.Text = "采集信息"
        Me.ColumnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader13.Width = 396
        'ColumnHeader14
        Me.ColumnHeader14.Text = "状态"
        Me.ColumnHeader14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'ColumnHeader15
        Me.ColumnHeader15.Text = "完成进度"
        Me.ColumnHeader15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader15.Width = 130
        'ColumnHeader16
        Me.ColumnHeader16.Text = "内部编号"
        Me.ColumnHeader16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader16.Width = 0
        'GroupBox22
        Me.GroupBox22.Controls.Add(Me.TxtLog2)
        Me.GroupBox22.ForeColor = System.Drawing.Color.Green
        Me.GroupBox22.Location = New System.Drawing.Point(9, 358)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(1003, 152)
        Me.GroupBox22.TabIndex = 27
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "运行状态输出"
        'TxtLog2
        Me.TxtLog2.BackColor = System.Drawing.Color.White
        Me.TxtLog2.BorderColor = New System.Nullable(Of System.Drawing.Color)(System.Drawing.Color.Black)
        Me.TxtLog2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLog2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtLog2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLog2.Location = New System.Drawing.Point(3, 17)
        Me.TxtLog2.Multiline = True
        Me.TxtLog2.Name = "TxtLog2"
        Me.TxtLog2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtLog2.Size = New System.Drawing.Size(997, 132)
        Me.TxtLog2.TabIndex = 0
        Me.TxtLog2.WaterMark = ""
        'GroupBox21
        Me.GroupBox21.Controls.Add(Me.Button7)
        Me.GroupBox21.Controls.Add(Me.NumThreshold)
        Me.GroupBox21.Controls.Add(Me.Label4)
        Me.GroupBox21.Controls.Add(Me.NumTimeInterval)
        Me.GroupBox21.Controls.Add(Me.Label3)
        Me.GroupBox21.Controls.Add(Me.BtnListenerStart)
        Me.GroupBox21.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox21.ForeColor = System.Drawing.Color.Green
        Me.GroupBox21.Location = New System.Drawing.Point(9, 292)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(1003, 60)
        Me.GroupBox21.TabIndex = 23
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "监控设置"
        'Button7
        Me.Button7.BackColor = System.Drawing.Color.White
        Me.Button7.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.MediumTurquoise
        Me.Button7.Location = New System.Drawing.Point(287, 16)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(182, 30)
        Me.Button7.TabIndex = 38
        Me.Button7.Text = "查看选中任务已采集数据"
        Me.Button7.UseVisualStyleBackColor = False
        'NumThreshold
        Me.NumThreshold.Location = New System.Drawing.Point(216, 21)
        Me.NumThreshold.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumThreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumThreshold.Name = "NumThreshold"
        Me.NumThreshold.Size = New System.Drawing.Size(47, 23)
        Me.NumThreshold.TabIndex = 36
        Me.NumThreshold.Value = New Decimal(New Integer() {10, 0, 0, 0})
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(154, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 17)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "上报阈值："
        'NumTimeInterval
        Me.NumTimeInterval.Location = New System.Drawing.Point(91, 21)
        Me.NumTimeInterval.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumTimeInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumTimeInterval.Name = "NumTimeInterval"
        Me.NumTimeInterval.Size = New System.Drawing.Size(47, 23)
        Me.NumTimeInterval.TabIndex = 28
        Me.NumTimeInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(9, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 17)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "监控间隔(分)："
        'BtnListenerStart
        Me.BtnListenerStart.BackColor = System.Drawing.Color.White
        Me.BtnListenerStart.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.BtnListenerStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnListenerStart.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnListenerStart.ForeColor = System.Drawing.Color.Black
        Me.BtnListenerStart.Location = New System.Drawing.Point(879, 14)
        Me.BtnListenerStart.Name = "BtnListenerStart"
        Me.BtnListenerStart.Size = New System.Drawing.Size(118, 40)
        Me.BtnListenerStart.TabIndex = 27
        Me.BtnListenerStart.Text = "开   始"
        Me.BtnListenerStart.UseVisualStyleBackColor = False
        'Panel2
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Head_6_Other)
        Me.Panel2.Controls.Add(Me.Head_4_Sort)
        Me.Panel2.Controls.Add(Me.Head_5_Verification)
        Me.Panel2.Controls.Add(Me.Head_3_Search)
        Me.Panel2.Controls.Add(Me.Head_2_DownPic)
        Me.Panel2.Controls.Add(Me.Head_1_GetData)
        Me.Panel2.Location = New System.Drawing.Point(0, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1024, 35)
        Me.Panel2.TabIndex = 22
        'Head_6_Other
        Me.Head_6_Other.Image = My.Resources.Resources.H6_N
        Me.Head_6_Other.Image_Leave = My.Resources.Resources.H6_N
        Me.Head_6_Other.Image_MouseDown = My.Resources.Resources.H6_D
        Me.Head_6_Other.Image_MouseEnter = My.Resources.Resources.H6_E
        Me.Head_6_Other.LinkPanel = Me.Pnl_6
        Me.Head_6_Other.LinkPanelTag = ""
        Me.Head_6_Other.LinkPanelVisible = True
        Me.Head_6_Other.Location = New System.Drawing.Point(765, 0)
        Me.Head_6_Other.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_6_Other.Name = "Head_6_Other"
        Me.Head_6_Other.Size = New System.Drawing.Size(150, 35)
        Me.Head_6_Other.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_6_Other.TabIndex = 4
        Me.Head_6_Other.TabStop = False
        'Pnl_6
        Me.Pnl_6.Controls.Add(Me.GroupBox20)
        Me.Pnl_6.Controls.Add(Me.GroupBox19)
        Me.Pnl_6.Controls.Add(Me.Gpb_5_AutoUploadConfig)
        Me.Pnl_6.Controls.Add(Me.GroupBox16)
        Me.Pnl_6.Controls.Add(Me.GroupBox18)
        Me.Pnl_6.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_6.Name = "Pnl_6"
        Me.Pnl_6.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_6.TabIndex = 42
        Me.Pnl_6.Visible = False
        'GroupBox20
        Me.GroupBox20.Controls.Add(Me.H6_Amazon)
        Me.GroupBox20.ForeColor = System.Drawing.Color.Green
        Me.GroupBox20.Location = New System.Drawing.Point(10, 169)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(121, 74)
        Me.GroupBox20.TabIndex = 56
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "亚马逊采集设置"
        'H6_Amazon
        Me.H6_Amazon.AutoSize = True
        Me.H6_Amazon.Checked = True
        Me.H6_Amazon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.H6_Amazon.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Amazon.Location = New System.Drawing.Point(18, 30)
        Me.H6_Amazon.Name = "H6_Amazon"
        Me.H6_Amazon.Size = New System.Drawing.Size(84, 16)
        Me.H6_Amazon.TabIndex = 53
        Me.H6_Amazon.Text = "列表页价格"
        Me.H6_Amazon.UseVisualStyleBackColor = True
        'GroupBox19
        Me.GroupBox19.Controls.Add(Me.H6_AliExpress_Detial)
        Me.GroupBox19.Controls.Add(Me.H6_AliExpress_List)
        Me.GroupBox19.ForeColor = System.Drawing.Color.Green
        Me.GroupBox19.Location = New System.Drawing.Point(138, 169)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(190, 74)
        Me.GroupBox19.TabIndex = 55
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "速卖代理设置"
        'H6_AliExpress_Detial
        Me.H6_AliExpress_Detial.AutoSize = True
        Me.H6_AliExpress_Detial.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_AliExpress_Detial.Location = New System.Drawing.Point(113, 32)
        Me.H6_AliExpress_Detial.Name = "H6_AliExpress_Detial"
        Me.H6_AliExpress_Detial.Size = New System.Drawing.Size(60, 16)
        Me.H6_AliExpress_Detial.TabIndex = 54
        Me.H6_AliExpress_Detial.Text = "详细页"
        Me.H6_AliExpress_Detial.UseVisualStyleBackColor = True
        'H6_AliExpress_List
        Me.H6_AliExpress_List.AutoSize = True
        Me.H6_AliExpress_List.Checked = True
        Me.H6_AliExpress_List.CheckState = System.Windows.Forms.CheckState.Checked
        Me.H6_AliExpress_List.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_AliExpress_List.Location = New System.Drawing.Point(32, 32)
        Me.H6_AliExpress_List.Name = "H6_AliExpress_List"
        Me.H6_AliExpress_List.Size = New System.Drawing.Size(60, 16)
        Me.H6_AliExpress_List.TabIndex = 53
        Me.H6_AliExpress_List.Text = "列表页"
        Me.H6_AliExpress_List.UseVisualStyleBackColor = True
        'Gpb_5_AutoUploadConfig
        Me.Gpb_5_AutoUploadConfig.Controls.Add(Me.Label8)
        Me.Gpb_5_AutoUploadConfig.Controls.Add(Me.H6_Chk_AutoUpload)
        Me.Gpb_5_AutoUploadConfig.Enabled = False
        Me.Gpb_5_AutoUploadConfig.ForeColor = System.Drawing.Color.Green
        Me.Gpb_5_AutoUploadConfig.Location = New System.Drawing.Point(9, 85)
        Me.Gpb_5_AutoUploadConfig.Name = "Gpb_5_AutoUploadConfig"
        Me.Gpb_5_AutoUploadConfig.Size = New System.Drawing.Size(1003, 74)
        Me.Gpb_5_AutoUploadConfig.TabIndex = 54
        Me.Gpb_5_AutoUploadConfig.TabStop = False
        Me.Gpb_5_AutoUploadConfig.Text = "采集数据自动提交:"
        'Label8
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(521, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(400, 21)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "*开启时，采集产品数据会自动上传到管理后台，方便即时编辑。"
        'H6_Chk_AutoUpload
        Me.H6_Chk_AutoUpload.AutoSize = True
        Me.H6_Chk_AutoUpload.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Chk_AutoUpload.Location = New System.Drawing.Point(56, 32)
        Me.H6_Chk_AutoUpload.Name = "H6_Chk_AutoUpload"
        Me.H6_Chk_AutoUpload.Size = New System.Drawing.Size(48, 16)
        Me.H6_Chk_AutoUpload.TabIndex = 52
        Me.H6_Chk_AutoUpload.Text = "启用"
        Me.H6_Chk_AutoUpload.UseVisualStyleBackColor = True
        'GroupBox16
        Me.GroupBox16.Controls.Add(Me.H6_Txt_Log)
        Me.GroupBox16.ForeColor = System.Drawing.Color.Green
        Me.GroupBox16.Location = New System.Drawing.Point(9, 251)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(1003, 259)
        Me.GroupBox16.TabIndex = 27
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "运行状态输出"
        'H6_Txt_Log
        Me.H6_Txt_Log.BackColor = System.Drawing.Color.White
        Me.H6_Txt_Log.BorderColor = New System.Nullable(Of System.Drawing.Color)(System.Drawing.Color.Black)
        Me.H6_Txt_Log.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.H6_Txt_Log.Dock = System.Windows.Forms.DockStyle.Fill
        Me.H6_Txt_Log.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.H6_Txt_Log.Location = New System.Drawing.Point(3, 17)
        Me.H6_Txt_Log.Multiline = True
        Me.H6_Txt_Log.Name = "H6_Txt_Log"
        Me.H6_Txt_Log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.H6_Txt_Log.Size = New System.Drawing.Size(997, 239)
        Me.H6_Txt_Log.TabIndex = 0
        Me.H6_Txt_Log.WaterMark = ""
        'GroupBox18
        Me.GroupBox18.Controls.Add(Me.Label13)
        Me.GroupBox18.Controls.Add(Me.H6_Chk_Main)
        Me.GroupBox18.Controls.Add(Me.H6_Chk_ID)
        Me.GroupBox18.Controls.Add(Me.H6_Chk_TaskName)
        Me.GroupBox18.Controls.Add(Me.H6_Chk_Platform)
        Me.GroupBox18.Controls.Add(Me.Label11)
        Me.GroupBox18.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox18.ForeColor = System.Drawing.Color.Green
        Me.GroupBox18.Location = New System.Drawing.Point(9, 3)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(1003, 74)
        Me.GroupBox18.TabIndex = 23
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "图片保存路径"
        'Label13
        Me.Label13.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(518, 31)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 21)
        Me.Label13.TabIndex = 55
        Me.Label13.Text = "*根据使用习惯配置图片存放路径，平台，任务名，商品ID，主图。"
        'H6_Chk_Main
        Me.H6_Chk_Main.AutoSize = True
        Me.H6_Chk_Main.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Chk_Main.Location = New System.Drawing.Point(366, 33)
        Me.H6_Chk_Main.Name = "H6_Chk_Main"
        Me.H6_Chk_Main.Size = New System.Drawing.Size(78, 16)
        Me.H6_Chk_Main.TabIndex = 32
        Me.H6_Chk_Main.Text = "IsMainPic"
        Me.H6_Chk_Main.UseVisualStyleBackColor = True
        'H6_Chk_ID
        Me.H6_Chk_ID.AutoSize = True
        Me.H6_Chk_ID.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Chk_ID.Location = New System.Drawing.Point(279, 33)
        Me.H6_Chk_ID.Name = "H6_Chk_ID"
        Me.H6_Chk_ID.Size = New System.Drawing.Size(90, 16)
        Me.H6_Chk_ID.TabIndex = 31
        Me.H6_Chk_ID.Text = "Product ID\"
        Me.H6_Chk_ID.UseVisualStyleBackColor = True
        'H6_Chk_TaskName
        Me.H6_Chk_TaskName.AutoSize = True
        Me.H6_Chk_TaskName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Chk_TaskName.Location = New System.Drawing.Point(204, 33)
        Me.H6_Chk_TaskName.Name = "H6_Chk_TaskName"
        Me.H6_Chk_TaskName.Size = New System.Drawing.Size(78, 16)
        Me.H6_Chk_TaskName.TabIndex = 30
        Me.H6_Chk_TaskName.Text = "TaskName\"
        Me.H6_Chk_TaskName.UseVisualStyleBackColor = True
        'H6_Chk_Platform
        Me.H6_Chk_Platform.AutoSize = True
        Me.H6_Chk_Platform.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.H6_Chk_Platform.Location = New System.Drawing.Point(129, 33)
        Me.H6_Chk_Platform.Name = "H6_Chk_Platform"
        Me.H6_Chk_Platform.Size = New System.Drawing.Size(78, 16)
        Me.H6_Chk_Platform.TabIndex = 30
        Me.H6_Chk_Platform.Text = "Platform\"
        Me.H6_Chk_Platform.UseVisualStyleBackColor = True
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(53, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "RootDir\Pic\"
        'Head_4_Sort
        Me.Head_4_Sort.Image = My.Resources.Resources.menu6_2
        Me.Head_4_Sort.Image_Leave = My.Resources.Resources.menu6_2
        Me.Head_4_Sort.Image_MouseDown = My.Resources.Resources.menu6
        Me.Head_4_Sort.Image_MouseEnter = My.Resources.Resources.menu6_1
        Me.Head_4_Sort.LinkPanel = Me.Pnl_4
        Me.Head_4_Sort.LinkPanelTag = ""
        Me.Head_4_Sort.LinkPanelVisible = True
        Me.Head_4_Sort.Location = New System.Drawing.Point(459, 0)
        Me.Head_4_Sort.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_4_Sort.Name = "Head_4_Sort"
        Me.Head_4_Sort.Size = New System.Drawing.Size(150, 35)
        Me.Head_4_Sort.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_4_Sort.TabIndex = 3
        Me.Head_4_Sort.TabStop = False
        'Head_5_Verification
        Me.Head_5_Verification.Image = My.Resources.Resources.H5_N
        Me.Head_5_Verification.Image_Leave = My.Resources.Resources.H5_N
        Me.Head_5_Verification.Image_MouseDown = My.Resources.Resources.H5_D
        Me.Head_5_Verification.Image_MouseEnter = My.Resources.Resources.H5_E
        Me.Head_5_Verification.LinkPanel = Me.Pnl_5
        Me.Head_5_Verification.LinkPanelTag = ""
        Me.Head_5_Verification.LinkPanelVisible = True
        Me.Head_5_Verification.Location = New System.Drawing.Point(612, 0)
        Me.Head_5_Verification.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_5_Verification.Name = "Head_5_Verification"
        Me.Head_5_Verification.Size = New System.Drawing.Size(150, 35)
        Me.Head_5_Verification.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_5_Verification.TabIndex = 3
        Me.Head_5_Verification.TabStop = False
        'Pnl_5
        Me.Pnl_5.Controls.Add(Me.Gpb_5_ProxyConfig)
        Me.Pnl_5.Controls.Add(Me.Gpb_5_CollectConfig)
        Me.Pnl_5.Controls.Add(Me.Gpb_5_CookieConfig)
        Me.Pnl_5.Controls.Add(Me.GroupBox7)
        Me.Pnl_5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Pnl_5.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_5.Name = "Pnl_5"
        Me.Pnl_5.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_5.TabIndex = 25
        Me.Pnl_5.Visible = False
        'Gpb_5_ProxyConfig
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Label9)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Cmb_Proxy)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.ProgressBar1)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Txt_Neek)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Label14)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Txt_Proxy)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Lab_Proxy)
        Me.Gpb_5_ProxyConfig.Controls.Add(Me.Label15)
        Me.Gpb_5_ProxyConfig.ForeColor = System.Drawing.Color.Green
        Me.Gpb_5_ProxyConfig.Location = New System.Drawing.Point(12, 177)
        Me.Gpb_5_ProxyConfig.Name = "Gpb_5_ProxyConfig"
        Me.Gpb_5_ProxyConfig.Size = New System.Drawing.Size(449, 198)
        Me.Gpb_5_ProxyConfig.TabIndex = 53
        Me.Gpb_5_ProxyConfig.TabStop = False
        Me.Gpb_5_ProxyConfig.Text = "代理设置:"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(13, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 17)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "选择平台:"
        'Cmb_Proxy
        Me.Cmb_Proxy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Proxy.FormattingEnabled = True
        Me.Cmb_Proxy.Location = New System.Drawing.Point(77, 26)
        Me.Cmb_Proxy.Name = "Cmb_Proxy"
        Me.Cmb_Proxy.Size = New System.Drawing.Size(138, 25)
        Me.Cmb_Proxy.TabIndex = 54
        'ProgressBar1
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(221, 26)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(222, 25)
        Me.ProgressBar1.TabIndex = 33
        'Txt_Neek
        Me.Txt_Neek.Location = New System.Drawing.Point(77, 66)
        Me.Txt_Neek.Name = "Txt_Neek"
        Me.Txt_Neek.Size = New System.Drawing.Size(366, 23)
        Me.Txt_Neek.TabIndex = 32
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(30, 69)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 17)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Neek:"
        'Txt_Proxy
        Me.Txt_Proxy.Location = New System.Drawing.Point(77, 104)
        Me.Txt_Proxy.Name = "Txt_Proxy"
        Me.Txt_Proxy.Size = New System.Drawing.Size(366, 23)
        Me.Txt_Proxy.TabIndex = 30
        'Lab_Proxy
        Me.Lab_Proxy.ForeColor = System.Drawing.Color.Black
        Me.Lab_Proxy.Location = New System.Drawing.Point(16, 149)
        Me.Lab_Proxy.Name = "Lab_Proxy"
        Me.Lab_Proxy.Size = New System.Drawing.Size(427, 17)
        Me.Lab_Proxy.TabIndex = 29
        Me.Lab_Proxy.Text = "[Proxy：    余额： ]"
        Me.Lab_Proxy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(17, 107)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 17)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Appkey:"
        'Gpb_5_CollectConfig
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Label7)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Gpb_5_BrowserIntervalConfig)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Rdb_5_Browser)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Label6)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Label5)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Gpb_5_ThreadCountConfig)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Gpb_5_IntervalConfig)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Rdb_5_Fast)
        Me.Gpb_5_CollectConfig.Controls.Add(Me.Rdb_5_Slow)
        Me.Gpb_5_CollectConfig.ForeColor = System.Drawing.Color.Green
        Me.Gpb_5_CollectConfig.Location = New System.Drawing.Point(470, 177)
        Me.Gpb_5_CollectConfig.Name = "Gpb_5_CollectConfig"
        Me.Gpb_5_CollectConfig.Size = New System.Drawing.Size(544, 198)
        Me.Gpb_5_CollectConfig.TabIndex = 52
        Me.Gpb_5_CollectConfig.TabStop = False
        Me.Gpb_5_CollectConfig.Text = "采集模式:"
        'Label7
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(221, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(306, 36)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "*相对稳定的采集模式，不容易被商品平台限制，但是采集商品相对缓慢，适合速卖通等平台。"
        'Gpb_5_BrowserIntervalConfig
        Me.Gpb_5_BrowserIntervalConfig.Controls.Add(Me.Nud_5_BrowserInterval)
        Me.Gpb_5_BrowserIntervalConfig.ForeColor = System.Drawing.Color.Black
        Me.Gpb_5_BrowserIntervalConfig.Location = New System.Drawing.Point(104, 20)
        Me.Gpb_5_BrowserIntervalConfig.Name = "Gpb_5_BrowserIntervalConfig"
        Me.Gpb_5_BrowserIntervalConfig.Size = New System.Drawing.Size(105, 49)
        Me.Gpb_5_BrowserIntervalConfig.TabIndex = 56
        Me.Gpb_5_BrowserIntervalConfig.TabStop = False
        Me.Gpb_5_BrowserIntervalConfig.Text = "采集间隔(s):"
        'Nud_5_BrowserInterval
        Me.Nud_5_BrowserInterval.Location = New System.Drawing.Point(6, 20)
        Me.Nud_5_BrowserInterval.Name = "Nud_5_BrowserInterval"
        Me.Nud_5_BrowserInterval.Size = New System.Drawing.Size(93, 23)
        Me.Nud_5_BrowserInterval.TabIndex = 0
        Me.Nud_5_BrowserInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Rdb_5_Browser
        Me.Rdb_5_Browser.AutoSize = True
        Me.Rdb_5_Browser.ForeColor = System.Drawing.Color.Black
        Me.Rdb_5_Browser.Location = New System.Drawing.Point(16, 27)
        Me.Rdb_5_Browser.Name = "Rdb_5_Browser"
        Me.Rdb_5_Browser.Size = New System.Drawing.Size(86, 21)
        Me.Rdb_5_Browser.TabIndex = 55
        Me.Rdb_5_Browser.Text = "浏览器模式"
        Me.Rdb_5_Browser.UseVisualStyleBackColor = True
        'Label6
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(221, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(306, 36)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "*采集速度优先的采集模式，较为容易被商品平台限制，适合1688等有防屏蔽处理的平台。"
        'Label5
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(221, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(306, 36)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "*相对稳定的采集模式，不容易被商品平台限制，但是采集商品相对缓慢，适合速卖通等平台。"
        'Gpb_5_ThreadCountConfig
        Me.Gpb_5_ThreadCountConfig.Controls.Add(Me.Nud_5_ThreadCount)
        Me.Gpb_5_ThreadCountConfig.ForeColor = System.Drawing.Color.Black
        Me.Gpb_5_ThreadCountConfig.Location = New System.Drawing.Point(104, 137)
        Me.Gpb_5_ThreadCountConfig.Name = "Gpb_5_ThreadCountConfig"
        Me.Gpb_5_ThreadCountConfig.Size = New System.Drawing.Size(105, 49)
        Me.Gpb_5_ThreadCountConfig.TabIndex = 52
        Me.Gpb_5_ThreadCountConfig.TabStop = False
        Me.Gpb_5_ThreadCountConfig.Text = "线程数:"
        'Nud_5_ThreadCount
        Me.Nud_5_ThreadCount.Location = New System.Drawing.Point(6, 20)
        Me.Nud_5_ThreadCount.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Nud_5_ThreadCount.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.Nud_5_ThreadCount.Name = "Nud_5_ThreadCount"
        Me.Nud_5_ThreadCount.Size = New System.Drawing.Size(93, 23)
        Me.Nud_5_ThreadCount.TabIndex = 1
        Me.Nud_5_ThreadCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Nud_5_ThreadCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        'Gpb_5_IntervalConfig
        Me.Gpb_5_IntervalConfig.Controls.Add(Me.Nud_5_Interval)
        Me.Gpb_5_IntervalConfig.ForeColor = System.Drawing.Color.Black
        Me.Gpb_5_IntervalConfig.Location = New System.Drawing.Point(104, 77)
        Me.Gpb_5_IntervalConfig.Name = "Gpb_5_IntervalConfig"
        Me.Gpb_5_IntervalConfig.Size = New System.Drawing.Size(105, 49)
        Me.Gpb_5_IntervalConfig.TabIndex = 51
        Me.Gpb_5_IntervalConfig.TabStop = False
        Me.Gpb_5_IntervalConfig.Text = "采集间隔(s):"
        'Nud_5_Interval
        Me.Nud_5_Interval.Location = New System.Drawing.Point(6, 20)
        Me.Nud_5_Interval.Name = "Nud_5_Interval"
        Me.Nud_5_Interval.Size = New System.Drawing.Size(93, 23)
        Me.Nud_5_Interval.TabIndex = 0
        Me.Nud_5_Interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Rdb_5_Fast
        Me.Rdb_5_Fast.AutoSize = True
        Me.Rdb_5_Fast.Checked = True
        Me.Rdb_5_Fast.ForeColor = System.Drawing.Color.Black
        Me.Rdb_5_Fast.Location = New System.Drawing.Point(14, 147)
        Me.Rdb_5_Fast.Name = "Rdb_5_Fast"
        Me.Rdb_5_Fast.Size = New System.Drawing.Size(74, 21)
        Me.Rdb_5_Fast.TabIndex = 1
        Me.Rdb_5_Fast.TabStop = True
        Me.Rdb_5_Fast.Text = "急速模式"
        Me.Rdb_5_Fast.UseVisualStyleBackColor = True
        'Rdb_5_Slow
        Me.Rdb_5_Slow.AutoSize = True
        Me.Rdb_5_Slow.ForeColor = System.Drawing.Color.Black
        Me.Rdb_5_Slow.Location = New System.Drawing.Point(14, 84)
        Me.Rdb_5_Slow.Name = "Rdb_5_Slow"
        Me.Rdb_5_Slow.Size = New System.Drawing.Size(74, 21)
        Me.Rdb_5_Slow.TabIndex = 0
        Me.Rdb_5_Slow.Text = "稳定模式"
        Me.Rdb_5_Slow.UseVisualStyleBackColor = True
        'Gpb_5_CookieConfig
        Me.Gpb_5_CookieConfig.Controls.Add(Me.Button8)
        Me.Gpb_5_CookieConfig.Controls.Add(Me.isCookie)
        Me.Gpb_5_CookieConfig.Controls.Add(Me.Txt_Cookie)
        Me.Gpb_5_CookieConfig.ForeColor = System.Drawing.Color.Green
        Me.Gpb_5_CookieConfig.Location = New System.Drawing.Point(9, 381)
        Me.Gpb_5_CookieConfig.Name = "Gpb_5_CookieConfig"
        Me.Gpb_5_CookieConfig.Size = New System.Drawing.Size(1005, 119)
        Me.Gpb_5_CookieConfig.TabIndex = 51
        Me.Gpb_5_CookieConfig.TabStop = False
        Me.Gpb_5_CookieConfig.Text = "Cookie配置"
        'Button8
        Me.Button8.BackColor = System.Drawing.Color.White
        Me.Button8.Enabled = False
        Me.Button8.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button8.ForeColor = System.Drawing.Color.Green
        Me.Button8.Location = New System.Drawing.Point(881, 23)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(118, 84)
        Me.Button8.TabIndex = 57
        Me.Button8.Text = "保存"
        Me.Button8.UseVisualStyleBackColor = False
        'isCookie
        Me.isCookie.AutoSize = True
        Me.isCookie.Location = New System.Drawing.Point(80, -1)
        Me.isCookie.Name = "isCookie"
        Me.isCookie.Size = New System.Drawing.Size(116, 21)
        Me.isCookie.TabIndex = 42
        Me.isCookie.Text = "启用全局Cookie"
        Me.isCookie.UseVisualStyleBackColor = True
        'Txt_Cookie
        Me.Txt_Cookie.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Cookie.Enabled = False
        Me.Txt_Cookie.Location = New System.Drawing.Point(6, 23)
        Me.Txt_Cookie.Multiline = True
        Me.Txt_Cookie.Name = "Txt_Cookie"
        Me.Txt_Cookie.Size = New System.Drawing.Size(869, 84)
        Me.Txt_Cookie.TabIndex = 41
        'GroupBox7
        Me.GroupBox7.Controls.Add(Me.Gpb_5_AutoCodeConfig)
        Me.GroupBox7.Controls.Add(Me.CheckBox3)
        Me.GroupBox7.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.Green
        Me.GroupBox7.Location = New System.Drawing.Point(9, 4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(1005, 167)
        Me.GroupBox7.TabIndex = 27
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "打码设置"
        'Gpb_5_AutoCodeConfig
        Me.Gpb_5_AutoCodeConfig.Controls.Add(Me.Button6)
        Me.Gpb_5_AutoCodeConfig.Controls.Add(Me.GroupBox17)
        Me.Gpb_5_AutoCodeConfig.Controls.Add(Me.GroupBox13)
        Me.Gpb_5_AutoCodeConfig.Controls.Add(Me.GroupBox14)
        Me.Gpb_5_AutoCodeConfig.Controls.Add(Me.GroupBox15)
        Me.Gpb_5_AutoCodeConfig.Enabled = False
        Me.Gpb_5_AutoCodeConfig.ForeColor = System.Drawing.Color.Green
        Me.Gpb_5_AutoCodeConfig.Location = New System.Drawing.Point(6, 22)
        Me.Gpb_5_AutoCodeConfig.Name = "Gpb_5_AutoCodeConfig"
        Me.Gpb_5_AutoCodeConfig.Size = New System.Drawing.Size(993, 139)
        Me.Gpb_5_AutoCodeConfig.TabIndex = 46
        Me.Gpb_5_AutoCodeConfig.TabStop = False
        Me.Gpb_5_AutoCodeConfig.Text = "详细设置"
        'Button6
        Me.Button6.BackColor = System.Drawing.Color.White
        Me.Button6.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.Green
        Me.Button6.Location = New System.Drawing.Point(6, 86)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(440, 39)
        Me.Button6.TabIndex = 56
        Me.Button6.Text = "验证!!!!!!!!!!!!!!!!!!!!!!!!"
        Me.Button6.UseVisualStyleBackColor = False
        'GroupBox17
        Me.GroupBox17.Controls.Add(Me.TextBox6)
        Me.GroupBox17.ForeColor = System.Drawing.Color.Green
        Me.GroupBox17.Location = New System.Drawing.Point(452, 22)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(533, 106)
        Me.GroupBox17.TabIndex = 50
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "验证结果:"
        'TextBox6
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox6.Location = New System.Drawing.Point(3, 19)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(527, 84)
        Me.TextBox6.TabIndex = 41
        'GroupBox13
        Me.GroupBox13.Controls.Add(Me.H5_Txt_U)
        Me.GroupBox13.ForeColor = System.Drawing.Color.Green
        Me.GroupBox13.Location = New System.Drawing.Point(143, 23)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(142, 57)
        Me.GroupBox13.TabIndex = 49
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "平台账号"
        'H5_Txt_U
        Me.H5_Txt_U.Location = New System.Drawing.Point(12, 22)
        Me.H5_Txt_U.Name = "H5_Txt_U"
        Me.H5_Txt_U.Size = New System.Drawing.Size(119, 23)
        Me.H5_Txt_U.TabIndex = 41
        'GroupBox14
        Me.GroupBox14.Controls.Add(Me.H5_Cmb_CodingPlatform)
        Me.GroupBox14.ForeColor = System.Drawing.Color.Green
        Me.GroupBox14.Location = New System.Drawing.Point(6, 22)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(133, 57)
        Me.GroupBox14.TabIndex = 48
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "打码平台"
        'H5_Cmb_CodingPlatform
        Me.H5_Cmb_CodingPlatform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.H5_Cmb_CodingPlatform.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.H5_Cmb_CodingPlatform.FormattingEnabled = True
        Me.H5_Cmb_CodingPlatform.Items.AddRange(New Object() {"UU"})
        Me.H5_Cmb_CodingPlatform.Location = New System.Drawing.Point(12, 20)
        Me.H5_Cmb_CodingPlatform.Name = "H5_Cmb_CodingPlatform"
        Me.H5_Cmb_CodingPlatform.Size = New System.Drawing.Size(106, 25)
        Me.H5_Cmb_CodingPlatform.TabIndex = 55
        'GroupBox15
        Me.GroupBox15.Controls.Add(Me.H5_Txt_P)
        Me.GroupBox15.ForeColor = System.Drawing.Color.Green
        Me.GroupBox15.Location = New System.Drawing.Point(288, 23)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(158, 57)
        Me.GroupBox15.TabIndex = 47
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "平台密码"
        'H5_Txt_P
        Me.H5_Txt_P.Location = New System.Drawing.Point(13, 22)
        Me.H5_Txt_P.Name = "H5_Txt_P"
        Me.H5_Txt_P.Size = New System.Drawing.Size(114, 23)
        Me.H5_Txt_P.TabIndex = 41
        'CheckBox3
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox3.Location = New System.Drawing.Point(70, 0)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(99, 21)
        Me.CheckBox3.TabIndex = 51
        Me.CheckBox3.Text = "启用自动打码"
        Me.CheckBox3.UseVisualStyleBackColor = True
        'Head_3_Search
        Me.Head_3_Search.Image = My.Resources.Resources.Head3_N
        Me.Head_3_Search.Image_Leave = My.Resources.Resources.Head3_N
        Me.Head_3_Search.Image_MouseDown = My.Resources.Resources.Head3_D
        Me.Head_3_Search.Image_MouseEnter = My.Resources.Resources.Head3_E
        Me.Head_3_Search.LinkPanel = Me.Pnl_3
        Me.Head_3_Search.LinkPanelTag = ""
        Me.Head_3_Search.LinkPanelVisible = True
        Me.Head_3_Search.Location = New System.Drawing.Point(306, 0)
        Me.Head_3_Search.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_3_Search.Name = "Head_3_Search"
        Me.Head_3_Search.Size = New System.Drawing.Size(150, 35)
        Me.Head_3_Search.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_3_Search.TabIndex = 2
        Me.Head_3_Search.TabStop = False
        'Pnl_3
        Me.Pnl_3.Controls.Add(Me.GroupBox1)
        Me.Pnl_3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Pnl_3.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_3.Name = "Pnl_3"
        Me.Pnl_3.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_3.TabIndex = 24
        Me.Pnl_3.Visible = False
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.GroupBox12)
        Me.GroupBox1.Controls.Add(Me.GroupBox11)
        Me.GroupBox1.Controls.Add(Me.GroupBox10)
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Green
        Me.GroupBox1.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1005, 502)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "排名采集"
        'Button3
        Me.Button3.BackColor = System.Drawing.Color.White
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Green
        Me.Button3.Location = New System.Drawing.Point(8, 460)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(327, 30)
        Me.Button3.TabIndex = 55
        Me.Button3.Text = "选择Url列表文件"
        Me.Button3.UseVisualStyleBackColor = False
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.threadsNum)
        Me.GroupBox12.ForeColor = System.Drawing.Color.Green
        Me.GroupBox12.Location = New System.Drawing.Point(258, 18)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(75, 57)
        Me.GroupBox12.TabIndex = 49
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "线程数"
        'threadsNum
        Me.threadsNum.Location = New System.Drawing.Point(6, 22)
        Me.threadsNum.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.threadsNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.threadsNum.Name = "threadsNum"
        Me.threadsNum.Size = New System.Drawing.Size(63, 23)
        Me.threadsNum.TabIndex = 40
        Me.threadsNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'GroupBox11
        Me.GroupBox11.Controls.Add(Me.ComboBox1)
        Me.GroupBox11.Controls.Add(Me.Label2)
        Me.GroupBox11.Controls.Add(Me.Button1)
        Me.GroupBox11.Controls.Add(Me.TextBox3)
        Me.GroupBox11.ForeColor = System.Drawing.Color.Green
        Me.GroupBox11.Location = New System.Drawing.Point(8, 77)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(327, 377)
        Me.GroupBox11.TabIndex = 48
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "关键词"
        'ComboBox1
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"com", "de", "fr", "com.au", "com.br", "ca", "cn", "in", "it", "com.mx", "nl", "es", "co.uk", "co.jp"})
        Me.ComboBox1.Location = New System.Drawing.Point(44, 342)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(77, 25)
        Me.ComboBox1.TabIndex = 55
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 346)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 17)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "国家："
        'Button1
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Green
        Me.Button1.Location = New System.Drawing.Point(207, 339)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(114, 30)
        Me.Button1.TabIndex = 51
        Me.Button1.Text = "导入关键词>>"
        Me.Button1.UseVisualStyleBackColor = False
        'TextBox3
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Location = New System.Drawing.Point(6, 22)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(315, 311)
        Me.TextBox3.TabIndex = 42
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.Txt_Store)
        Me.GroupBox10.ForeColor = System.Drawing.Color.Green
        Me.GroupBox10.Location = New System.Drawing.Point(8, 18)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(169, 57)
        Me.GroupBox10.TabIndex = 47
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "店铺名"
        'Txt_Store
        Me.Txt_Store.Location = New System.Drawing.Point(6, 22)
        Me.Txt_Store.Name = "Txt_Store"
        Me.Txt_Store.Size = New System.Drawing.Size(155, 23)
        Me.Txt_Store.TabIndex = 41
        'GroupBox9
        Me.GroupBox9.Controls.Add(Me.Button4)
        Me.GroupBox9.Controls.Add(Me.CheckBox2)
        Me.GroupBox9.Controls.Add(Me.Button5)
        Me.GroupBox9.Controls.Add(Me.Ltv_SortTask)
        Me.GroupBox9.ForeColor = System.Drawing.Color.Green
        Me.GroupBox9.Location = New System.Drawing.Point(339, 18)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(657, 477)
        Me.GroupBox9.TabIndex = 46
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "任务集"
        'Button4
        Me.Button4.BackColor = System.Drawing.Color.White
        Me.Button4.Enabled = False
        Me.Button4.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Red
        Me.Button4.Location = New System.Drawing.Point(98, 440)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(107, 30)
        Me.Button4.TabIndex = 52
        Me.Button4.Text = "删除选中任务"
        Me.Button4.UseVisualStyleBackColor = False
        'CheckBox2
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(6, 445)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(92, 21)
        Me.CheckBox2.TabIndex = 51
        Me.CheckBox2.Text = "全选/全不选"
        Me.CheckBox2.UseVisualStyleBackColor = True
        'Button5
        Me.Button5.BackColor = System.Drawing.Color.White
        Me.Button5.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Green
        Me.Button5.Location = New System.Drawing.Point(211, 440)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(441, 30)
        Me.Button5.TabIndex = 50
        Me.Button5.Text = "开始查询"
        Me.Button5.UseVisualStyleBackColor = False
        'Ltv_SortTask
        Me.Ltv_SortTask.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Ltv_SortTask.CheckBoxes = True
        Me.Ltv_SortTask.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.Ltv_SortTask.FullRowSelect = True
        Me.Ltv_SortTask.GridLines = True
        Me.Ltv_SortTask.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Ltv_SortTask.Location = New System.Drawing.Point(3, 16)
        Me.Ltv_SortTask.Name = "Ltv_SortTask"
        Me.Ltv_SortTask.Size = New System.Drawing.Size(653, 416)
        Me.Ltv_SortTask.TabIndex = 53
        Me.Ltv_SortTask.UseCompatibleStateImageBehavior = False
        Me.Ltv_SortTask.View = System.Windows.Forms.View.Details
        'ColumnHeader4
        Me.ColumnHeader4.Text = "关键词"
        Me.ColumnHeader4.Width = 104
        'ColumnHeader5
        Me.ColumnHeader5.Text = "当前采集页数"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader5.Width = 92
        'ColumnHeader6
        Me.ColumnHeader6.Text = "排名"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader6.Width = 76
        'ColumnHeader7
        Me.ColumnHeader7.Text = "当前状态"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader7.Width = 347
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.Maxpage)
        Me.GroupBox8.ForeColor = System.Drawing.Color.Green
        Me.GroupBox8.Location = New System.Drawing.Point(180, 18)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(75, 57)
        Me.GroupBox8.TabIndex = 45
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "最大页数"
        'Maxpage
        Me.Maxpage.Location = New System.Drawing.Point(6, 22)
        Me.Maxpage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Maxpage.Name = "Maxpage"
        Me.Maxpage.Size = New System.Drawing.Size(63, 23)
        Me.Maxpage.TabIndex = 40
        Me.Maxpage.Value = New Decimal(New Integer() {5, 0, 0, 0})
        'Head_2_DownPic
        Me.Head_2_DownPic.Image = My.Resources.Resources.Head2_N
        Me.Head_2_DownPic.Image_Leave = My.Resources.Resources.Head2_N
        Me.Head_2_DownPic.Image_MouseDown = My.Resources.Resources.Head2_D
        Me.Head_2_DownPic.Image_MouseEnter = My.Resources.Resources.Head2_E
        Me.Head_2_DownPic.LinkPanel = Me.Pnl_2
        Me.Head_2_DownPic.LinkPanelTag = ""
        Me.Head_2_DownPic.LinkPanelVisible = True
        Me.Head_2_DownPic.Location = New System.Drawing.Point(153, 0)
        Me.Head_2_DownPic.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_2_DownPic.Name = "Head_2_DownPic"
        Me.Head_2_DownPic.Size = New System.Drawing.Size(150, 35)
        Me.Head_2_DownPic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_2_DownPic.TabIndex = 1
        Me.Head_2_DownPic.TabStop = False
        'Pnl_2
        Me.Pnl_2.Controls.Add(Me.GroupBox6)
        Me.Pnl_2.Controls.Add(Me.GroupBox5)
        Me.Pnl_2.Controls.Add(Me.GroupBox4)
        Me.Pnl_2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Pnl_2.Location = New System.Drawing.Point(0, 90)
        Me.Pnl_2.Name = "Pnl_2"
        Me.Pnl_2.Size = New System.Drawing.Size(1024, 516)
        Me.Pnl_2.TabIndex = 23
        Me.Pnl_2.Visible = False
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.Txt_Log2)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Green
        Me.GroupBox6.Location = New System.Drawing.Point(11, 404)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1003, 105)
        Me.GroupBox6.TabIndex = 30
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "运行状态输出"
        'Txt_Log2
        Me.Txt_Log2.BackColor = System.Drawing.Color.White
        Me.Txt_Log2.BorderColor = New System.Nullable(Of System.Drawing.Color)(System.Drawing.Color.Transparent)
        Me.Txt_Log2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Log2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Txt_Log2.Location = New System.Drawing.Point(2, 14)
        Me.Txt_Log2.Multiline = True
        Me.Txt_Log2.Name = "Txt_Log2"
        Me.Txt_Log2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Log2.Size = New System.Drawing.Size(1000, 89)
        Me.Txt_Log2.TabIndex = 0
        Me.Txt_Log2.WaterMark = ""
        'GroupBox5
        Me.GroupBox5.Controls.Add(Me.ListViewP)
        Me.GroupBox5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.Green
        Me.GroupBox5.Location = New System.Drawing.Point(10, 72)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(1003, 328)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "已采集Asin列表"
        'ListViewP
        Me.ListViewP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListViewP.CheckBoxes = True
        Me.ListViewP.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListViewP.FullRowSelect = True
        Me.ListViewP.GridLines = True
        Me.ListViewP.Location = New System.Drawing.Point(1, 16)
        Me.ListViewP.MultiSelect = False
        Me.ListViewP.Name = "ListViewP"
        Me.ListViewP.ProgressBackColor = System.Drawing.Color.Green
        Me.ListViewP.ProgressColumnIndex = 2
        Me.ListViewP.ProgressTextColor = System.Drawing.SystemColors.WindowText
        Me.ListViewP.Size = New System.Drawing.Size(1000, 310)
        Me.ListViewP.TabIndex = 1
        Me.ListViewP.UseCompatibleStateImageBehavior = False
        Me.ListViewP.View = System.Windows.Forms.View.Details
        'ColumnHeader1
        Me.ColumnHeader1.Text = "Asin"
        Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader1.Width = 122
        'ColumnHeader2
        Me.ColumnHeader2.Text = "图片路径"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 658
        'ColumnHeader3
        Me.ColumnHeader3.Text = "下载进度"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 194
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.CheckBox4)
        Me.GroupBox4.Controls.Add(Me.Button9)
        Me.GroupBox4.Controls.Add(Me.Button10)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.ComboBox4)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Green
        Me.GroupBox4.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(1003, 59)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "图片采集设置"
        'CheckBox4
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.ForeColor = System.Drawing.Color.Black
        Me.CheckBox4.Location = New System.Drawing.Point(214, 24)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(92, 21)
        Me.CheckBox4.TabIndex = 29
        Me.CheckBox4.Text = "全选/全不选"
        Me.CheckBox4.UseVisualStyleBackColor = True
        'Button9
        Me.Button9.BackColor = System.Drawing.Color.White
        Me.Button9.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.Green
        Me.Button9.Location = New System.Drawing.Point(436, 19)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(550, 30)
        Me.Button9.TabIndex = 26
        Me.Button9.Text = "开  始  抓  取"
        Me.Button9.UseVisualStyleBackColor = False
        'Button10
        Me.Button10.BackColor = System.Drawing.Color.White
        Me.Button10.Enabled = False
        Me.Button10.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button10.Location = New System.Drawing.Point(436, 19)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(274, 30)
        Me.Button10.TabIndex = 28
        Me.Button10.Text = "继续抓取"
        Me.Button10.UseVisualStyleBackColor = False
        Me.Button10.Visible = False
        'NumericUpDown2
        Me.NumericUpDown2.Location = New System.Drawing.Point(385, 23)
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(45, 23)
        Me.NumericUpDown2.TabIndex = 4
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(326, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 17)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "线程数："
        'ComboBox4
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(77, 22)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(121, 25)
        Me.ComboBox4.TabIndex = 2
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(11, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 17)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "选择任务："
        'Head_1_GetData
        Me.Head_1_GetData.Image = My.Resources.Resources.Head1_D
        Me.Head_1_GetData.Image_Leave = My.Resources.Resources.Head1_N
        Me.Head_1_GetData.Image_MouseDown = My.Resources.Resources.Head1_D
        Me.Head_1_GetData.Image_MouseEnter = My.Resources.Resources.Head1_E
        Me.Head_1_GetData.LinkPanel = Me.Pnl_1
        Me.Head_1_GetData.LinkPanelTag = ""
        Me.Head_1_GetData.LinkPanelVisible = True
        Me.Head_1_GetData.Location = New System.Drawing.Point(0, 0)
        Me.Head_1_GetData.Mode = Sy.UI.Control.PictureBox.Enum_Mode.One
        Me.Head_1_GetData.Name = "Head_1_GetData"
        Me.Head_1_GetData.Size = New System.Drawing.Size(150, 35)
        Me.Head_1_GetData.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Head_1_GetData.TabIndex = 0
        Me.Head_1_GetData.TabStop = False
        'OpenFileDialog1
        Me.OpenFileDialog1.FileName = "Asin.txt"
        Me.OpenFileDialog1.Filter = "TXT文件|*.txt"
        Me.OpenFileDialog1.Title = "载入KeyWord_URL文件"
        'Btn_Test
        Me.Btn_Test.BackColor = System.Drawing.Color.White
        Me.Btn_Test.FlatAppearance.BorderColor = System.Drawing.Color.LightGray
        Me.Btn_Test.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Test.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Btn_Test.ForeColor = System.Drawing.Color.Black
        Me.Btn_Test.Location = New System.Drawing.Point(566, 12)
        Me.Btn_Test.Name = "Btn_Test"
        Me.Btn_Test.Size = New System.Drawing.Size(107, 29)
        Me.Btn_Test.TabIndex = 28
        Me.Btn_Test.Text = "Test"
        Me.Btn_Test.UseVisualStyleBackColor = False
        Me.Btn_Test.Visible = False
        'Tmr_Proxy
        Me.Tmr_Proxy.Enabled = True
        Me.Tmr_Proxy.Interval = 1000
        'Btn_TestYp
        Me.Btn_TestYp.Location = New System.Drawing.Point(679, 12)
        Me.Btn_TestYp.Name = "Btn_TestYp"
        Me.Btn_TestYp.Size = New System.Drawing.Size(75, 29)
        Me.Btn_TestYp.TabIndex = 29
        Me.Btn_TestYp.Text = "Button7"
        Me.Btn_TestYp.UseVisualStyleBackColor = True
        Me.Btn_TestYp.Visible = False
        'StateBar1
        Me.StateBar1.BackColorLeft = System.Drawing.Color.Empty
        Me.StateBar1.BackColorRight = System.Drawing.Color.Empty
        Me.StateBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StateBar1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.StateBar1.ForeColorLeft = System.Drawing.Color.Empty
        Me.StateBar1.ForeColorRight = System.Drawing.Color.Empty
        Me.StateBar1.Location = New System.Drawing.Point(0, 606)
        Me.StateBar1.MaximumSize = New System.Drawing.Size(0, 30)
        Me.StateBar1.MinimumSize = New System.Drawing.Size(200, 30)
        Me.StateBar1.Name = "StateBar1"
        Me.StateBar1.Size = New System.Drawing.Size(1024, 30)
        Me.StateBar1.TabIndex = 27
        Me.StateBar1.TextLeft = "Userinfo"
        Me.StateBar1.TextRight = "一米软件旗下产品 - www.miroza.example"
        Me.StateBar1.UserInfo = "Userinfo"
        'Title1
        Me.Title1.AutoSize = True
        Me.Title1.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.Title1.BackgroundImage = CType(resources.GetObject("Title1.BackgroundImage"), System.Drawing.Image)
        Me.Title1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Title1.Description = ""
        Me.Title1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Title1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Title1.Location = New System.Drawing.Point(0, 0)
        Me.Title1.Margin = New System.Windows.Forms.Padding(0)
        Me.Title1.MaximumSize = New System.Drawing.Size(0, 50)
        Me.Title1.MinimumSize = New System.Drawing.Size(200, 50)
        Me.Title1.Name = "Title1"
        Me.Title1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Title1.Size = New System.Drawing.Size(1024, 50)
        Me.Title1.TabIndex = 26
        'ListViewAdapter1
        Me.ListViewAdapter1.AllCheckBox = Me.Chk_All
        Me.ListViewAdapter1.Button_Add = Nothing
        Me.ListViewAdapter1.Button_CheckSome_A = Nothing
        Me.ListViewAdapter1.Button_CheckSome_B = Nothing
        Me.ListViewAdapter1.Button_CheckSome_C = Nothing
        Me.ListViewAdapter1.Button_Delete = Nothing
        Me.ListViewAdapter1.Button_DeleteAll = Nothing
        Me.ListViewAdapter1.Button_Edit = Nothing
        Me.ListViewAdapter1.Button_HaveItem_A = Nothing
        Me.ListViewAdapter1.Button_HaveItem_B = Nothing
        Me.ListViewAdapter1.Button_HaveItem_C = Nothing
        Me.ListViewAdapter1.Button_SelectOne_A = Nothing
        Me.ListViewAdapter1.Button_SelectOne_B = Nothing
        Me.ListViewAdapter1.Button_SelectOne_C = Nothing
        Me.ListViewAdapter1.ListView = Me.Lst_Task
        Me.ListViewAdapter1.MListView = Me.Lst_Task
        'DragDrop1
        Me.DragDrop1.PictureBox = Nothing
        Me.DragDrop1.TextBox = Me.Txt_IDPath
        'Frm_Main
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 636)
        Me.Controls.Add(Me.Pnl_6)
        Me.Controls.Add(Me.Btn_TestYp)
        Me.Controls.Add(Me.Btn_Test)
        Me.Controls.Add(Me.StateBar1)
        Me.Controls.Add(Me.Title1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Pnl_4)
        Me.Controls.Add(Me.Pnl_2)
        Me.Controls.Add(Me.Pnl_5)
        Me.Controls.Add(Me.Pnl_3)
        Me.Controls.Add(Me.Pnl_1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "一米外贸跟卖系统"
        Me.Pnl_1.ResumeLayout(False)
        Me.Pnl_1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.AddTask.ResumeLayout(False)
        Me.AddTask.PerformLayout()
        Me.GTD_ExtTask.ResumeLayout(False)
        Me.GTD_ExtTask.PerformLayout()
        CType(Me.NUD_ExtTask_PageCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AddTask_Mode_1.ResumeLayout(False)
        Me.AddTask_Mode_1.PerformLayout()
        Me.AddTask_Mode_0.ResumeLayout(False)
        Me.AddTask_Mode_0.PerformLayout()
        CType(Me.AddTask_Mode_0_PageEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddTask_Mode_0_PageStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_4.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        CType(Me.NumThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumTimeInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Head_6_Other, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_6.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.Gpb_5_AutoUploadConfig.ResumeLayout(False)
        Me.Gpb_5_AutoUploadConfig.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        CType(Me.Head_4_Sort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Head_5_Verification, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_5.ResumeLayout(False)
        Me.Gpb_5_ProxyConfig.ResumeLayout(False)
        Me.Gpb_5_ProxyConfig.PerformLayout()
        Me.Gpb_5_CollectConfig.ResumeLayout(False)
        Me.Gpb_5_CollectConfig.PerformLayout()
        Me.Gpb_5_BrowserIntervalConfig.ResumeLayout(False)
        CType(Me.Nud_5_BrowserInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gpb_5_ThreadCountConfig.ResumeLayout(False)
        CType(Me.Nud_5_ThreadCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gpb_5_IntervalConfig.ResumeLayout(False)
        CType(Me.Nud_5_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gpb_5_CookieConfig.ResumeLayout(False)
        Me.Gpb_5_CookieConfig.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Gpb_5_AutoCodeConfig.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.Head_3_Search, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        CType(Me.threadsNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.Maxpage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Head_2_DownPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Head_1_GetData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
