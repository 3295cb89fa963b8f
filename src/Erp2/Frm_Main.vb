Imports System.Collections.ObjectModel
Imports Sy.IO.FileHelper

Imports Sy.ExpansionMethod
Imports Sy.UI.ExpansionMethod
Imports System.Web.Script.Serialization
Imports Inf_Collecting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Frm_Main
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is a Friend WithEvents field, so any Handles clause in the class binds to
    ''' whichever instance the field holds at the time. Assigning a different control to one of
    ''' these fields detaches those handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents Pnl_1 As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Txt_Log As Sy.UI.Control.TextBox
    Friend WithEvents AddTask As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Head_1_GetData As Sy.UI.Control.PictureBox
    Friend WithEvents Head_2_DownPic As Sy.UI.Control.PictureBox
    Friend WithEvents But_Stop As Button
    Friend WithEvents But_Operation As Button
    Friend WithEvents GroupBox3 As GroupBox
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing until an item is chosen by the
    ''' user or set in code, so code reading Cmb_TaskMode, Cmb_Country, Cmb_Proxy or
    ''' Cmb_TaskPlatform must handle that case before using the selection as an index.
    ''' </summary>
    Friend WithEvents Cmb_TaskMode As ComboBox
    Friend WithEvents AddTask_Mode_0 As Panel
    ''' <summary>
    ''' NumericUpDown holds its Value as a Decimal kept within Minimum..Maximum. Setting Value in
    ''' code outside that range throws ArgumentOutOfRangeException, while a typed entry is clamped
    ''' to the nearest limit when the control validates. PageStart and PageEnd are separate
    ''' controls, each with its own range.
    ''' </summary>
    Friend WithEvents AddTask_Mode_0_PageEnd As NumericUpDown
    Friend WithEvents AddTask_Mode_0_Lab_To As Label
    Friend WithEvents AddTask_Mode_0_PageStart As NumericUpDown
    Friend WithEvents AddTask_Mode_0_url As TextBox
    Friend WithEvents AddTask_Mode_0_Lab_Page As Label
    Friend WithEvents AddTask_Mode_0_Lab_url As Label
    Friend WithEvents Txt_TaskName As TextBox
    Friend WithEvents AddTask_Lab_NAme As Label
    Friend WithEvents AddTask_Mode_1 As Panel
    Friend WithEvents Button2 As Button
    Friend WithEvents Txt_IDPath As TextBox
    Friend WithEvents Lab_IDPath As Label
    Friend WithEvents GTD_AddTask_Btn As Button
    Friend WithEvents But_ShowTaskData As Button
    Friend WithEvents But_Del As Button
    Friend WithEvents Chk_All As CheckBox
    Friend WithEvents GTD_ExtTask As Panel
    Friend WithEvents AddTask_Coment_isAll As ComboBox
    Friend WithEvents GTD_AddTask_Coment_Lab_Fifter As Label
    Friend WithEvents AddTask_Coment_isTop As ComboBox
    Friend WithEvents GTD_AddTask_Coment_Lab_Sort As Label
    Friend WithEvents NUD_ExtTask_PageCount As NumericUpDown
    Friend WithEvents Lab_ExtTask_PageCount As Label
    Friend WithEvents Chk_Info As CheckBox
    Friend WithEvents Chk_ExtensionTask As CheckBox
    Friend WithEvents Pnl_2 As Panel
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Txt_Log2 As Sy.UI.Control.TextBox
    Friend WithEvents Ttp As ToolTip
    ''' <summary>
    ''' These ColumnHeader fields use Chinese identifiers, which Visual Basic accepts as ordinary
    ''' names. A ListView shows an item's Text under its first column and SubItems(n) under column
    ''' n+1, so the order in which headers are added to the list decides which value appears under
    ''' each heading, not the field names.
    ''' </summary>
    Friend WithEvents 伪编号 As ColumnHeader
    Friend WithEvents 名称 As ColumnHeader
    Friend WithEvents 类型 As ColumnHeader
    Friend WithEvents 详情页 As ColumnHeader
    Friend WithEvents Col_Extension As ColumnHeader
    Friend WithEvents Url As ColumnHeader
    Friend WithEvents 状态 As ColumnHeader
    Friend WithEvents Lst_Task As Sy.UI.Control.ListViewEx
    Friend WithEvents 完成进度 As ColumnHeader
    Friend WithEvents 编号 As ColumnHeader
    Friend WithEvents Cmb_Country As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ListViewP As Sy.UI.Control.ListViewEx
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents Head_3_Search As Sy.UI.Control.PictureBox
    Friend WithEvents Pnl_3 As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox12 As GroupBox
    ''' <summary>
    ''' threadsNum and Nud_5_ThreadCount are separate NumericUpDown controls. Each keeps its own
    ''' Value, so a change in one does not appear in the other unless code copies it across.
    ''' </summary>
    Friend WithEvents threadsNum As NumericUpDown
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents Txt_Store As TextBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents Button5 As Button
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Maxpage As NumericUpDown
    Friend WithEvents Button4 As Button
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents Button3 As Button
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label2 As Label
    ''' <summary>
    ''' Ltv_SortTask is a plain Windows Forms ListView, unlike the Sy.UI.Control.ListViewEx lists.
    ''' Its ColumnHeader4 to ColumnHeader7 headings are only visible while its View is Details.
    ''' </summary>
    Friend WithEvents Ltv_SortTask As ListView
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader7 As ColumnHeader
    ''' <summary>
    ''' OpenFileDialog1 is a separate instance from OpenFileDialog. Each dialog keeps its own
    ''' Filter, InitialDirectory and FileName between ShowDialog calls, so settings made on one
    ''' never carry over to the other.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Button1 As Button
    Friend WithEvents Pnl_5 As Panel
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents H5_Txt_P As TextBox
    Friend WithEvents Gpb_5_AutoCodeConfig As GroupBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents Button6 As Button
    Friend WithEvents GroupBox17 As GroupBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents H5_Txt_U As TextBox
    Friend WithEvents H5_Cmb_CodingPlatform As ComboBox
    Friend WithEvents Cko_CollectBig As CheckBox
    Friend WithEvents Gpb_5_CookieConfig As GroupBox
    ''' <summary>
    ''' TextBox.MaxLength defaults to 32767 characters and limits only what the user types or
    ''' pastes. Text assigned through the Text property in code is not shortened to that length.
    ''' </summary>
    Friend WithEvents Txt_Cookie As TextBox
    Friend WithEvents isCookie As CheckBox
    Friend WithEvents StateBar1 As Sy.UI.UserControl.StateBar
    Friend WithEvents Title1 As Sy.UI.UserControl.IconTitleBar
    Friend WithEvents Btn_Test As Button
    Friend WithEvents Gpb_5_CollectConfig As GroupBox
    Friend WithEvents Gpb_5_ProxyConfig As GroupBox
    Friend WithEvents Txt_Neek As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Txt_Proxy As TextBox
    Friend WithEvents Label15 As Label
    ''' <summary>
    ''' ProgressBar.Value must lie within Minimum..Maximum, which default to 0..100; setting it
    ''' outside that range throws ArgumentOutOfRangeException. Like every control here, it belongs
    ''' to the UI thread, so updates from worker threads have to go through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Tmr_Proxy As Timer
    Friend WithEvents Lab_Proxy As Label
    Friend WithEvents Btn_TestYp As Button
    Friend WithEvents Pnl_4 As Panel
    Friend WithEvents Head_4_Sort As Sy.UI.Control.PictureBox
    Friend WithEvents GroupBox22 As GroupBox
    Friend WithEvents TxtLog2 As Sy.UI.Control.TextBox
    Friend WithEvents GroupBox21 As GroupBox
    Friend WithEvents NumThreshold As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents NumTimeInterval As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnListenerStart As Button
    Friend WithEvents Lst_Task_listen As Sy.UI.Control.ListViewEx
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents ColumnHeader10 As ColumnHeader
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents ColumnHeader13 As ColumnHeader
    Friend WithEvents ColumnHeader14 As ColumnHeader
    Friend WithEvents ColumnHeader15 As ColumnHeader
    Friend WithEvents ColumnHeader16 As ColumnHeader
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Cmb_Proxy As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Gpb_5_ThreadCountConfig As GroupBox
    Friend WithEvents Nud_5_ThreadCount As NumericUpDown
    Friend WithEvents Gpb_5_IntervalConfig As GroupBox
    Friend WithEvents Nud_5_Interval As NumericUpDown
    ''' <summary>
    ''' Windows Forms makes RadioButtons mutually exclusive only among siblings in the same parent
    ''' container. Whether Rdb_5_Fast, Rdb_5_Slow and Rdb_5_Browser exclude one another therefore
    ''' depends on the containers they are added to, not on these declarations.
    ''' </summary>
    Friend WithEvents Rdb_5_Fast As RadioButton
    Friend WithEvents Rdb_5_Slow As RadioButton
    Friend WithEvents Label7 As Label
    Friend WithEvents Gpb_5_BrowserIntervalConfig As GroupBox
    Friend WithEvents Nud_5_BrowserInterval As NumericUpDown
    Friend WithEvents Rdb_5_Browser As RadioButton
    Friend WithEvents Gpb_5_AutoUploadConfig As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents H6_Chk_AutoUpload As CheckBox
    Friend WithEvents Head_6_Other As Sy.UI.Control.PictureBox
    Friend WithEvents Head_5_Verification As Sy.UI.Control.PictureBox
    Friend WithEvents Pnl_6 As Panel
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents H6_Txt_Log As Sy.UI.Control.TextBox
    Friend WithEvents GroupBox18 As GroupBox
    Friend WithEvents ListViewAdapter1 As Sy.UI.Component.ListViewAdapter
    Friend WithEvents H6_Chk_Main As CheckBox
    Friend WithEvents H6_Chk_ID As CheckBox
    Friend WithEvents H6_Chk_TaskName As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents H6_Chk_Platform As CheckBox
    Friend WithEvents GroupBox19 As GroupBox
    Friend WithEvents H6_AliExpress_Detial As CheckBox
    Friend WithEvents H6_AliExpress_List As CheckBox
    Friend WithEvents Cmb_TaskPlatform As ComboBox
    Friend WithEvents GroupBox20 As GroupBox
    Friend WithEvents H6_Amazon As CheckBox
    Friend WithEvents DragDrop1 As Sy.UI.Component.DragDrop

#Region "变量"

    ''' <summary> 阴影窗体 </summary>
    Private ShadowForm As Sy.UI.Form.ShadowForm

    ''' <summary> 检查URL是否可发布任务 </summary>
    Public CheckURL As Func(Of String, Boolean)

    ''' <summary> 过滤器(索引指向ComboBox1的项) </summary>
    Private ReadOnly Filter() As Integer

    ''' <summary> 界面日志,写入Txt_Log(可在任意线程调用) </summary>
    Public UILog As Global.Mod_GlobalVariables.LogSub = AddressOf AppendLog

    ''' <summary> 图片下载日志,写入Txt_Log2 </summary>
    Public Log2 As Global.Mod_GlobalVariables.LogSub = AddressOf AppendLog2

    ''' <summary> 调试日志,DebugTrace输出到这里;未设置时不输出 </summary>
    Public Shared DebugLog As Global.Mod_GlobalVariables.LogSub

    ''' <summary> 是否初始化了UI,因为传递参数时,可能会触发Lst_Task控件的SelectChange事件,那个时候UI都还没完成初始化,所以可能会有异常,所以需要把把相关代码放到这个after后面 </summary>
    Private InitUIed As Boolean

#End Region

#Region "线程相关"

    ''' <summary> 多线程 </summary>
    Private SyMulThread As Sy.Threading.MultiThread

    ''' <summary> 暂停/终止采集(操作按钮) </summary>
    Private Pauser As ButtonPauseHandler

#End Region

    ''' <summary>
    ''' 是否暂停采集
    ''' </summary>
    Public isStop As Boolean

    ''' <summary>
    ''' 全局的采集模式
    ''' </summary>
    Public CurCollectMode As CollectMode

    ''' <summary>
    ''' isOver is a Private Boolean with no initializer, so it starts as False for every new form.
    ''' Unlike the public isStop, it cannot be read or set from outside the class.
    ''' </summary>
    Private isOver As Boolean

    ''' <summary>
    ''' 全局的采集线程
    ''' </summary>
    Private Property Threads As New Collection

End Class
