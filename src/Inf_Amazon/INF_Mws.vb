Imports EnumExtension

''' <summary>
''' The Amazon MWS jobs: submit a listing, pull orders, confirm a shipment and read an order's
''' status.
''' </summary>
Public Interface INF_Mws
    ''' <summary>
    ''' Results of an upload, and the states its report passes through. A stage's
    ''' 亚马逊文件…提交成功 state is its Amazon正在提交… state + 1, and the next stage starts 2 further on
    ''' (5 when the child or the relationship stage is left out), up to 同步完成. A failed stage is
    ''' stored negated and the upload failures lie above 同步完成, so neither is polled again.
    ''' </summary>
    Enum Result
        <Description("上传成功")> Successed = 0
        Amazon正在提交产品文件 = 1
        亚马逊文件提交成功 = 2
        Amazon正在提交属性文件 = 4
        亚马逊文件属性提交成功 = 5
        Amazon正在提交库存文件 = 7
        亚马逊文件库存提交成功 = 8
        Amazon正在提交价格文件 = 10
        亚马逊文件价格提交成功 = 11
        Amazon正在提交图片文件 = 13
        亚马逊文件图片提交成功 = 14
        Amazon正在提交配对文件 = 16
        亚马逊文件配对提交成功 = 17
        同步完成 = 19
        <Description("上传商品信息失败")> UploadBasicProFaile = 20
        <Description("上传主商品失败")> UploadParentFaile
        <Description("上传子商品失败")> UploadChildFaile
        <Description("上传库存失败")> OtherInfoInventoryFaile
        <Description("上传价格失败")> OtherInfoPriceFaile
        <Description("上传图片失败")> OtherInfoPicFaile
        <Description("上传变体失败")> OtherInfoRelationFaile
    End Enum

    ''' <summary>
    ''' Sends the product's feeds; the report goes to Up.Report after each stage.
    ''' </summary>
    Function Upload(Up As UploadParameter) As Result
    ''' <summary>
    ''' Lists the shop's orders of the time range and hands each one to OP.UpLoadServer.
    ''' </summary>
    Sub GetOrder(OP As OrderParameter)
    ''' <summary>
    ''' 发货: confirms the shipment of one order item; the feed submission id, or "".
    ''' </summary>
    Function DeliverGoods(DP As DeliverGoodsParameter) As String
    ''' <summary>
    ''' The status of the order DP.AmazonOrderID, or "".
    ''' </summary>
    Function GetOrdeItem(DP As DeliverGoodsParameter) As String
End Interface
