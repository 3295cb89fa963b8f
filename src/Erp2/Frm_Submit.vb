Imports Inf_Amazon

''' <summary>
''' 提交产品: submits back-office products to an Amazon shop. Opened for the products' ids, it fetches
''' each product from the back office (DownloadServerProduct; a refused one shows why) and lists the
''' shops (GetShop). 提交 sends each product to the chosen shop through Imp_Mws.Upload, with the brand,
''' manufacturer, category (the feed's ProductData element), product type and browse node typed here;
''' the log goes to the window and each report Upload gives to the back office (AddMwsReport).
''' </summary>
Public Class Frm_Submit
    Inherits Form

    ''' <summary> 要提交的产品 </summary>
    Public Property Ids As String
    ''' <summary> True once a product has been submitted since the window opened. </summary>
    Public Property Submitted As Boolean

    Friend Lst_Products As ListView
    Friend Cmb_Shop As ComboBox
    Friend Txt_Brand As TextBox
    Friend Txt_Manufacturer As TextBox
    Friend Txt_ProductData As TextBox
    Friend Txt_ProductType As TextBox
    Friend Txt_BrowseNode As TextBox
    Friend WithEvents Btn_Submit As Button
    Friend Txt_Log As Sy.UI.Control.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Lst_Products = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True}
        Lst_Products.Columns.Add("ID", 60)
        Lst_Products.Columns.Add("产品", 400)
        Lst_Products.Columns.Add("状态", 160)
        Cmb_Shop = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
        Txt_Brand = New TextBox With {.Width = 100}
        Txt_Manufacturer = New TextBox With {.Width = 100}
        Txt_ProductData = New TextBox With {.Width = 90}
        Txt_ProductType = New TextBox With {.Width = 90}
        Txt_BrowseNode = New TextBox With {.Width = 90}
        Btn_Submit = New Button With {.Text = "提交", .Width = 80}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 64}
        For Each field In {("店铺", CType(Cmb_Shop, Control)), ("品牌", Txt_Brand), ("制造商", Txt_Manufacturer), ("分类", Txt_ProductData), ("类型", Txt_ProductType), ("节点", Txt_BrowseNode)}
            bar.Controls.Add(New Label With {.Text = field.Item1, .AutoSize = True, .Margin = New Padding(6, 7, 0, 0)})
            bar.Controls.Add(field.Item2)
        Next
        bar.Controls.Add(Btn_Submit)
        Txt_Log = New Sy.UI.Control.TextBox With {.Dock = DockStyle.Bottom, .Height = 140, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Controls.Add(Lst_Products)
        Controls.Add(bar)
        Controls.Add(Txt_Log)
        ClientSize = New System.Drawing.Size(720, 480)
        StartPosition = FormStartPosition.CenterParent
        Text = "提交产品"
    End Sub

    ''' <summary> Opens the window for the products ids (comma-separated); True when one was submitted. </summary>
    Public Overloads Function ShowDialog(ids As String) As Boolean
        Me.Ids = ids
        Submitted = False
        Txt_Log.Clear()
        Lst_Products.Items.Clear()
        For Each id In If(ids, "").Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(i) i.Trim)
            Dim fetch As New DownloadServerProduct(id)
            Dim ok = fetch.Send()
            Lst_Products.Items.Add(New ListViewItem({id, If(ok, fetch.Response.Name, ""), If(ok, "待提交", fetch.Message)}) With {.Tag = If(ok, fetch.Response, Nothing)})
        Next
        Dim shops As New GetShop(StoreType.Wms)
        Cmb_Shop.Items.Clear()
        If shops.Send() Then Cmb_Shop.Items.AddRange(shops.Response.ToArray) Else Log("店铺获取失败:" & shops.Message)
        If Cmb_Shop.Items.Count > 0 Then Cmb_Shop.SelectedIndex = 0
        ShowDialog()
        Return Submitted
    End Function

    Private Sub Log(m As String)
        Txt_Log.AppendLogOnThread(m)
    End Sub

    Private Sub Btn_Submit_Click(sender As Object, e As EventArgs) Handles Btn_Submit.Click
        Dim shop = TryCast(Cmb_Shop.SelectedItem, ShopData_Response)
        If shop Is Nothing OrElse CType(shop, INF_ShopInfo).MarketPlace Is Nothing Then
            Log(If(shop Is Nothing, "请选择店铺", $"店铺{shop}的站点未知:{shop.marketplace}"))
            Return
        End If
        If Txt_ProductData.Text.Trim = "" OrElse Txt_ProductType.Text.Trim = "" Then
            Log("请填写分类和类型")
            Return
        End If
        Dim node As Long
        Long.TryParse(Txt_BrowseNode.Text, node)
        Dim type As New CategoryNode With {.Name = Txt_ProductType.Text.Trim, .Parent = New CategoryNode With {.Name = Txt_ProductData.Text.Trim}}
        Dim category As New CategoryNode With {.categoryId = node}
        Dim brand = Txt_Brand.Text.Trim, maker = Txt_Manufacturer.Text.Trim
        Dim rows = Lst_Products.Items.Cast(Of ListViewItem).Where(Function(r) r.Tag IsNot Nothing).ToList
        Btn_Submit.Enabled = False
        ' The feeds of one product go one after the other (Imp_Mws keeps the SKUs of the upload).
        Dim worker As New Threading.Thread(
            Sub()
                Dim mws As INF_Mws = SingletonOtherObject(Of Imp_Amazon.Imp_Mws).Instance
                For Each row In rows
                    Dim product = DirectCast(row.Tag, ServerProduct)
                    Dim result = INF_Mws.Result.UploadBasicProFaile
                    Log($"提交产品[{product.ID}]{product.Name} 到 {shop}")
                    Try
                        result = mws.Upload(New UploadParameter With {
                            .Product = product, .Shop = shop, .ProductType = type, .Category = category,
                            .Brand = brand, .Manufacturer = maker, .Log = AddressOf Log,
                            .Report = Sub(json)
                                          Dim add As New AddMwsReport(product.ID.ToString, json)
                                          If Not add.Send() Then Log("报告保存失败:" & add.Message)
                                      End Sub})
                    Catch ex As Exception
                        Log("提交出错:" & ex.Message)
                    End Try
                    If result = INF_Mws.Result.Successed Then Submitted = True
                    BeginInvoke(New PlainAction(Sub() row.SubItems(2).Text = result.GetDescription))
                Next
                Log("提交结束")
                BeginInvoke(New PlainAction(Sub() Btn_Submit.Enabled = True))
            End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub
End Class
