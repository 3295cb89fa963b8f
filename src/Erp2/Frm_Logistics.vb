Imports Inf_Common
Imports Logistics

''' <summary>
''' 物流下单: books a shipping order with a carrier for a back-office order. It reads the order
''' (order/get), the senders (sender/get) and the user's carrier accounts (logistics/get) from the
''' back office; the chosen account's carrier (its Sign, from the Factory that Mod_Logistics.Init
''' fills) shows its parameter control. 下单 books the order with the carrier's Send and records the
''' carrier's order code as a logistics report of the order (logisticsreport/add); 查询物流 asks the
''' carrier for the chosen report's tracking and stores it (logisticsreport/edt). The list shows the
''' order's logistics reports, the line beside the buttons the outcome or why it failed.
''' </summary>
Public Class Frm_Logistics
    Inherits Form

    ''' <summary> 后台订单号 </summary>
    Public Property Tid As Integer
    ''' <summary> 平台订单号 </summary>
    Public Property Oid As String

    ''' <summary> The order; Nothing until the back office gave it. </summary>
    Private Order As OrderInfoData
    ''' <summary> The chosen account's carrier; Nothing when its Sign names no registered carrier. </summary>
    Private Carrier As ILogistics
    Friend Txt_Order As TextBox
    Friend Cmb_Sender As ComboBox
    Friend WithEvents Cmb_Logistics As ComboBox
    Friend Pnl_Parameter As Panel
    Friend WithEvents Btn_Send As Button
    Friend WithEvents Btn_Track As Button
    Friend Lbl_Message As Label
    Friend Lst_Report As ListView

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Txt_Order = New TextBox With {.Dock = DockStyle.Top, .Height = 70, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Cmb_Sender = New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        Cmb_Logistics = New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        Pnl_Parameter = New Panel With {.Dock = DockStyle.Top, .Height = 170}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        Btn_Send = New Button With {.Text = "下单", .Width = 90}
        Btn_Track = New Button With {.Text = "查询物流", .Width = 90}
        Lbl_Message = New Label With {.AutoSize = True, .Padding = New Padding(0, 8, 0, 0)}
        bar.Controls.AddRange({Btn_Send, Btn_Track, Lbl_Message})
        Lst_Report = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True, .MultiSelect = False, .HideSelection = False}
        Lst_Report.Columns.Add("标题", 280)
        Lst_Report.Columns.Add("价格", 70)
        Lst_Report.Columns.Add("上传时间", 140)
        Lst_Report.Columns.Add("状态", 200)
        ' Top-docked controls stack from the last one added: the order first, the list filling the rest.
        Controls.Add(Lst_Report)
        Controls.Add(bar)
        Controls.Add(Pnl_Parameter)
        Controls.Add(Row("物流", Cmb_Logistics))
        Controls.Add(Row("发件人", Cmb_Sender))
        Controls.Add(Txt_Order)
        ClientSize = New System.Drawing.Size(700, 600)
        StartPosition = FormStartPosition.CenterParent
        Text = "物流下单"
    End Sub

    ''' <summary> A top row: caption, then the box. </summary>
    Private Shared Function Row(caption As String, box As Control) As Panel
        Dim p As New Panel With {.Dock = DockStyle.Top, .Height = 26}
        p.Controls.Add(box)
        p.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Left, .Width = 60, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft})
        Return p
    End Function

    ''' <summary> Opens the window for back-office order tid (marketplace order oid), modal to owner. </summary>
    Public Overloads Function ShowDialog(owner As IWin32Window, tid As Integer, oid As String) As DialogResult
        Me.Tid = tid
        Me.Oid = oid
        LoadOrder()
        Return ShowDialog(owner)
    End Function

    ''' <summary> Reads the order, the senders, the carrier accounts and the order's reports. </summary>
    Private Sub LoadOrder()
        Text = $"物流下单 - {Oid}"
        Tell("")
        Order = Nothing
        Txt_Order.Clear()
        Cmb_Sender.Items.Clear()
        Cmb_Logistics.Items.Clear()
        ShowParameter(Nothing)
        Dim orderInfo As New GetOrderInfo(CStr(Tid), OrderTypes.Amazon)
        If orderInfo.Send() Then
            Order = orderInfo.Response
            Txt_Order.Text = $"{Order.order_no}  {Order.receiver_name}  {Order.receiver_phone}{vbCrLf}" &
                $"{Order.receiver_address}, {Order.receiver_city}, {Order.receiver_province} {Order.receiver_zip}, {Order.receive_nation}{vbCrLf}" &
                $"{String.Join(", ", If(Order.Products, New List(Of OrderProduct)))}  {Order.order_total} {Order.coin}"
        Else
            Tell($"订单读取失败:{orderInfo.Message}")
        End If
        Dim senders As New GetSenderInfo
        If senders.Send() Then Cmb_Sender.Items.AddRange(senders.Response.ToArray) Else Tell($"发件人读取失败:{senders.Message}")
        Dim accounts As New GetLogistics
        If accounts.Send() Then Cmb_Logistics.Items.AddRange(accounts.Response.ToArray) Else Tell($"物流读取失败:{accounts.Message}")
        ListReports()
    End Sub

    ''' <summary> Lists the order's logistics reports (those recorded under Tid). </summary>
    Private Sub ListReports()
        Lst_Report.Items.Clear()
        Dim reports As New GetLogisticsReport
        If Not reports.Send() Then
            Tell($"物流记录读取失败:{reports.Message}")
            Return
        End If
        For Each r In reports.Response.Where(Function(x) x.guid = CStr(Tid))
            r.Analysis()
            Lst_Report.Items.Add(New ListViewItem({r.Title, r.Price, r.Time, r.UIresult}) With {.BackColor = r.Color, .Tag = r})
        Next
    End Sub

    ''' <summary>
    ''' Runs a carrier call away from the window's thread and waits for it: under Mono a synchronous
    ''' SOAP call made on this thread can leave a step of its HTTP exchange to this thread's
    ''' synchronization context, which the call itself blocks, and then waits until it times out.
    ''' </summary>
    Private Shared Function OffThread(Of T)(carrierCall As Func(Of T)) As T
        Return Task.Run(carrierCall).GetAwaiter.GetResult
    End Function

    Private Sub Tell(message As String)
        Lbl_Message.Text = message
    End Sub

    ''' <summary> Shows the carrier's parameter control in place of the last one. </summary>
    Private Sub ShowParameter(ui As Control)
        For Each old In Pnl_Parameter.Controls.Cast(Of Control).ToList
            old.Dispose()
        Next
        If ui Is Nothing Then Return
        Pnl_Parameter.Controls.Add(ui)
        Pnl_Parameter.Height = ui.Height ' as the control scaled itself for the font
        ui.Dock = DockStyle.Fill
    End Sub

    Private Sub Cmb_Logistics_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Logistics.SelectedIndexChanged
        Dim account = TryCast(Cmb_Logistics.SelectedItem, LogisticsParameter)
        Carrier = If(account Is Nothing, Nothing, SingletonOtherObject(Of Factory).Instance.Get(account.Platform))
        ShowParameter(Carrier?.GetUI)
        Tell(If(account IsNot Nothing AndAlso Carrier Is Nothing, $"物流 {account.Sign} 未注册", ""))
    End Sub

    Private Sub Btn_Send_Click(sender As Object, e As EventArgs) Handles Btn_Send.Click
        Dim from = TryCast(Cmb_Sender.SelectedItem, SenderInfoData)
        Dim account = TryCast(Cmb_Logistics.SelectedItem, LogisticsParameter)
        If Order Is Nothing OrElse from Is Nothing OrElse Carrier Is Nothing Then
            Tell("请选择发件人和物流")
            Return
        End If
        Dim reason As String = Nothing
        Dim code As String
        Try
            Dim p As New SendParameter With {
                .iSenderInfo = from, .iOrderInfo = Order,
                .orderProducts = If(Order.OrderProducts, New List(Of IOrderProduct)).ToArray,
                .ext = DirectCast(Pnl_Parameter.Controls(0), IUIParameterProvider).GetUIParameter,
                .Parameter = account.Data, .Log = Sub(m) reason = m}
            code = OffThread(Function() Carrier.Send(p))
        Catch ex As Exception
            Tell($"下单失败:{ex.Message}")
            Return
        End Try
        If String.IsNullOrEmpty(code) Then
            Tell($"下单失败:{reason}")
            Return
        End If
        Dim report As New Report With {
            .Platform = account.Platform, .LogisticsID = account.ID, .LogisticsName = account.CustomizeName,
            .OrderNo = Order.order_no, .OrderCode = code, .Price = $"{Order.order_total} {Order.coin}", .Time = Now}
        Dim add As New AddLogisticsReport(CStr(Tid), report.ToJson)
        Dim recorded = add.Send()
        ListReports()
        Tell(If(recorded, $"下单成功,物流单号 {code}", $"下单成功,物流单号 {code};记录失败:{add.Message}"))
    End Sub

    Private Sub Btn_Track_Click(sender As Object, e As EventArgs) Handles Btn_Track.Click
        Dim stored = TryCast(Lst_Report.SelectedItems.Cast(Of ListViewItem).FirstOrDefault?.Tag, LogisticsReport)
        If stored Is Nothing Then
            Tell("请选择物流记录")
            Return
        End If
        Dim report = TryCast(SingletonOtherObject(Of TarckReport).Instance.Analysis(stored.data), Report)
        If report Is Nothing Then
            Tell("物流记录无法读取")
            Return
        End If
        report.Parameter = Cmb_Logistics.Items.OfType(Of LogisticsParameter).FirstOrDefault(Function(a) a.ID = report.LogisticsID)?.Data
        Dim reason As String = Nothing
        Dim edit As EdtLogisticsReport = Nothing
        Try
            If Not OffThread(Function() report.Update(Sub(m) reason = m, Function(json, state)
                                                                             edit = New EdtLogisticsReport(CInt(stored.id), state, json)
                                                                             Return edit.Send()
                                                                         End Function)) Then
                Tell($"查询失败:{If(edit?.Message, reason)}")
                Return
            End If
        Catch ex As Exception
            Tell($"查询失败:{ex.Message}")
            Return
        End Try
        ListReports()
        Tell($"物流轨迹:{report.Track}")
    End Sub
End Class
