''' <summary>
''' Read contract for one collected product, extending INF_ExportProperty with price, identity,
''' text, image, variant and upload-state members. Properties tagged CanExportExcel become export
''' columns labelled by the attribute text. CanExportExcel.GetPropertyInfos finds them by reading
''' this interface and the ones it inherits. Cls_DefaultProperty takes this interface as its model
''' and derives HTML, image paths, price values and colors from its members.
''' </summary>
Public Interface INF_Detail_Property
    Inherits INF_ExportProperty

    <Sy.Data.NonJson>
    ReadOnly Property Task As Model_Task
    <CanExportExcel("价格")>
    ReadOnly Property Price As String
    <CanExportExcel("价格单位")>
    ReadOnly Property Unit_Str As String
    <CanExportExcel("价格符号")>
    ReadOnly Property Unit_Symbol As String
    ''' <summary>
    ''' Unit, Category, Attributes, Products and the other untagged members are not offered as
    ''' export columns.
    ''' </summary>
    ReadOnly Property Unit As UnitEnum
    <CanExportExcel("价格值")>
    ReadOnly Property PriceValue As String
    <CanExportExcel("平台唯一标识")>
    ReadOnly Property PID As String
    <CanExportExcel("URL")>
    ReadOnly Property Url As String
    ReadOnly Property Category As String
    ReadOnly Property CategoryDetail As String
    <CanExportExcel("Keyword")>
    ReadOnly Property Keyword As List(Of String)
    ReadOnly Property PageImages As List(Of String)

    Function Clone() As INF_Detail_Property
    Function GetImageName(url As String) As String
    ''' <summary>
    ''' Takes the same four flags as Cls_DefaultProperty.GetImageSavePath: platform, task name, PID
    ''' and Main-or-Sub folder levels.
    ''' </summary>
    Function GetImageSavePath(url As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) As String

    <CanExportExcel("产品名称")>
    ReadOnly Property Name As String
    <CanExportExcel("商家名称")>
    ReadOnly Property Shopname As String
    <CanExportExcel("属性Json")>
    ReadOnly Property AttributesJson As String
    ReadOnly Property Attributes As List(Of Attribute)
    ReadOnly Property HasAttributeID As Boolean
    ReadOnly Property Products As List(Of VariantAttr)
    <CanExportExcel("卖点(多行)")>
    ReadOnly Property Sketch As String
    <CanExportExcel("卖点HTML")>
    ReadOnly Property Sketch_Html As String
    <CanExportExcel("部分文字 介绍/产品信息")>
    ReadOnly Property Description_Text As String
    ''' <summary>
    ''' Cls_DefaultProperty.Description_Html writes one "key:value&lt;br/&gt;" line per entry of
    ''' this dictionary.
    ''' </summary>
    ReadOnly Property Description_Kv As Dictionary(Of String, String)
    <CanExportExcel("介绍HTML")>
    ReadOnly Property Description As String
    <CanExportExcel("介绍HTML 无品牌")>
    ReadOnly Property DescriptionNoBrand As String
    <CanExportExcel("介绍Json")>
    ReadOnly Property Description_Kv_Json As String
    Property ExportColor As String
    Property ExportSize As String
    ReadOnly Property Colors As String()
    ReadOnly Property Sizes As String()
    <CanExportExcel("平台(中文)")>
    ReadOnly Property CnPlatform As String
    <CanExportExcel("平台(English)")>
    ReadOnly Property EnPlatform As String
    <CanExportExcel("任务名")>
    ReadOnly Property TaskName As String
    Property UploadResult As UploadResult
    Property CollectTime As String

    Function CloneByColor() As INF_Detail_Property()
    Function CloneBySize() As INF_Detail_Property()
End Interface
