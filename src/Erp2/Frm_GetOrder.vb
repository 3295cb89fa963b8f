Imports Inf_Amazon

''' <summary>
''' 获取订单: pulls the orders of an Amazon shop into the back office. The shops are the back
''' office's (GetShop); 获取 lists the chosen shop's orders created between the two times through
''' Imp_Mws.GetOrder and uploads each with its items (UploadOrder), the log in the window.
''' </summary>
Public Class Frm_GetOrder
    Inherits Form

    Friend Cmb_Shop As ComboBox
    Friend Dtp_After As DateTimePicker
    Friend Dtp_Before As DateTimePicker
    Friend WithEvents Btn_Get As Button
    Friend Txt_Log As Sy.UI.Control.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Cmb_Shop = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
        Dtp_After = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm", .Width = 130}
        Dtp_Before = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm", .Width = 130}
        Btn_Get = New Button With {.Text = "获取", .Width = 80}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        For Each field In {("店铺", CType(Cmb_Shop, Control)), ("从", Dtp_After), ("到", Dtp_Before)}
            bar.Controls.Add(New Label With {.Text = field.Item1, .AutoSize = True, .Margin = New Padding(6, 7, 0, 0)})
            bar.Controls.Add(field.Item2)
        Next
        bar.Controls.Add(Btn_Get)
        Txt_Log = New Sy.UI.Control.TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Controls.Add(Txt_Log)
        Controls.Add(bar)
        ClientSize = New System.Drawing.Size(600, 400)
        StartPosition = FormStartPosition.CenterParent
        Text = "获取订单"
    End Sub

    ''' <summary> Lists the shops, the last week as the times, then shows the window. </summary>
    Public Overloads Function ShowDialog() As DialogResult
        ' Each opening starts with an empty log and a fresh shop list from the back office; when
        ' GetShop fails the list stays empty, and 获取 then only logs 请选择店铺.
        Txt_Log.Clear()
        Dim shops As New GetShop(StoreType.Wms)
        Cmb_Shop.Items.Clear()
        If shops.Send() Then Cmb_Shop.Items.AddRange(shops.Response.ToArray) Else Log("店铺获取失败:" & shops.Message)
        If Cmb_Shop.Items.Count > 0 Then Cmb_Shop.SelectedIndex = 0
        Dtp_Before.Value = Date.Now
        ' The default range is the last seven days: if opened at 2:00 pm, it runs from 2:00 pm
        ' seven days ago to now.
        Dtp_After.Value = Dtp_Before.Value.AddDays(-7)
        Return MyBase.ShowDialog()
    End Function

    Private Sub Log(m As String)
        Txt_Log.AppendLogOnThread(m)
    End Sub

    Private Sub Btn_Get_Click(sender As Object, e As EventArgs) Handles Btn_Get.Click
        Dim shop = TryCast(Cmb_Shop.SelectedItem, ShopData_Response)
        ' A shop whose MarketPlace is unknown cannot be queried, so it is refused before any
        ' thread starts.
        If shop Is Nothing OrElse CType(shop, INF_ShopInfo).MarketPlace Is Nothing Then
            Log(If(shop Is Nothing, "请选择店铺", $"店铺{shop}的站点未知:{shop.marketplace}"))
            Return
        End If
        ' The pickers are read here on the window's thread, because the worker must not touch
        ' controls.
        Dim after = Dtp_After.Value, before = Dtp_Before.Value
        ' The button stays disabled while a fetch runs, so only one fetch is started from this
        ' window at a time.
        Btn_Get.Enabled = False
        Dim worker As New Threading.Thread(
            Sub()
                Try
                    Dim mws As INF_Mws = SingletonOtherObject(Of Imp_Amazon.Imp_Mws).Instance
                    ' GetOrder hands each order's JSON to the callback, which uploads it at once
                    ' on this worker thread.
                    mws.GetOrder(New OrderParameter(shop, after, before, False, AddressOf Log,
                                                    Sub(json)
                                                        Dim upload As New UploadOrder(shop, json)
                                                        Log(If(upload.Send(), "订单已上传", "订单上传失败:" & upload.Message))
                                                    End Sub))
                Catch ex As Exception
                    Log("获取出错:" & ex.Message)
                End Try
                Log("获取结束")
                ' This runs whether the fetch failed or not; BeginInvoke re-enables the button on
                ' the window's thread.
                BeginInvoke(New PlainAction(Sub() Btn_Get.Enabled = True))
            End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub
End Class
