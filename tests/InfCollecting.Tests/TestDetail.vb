Imports Sy.Data

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A product of a test platform: only what the tested rules read is filled in.</summary>
Public Class TestDetail
    Implements INF_Detail_Property
    ''' <summary>
    ''' These settable members start as Nothing and are the ones a test fills in before handing the
    ''' object to the rules under test.
    ''' </summary>
    Public Property Task As Model_Task Implements INF_Detail_Property.Task
    Public Property Price As String Implements INF_Detail_Property.Price
    Public Property PID As String Implements INF_Detail_Property.PID
    Public Property PageImages As List(Of String) Implements INF_Detail_Property.PageImages
    Public Property Products As List(Of VariantAttr) Implements INF_Detail_Property.Products
    Public Property ExportColor As String Implements INF_Detail_Property.ExportColor
    Public Property ExportSize As String Implements INF_Detail_Property.ExportSize
    Public Property UploadResult As UploadResult Implements INF_Detail_Property.UploadResult
    Public Property CollectTime As String Implements INF_Detail_Property.CollectTime
    ''' <summary>
    ''' EnPlatform is the only read-only member given a value. Every other read-only property here
    ''' has no initializer or setter, so it always returns Nothing, False or the enum's default,
    ''' whatever else the test sets.
    ''' </summary>
    Public ReadOnly Property EnPlatform As String = "Test" Implements INF_Detail_Property.EnPlatform
    Public ReadOnly Property Unit_Str As String Implements INF_Detail_Property.Unit_Str
    Public ReadOnly Property Unit_Symbol As String Implements INF_Detail_Property.Unit_Symbol
    Public ReadOnly Property Unit As UnitEnum Implements INF_Detail_Property.Unit
    Public ReadOnly Property PriceValue As String Implements INF_Detail_Property.PriceValue
    Public ReadOnly Property Url As String Implements INF_Detail_Property.Url
    Public ReadOnly Property Category As String Implements INF_Detail_Property.Category
    Public ReadOnly Property CategoryDetail As String Implements INF_Detail_Property.CategoryDetail
    Public ReadOnly Property Keyword As List(Of String) Implements INF_Detail_Property.Keyword
    Public ReadOnly Property Name As String Implements INF_Detail_Property.Name
    Public ReadOnly Property Shopname As String Implements INF_Detail_Property.Shopname
    Public ReadOnly Property AttributesJson As String Implements INF_Detail_Property.AttributesJson
    Public ReadOnly Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Detail_Property.Attributes
    Public ReadOnly Property HasAttributeID As Boolean Implements INF_Detail_Property.HasAttributeID
    Public ReadOnly Property Sketch As String Implements INF_Detail_Property.Sketch
    Public ReadOnly Property Sketch_Html As String Implements INF_Detail_Property.Sketch_Html
    Public ReadOnly Property Description_Text As String Implements INF_Detail_Property.Description_Text
    ''' <summary>
    ''' Description_Kv is settable, unlike the other description members, so a test can supply
    ''' key-value pairs. Description_Kv_Json is not derived from it and stays Nothing.
    ''' </summary>
    Public Property Description_Kv As Dictionary(Of String, String) Implements INF_Detail_Property.Description_Kv
    Public ReadOnly Property Description As String Implements INF_Detail_Property.Description
    Public ReadOnly Property DescriptionNoBrand As String Implements INF_Detail_Property.DescriptionNoBrand
    Public ReadOnly Property Description_Kv_Json As String Implements INF_Detail_Property.Description_Kv_Json
    Public ReadOnly Property Colors As String() Implements INF_Detail_Property.Colors
    Public ReadOnly Property Sizes As String() Implements INF_Detail_Property.Sizes
    Public ReadOnly Property CnPlatform As String Implements INF_Detail_Property.CnPlatform
    Public ReadOnly Property TaskName As String Implements INF_Detail_Property.TaskName
    ''' <summary>
    ''' These members implement INF_ExportProperty, which INF_Detail_Property must therefore
    ''' include. None of them is computed from PageImages, so they stay Nothing even when PageImages
    ''' is filled.
    ''' </summary>
    Public ReadOnly Property PageImageJson As String Implements INF_ExportProperty.PageImageJson
    Public ReadOnly Property PageImagesVerticalLine As String Implements INF_ExportProperty.PageImagesVerticalLine
    Public ReadOnly Property PageImagesComma As String Implements INF_ExportProperty.PageImagesComma
    Public ReadOnly Property PageImagesSemicolon As String Implements INF_ExportProperty.PageImagesSemicolon
    Public ReadOnly Property AllImageJson As String Implements INF_ExportProperty.AllImageJson
    Public ReadOnly Property AllImages As List(Of String) Implements INF_ExportProperty.AllImages
    Public ReadOnly Property AllImagesWithInfo As List(Of ImageInfo) Implements INF_ExportProperty.AllImagesWithInfo
    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so the clone shares the same Task, lists and
    ''' dictionary with the original. Adding to the clone's PageImages or Products changes the
    ''' original's too.
    ''' </summary>
    Public Function Clone() As INF_Detail_Property Implements INF_Detail_Property.Clone
        Return DirectCast(MemberwiseClone(), INF_Detail_Property)
    End Function
    ''' <summary>
    ''' Naming is handed to the shared Cls_DefaultProperty instance with this object passed in, so
    ''' the result depends on those default rules and on whatever fields the test filled.
    ''' </summary>
    Public Function GetImageName(url As String) As String Implements INF_Detail_Property.GetImageName
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageName(Me, url)
    End Function
    ''' <summary>
    ''' This uses the same delegation as GetImageName, with the four flags passed on unchanged in
    ''' the order p, t, i, m.
    ''' </summary>
    Public Function GetImageSavePath(url As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) As String Implements INF_Detail_Property.GetImageSavePath
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageSavePath(Me, url, p, t, i, m)
    End Function
    ''' <summary>
    ''' No split by color or size is made: both clone methods return Nothing rather than an array.
    ''' </summary>
    Public Function CloneByColor() As INF_Detail_Property() Implements INF_Detail_Property.CloneByColor
        Return Nothing
    End Function
    Public Function CloneBySize() As INF_Detail_Property() Implements INF_Detail_Property.CloneBySize
        Return Nothing
    End Function
End Class
