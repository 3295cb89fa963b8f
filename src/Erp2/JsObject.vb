''' <summary>
''' Exposes the app's windows, translation and marketplace order calls to page script through one
''' shared instance. Each window call goes through the main form's Invoke, which runs the lambda on
''' that form's thread and waits for it to finish. Because of that wait, a dialog's result stored in
''' a captured local can be returned to the script. The order methods build a shop from the script's
''' "store" entry and pass it to the Mws implementation.
''' </summary>
Public Class JsObject
    Public Shared ReadOnly instance As New JsObject                '单例模式
    Public Sub Show()
        Global_Frm_Main.Invoke(Sub() Global_Frm_Main.Show())
    End Sub
    Public Sub ShowBrowser()
        ' The first call stores the form's default instance, and later calls reuse the stored
        ' form.
        If Global_Frm_Browser Is Nothing Then Global_Frm_Browser = Frm_Browser
        Global_Frm_Main.Invoke(Sub() Global_Frm_Browser.Show())
    End Sub

    Public Sub ShowReport()
        Global_Frm_Main.Invoke(Sub() Frm_TrackReport.ShowDialog(Global_Frm_Main))
    End Sub

    Public Sub ShowLogistics(Tid As Integer, Oid As String)
        Global_Frm_Logistics.IsNull(Function() Frm_Logistics)
        Global_Frm_Main.Invoke(Sub() Global_Frm_Logistics.ShowDialog(Global_Frm_ErpWeb, Tid, Oid))
    End Sub

    Public Sub OpenRDP(IP As String, UserName As String, PassWord As String)
        Global_Frm_Main.Invoke(Sub() Frm_Rdp.Show(IP, UserName, PassWord))
    End Sub



    Public Function Translate1(text As String) As String

        Return SingletonOtherObject(Of Sy.Net.Google.Translate).Instance.Deal(text)

    End Function

    Public Function Translate(lang As String, Guids As String) As Boolean
        Dim r As Boolean = False
        ' Invoke waits for the dialog to close, so r holds its result before the return.
        Global_Frm_Main.Invoke(Sub() r = Frm_Translate.ShowDialog(lang, Guids))
        Return r
    End Function

    Public Function Translate2(ids As String) As Boolean
        Dim r As Boolean = False
        Global_Frm_Main.Invoke(Sub() r = Frm_Translate.ShowDialog(ids))
        Return r
    End Function
    Public Function Submit(Ids As String) As Boolean
        Dim r As Boolean = False
        Global_Frm_Main.Invoke(Sub() r = Frm_Submit.ShowDialog(Ids))
        Return r
    End Function

    Public Sub GetOrder()
        Global_Frm_Main.Invoke(Sub() Frm_GetOrder.ShowDialog())
    End Sub


    ''' <summary>
    ''' 获取店铺可送货的Item
    ''' </summary>
    Public Function GetOrdeItem(JsonData As Dictionary(Of String, Object), AmazonOrderID As String) As String
        ' One shared Mws instance serves every call.
        Dim mws As Inf_Amazon.INF_Mws = SingletonOtherObject(Of Imp_Amazon.Imp_Mws).Instance

        Dim store = "store"
        ' Without a "store" entry no request is made and the call ends in the ArgumentException
        ' below.
        If JsonData.ContainsKey(store) Then
            Dim jsonStore As Dictionary(Of String, Object) = JsonData(store)
            Dim p As New Inf_Amazon.DeliverGoodsParameter
            ' Each value is converted implicitly from Object on assignment; a missing key throws
            ' KeyNotFoundException from the dictionary.
            Dim shop As New Erp_ServerV1.Shop With {
                .id = jsonStore("id"),
                .name = jsonStore("name"),
                .org = jsonStore("org"),
                .nation_short = jsonStore("nation_short"),
                .nation = jsonStore("nation"),
                .marketplace = jsonStore("marketplace"),
                .seller_id = jsonStore("seller_id"),
                .mws_auth_token = jsonStore("mws_auth_token"),
                .aws_access_key = jsonStore("aws_access_key"),
                .secret_key = jsonStore("secret_key")}
            p.Shop = shop
            p.AmazonOrderID = AmazonOrderID
            Return mws.GetOrdeItem(p)
        End If
        Throw New ArgumentException("Json Error #195")
    End Function
    ''' <summary>
    ''' 发货信息提交
    ''' </summary>
    Public Function DeliverGoods(JsonData As Dictionary(Of String, Object)) As String
        Dim mws As Inf_Amazon.INF_Mws = SingletonOtherObject(Of Imp_Amazon.Imp_Mws).Instance

        Dim store = "store"
        Dim xml = "xml"
        ' If either "store" or "xml" is missing, nothing is sent and the result is an empty
        ' string.
        If JsonData.ContainsKey(store) AndAlso JsonData.ContainsKey(xml) Then
            Dim jsonStore As Dictionary(Of String, Object) = JsonData(store)
            Dim p As New Inf_Amazon.DeliverGoodsParameter
            Dim shop As New Erp_ServerV1.Shop With {
                .id = jsonStore("id"),
                .name = jsonStore("name"),
                .org = jsonStore("org"),
                .nation_short = jsonStore("nation_short"),
                .nation = jsonStore("nation"),
                .marketplace = jsonStore("marketplace"),
                .seller_id = jsonStore("seller_id"),
                .mws_auth_token = jsonStore("mws_auth_token"),
                .aws_access_key = jsonStore("aws_access_key"),
                .secret_key = jsonStore("secret_key")}

            ' "xml" must hold an array, and each element is read as a set of string keys with
            ' values.
            Dim jsonXml = CType(JsonData(xml), Object())

            Dim r As String = String.Empty
            For Each entry In jsonXml
                Dim vals As New Dictionary(Of String, String)
                For Each pair As KeyValuePair(Of String, Object) In entry
                    ' CStr turns every value into a string, so numbers such as the quantity arrive
                    ' as text.
                    vals.Add(pair.Key, CStr(pair.Value))
                Next
                ' The same parameter object is reused for every entry, and each pass overwrites
                ' all of its fields.
                p.Shop = shop
                p.AmazonOrderID = vals("AmazonOrderID")
                p.FulfillmentDate = vals("FulfillmentDate")
                p.CarrierName = "Other"
                p.ShippingMethod = vals("ShippingMethod")
                p.ShipperTrackingNumber = vals("ShipperTrackingNumber")
                p.AmazonOrderItemCode = vals("AmazonOrderItemCode")
                p.Quantity = vals("Quantity")
                p.Log = Global_Frm_ErpWeb.WebLog
                ' Each pass replaces r, so the return carries the last entry's result, or an empty
                ' string when that result was Nothing.
                r = If(mws.DeliverGoods(p), String.Empty)
            Next


            Return r
        End If
        Return String.Empty
    End Function


End Class
