' Holds one collected AliExpress product listing on an SqlObject base and fills it from the
' product page. The constructors set Task and DetailUrl, and sometimes price, title, shop and
' sales, then either call Add or put the object into a caller's list. Deal fetches Url and passes
' the HTML to Deal(Sy.String). That method parses the page either with the inline-script parsers
' (GetOrders, GetDescQuick, GetAttrs) or with the Api parser, then fills in category and collect
' time and calls Edt. Most export-facing read-only properties pass Me to the Cls_DefaultProperty
' or AttributeHelper singletons, so their formatting lives there.
Imports Inf_Collecting
Imports Inf_AliExpress
Imports Sy.Data
Imports Sy.Data.SqlObject.Func
Imports Sy.Data.SqlObject.Status
Imports Sy.Text
Imports Sy.Text.Encode
Imports Sy.UI.Common
Imports Sy.Data.JsonObject
Imports System.Drawing
#Region "Detail"
''' <summary>
''' 速卖通详情
''' </summary>
<Serializable>
<SQLFullName>
Public Class Detail

    Inherits SqlObject(Of Detail)

    Implements IMaxSaleValue, INF_Detail_Property, INF_Detail_Function, INF_HasTask

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Task and DetailUrl are assigned before Add, so the object already carries both when Add
    ''' runs.
    ''' </summary>
    Public Sub New(task As Inf_Collecting.Model_Task, Url As String)

        Me.Task = task
        Me.DetailUrl = Url
        Add()
    End Sub

    ''' <summary>
    ''' When Lst is supplied the object is appended to that list instead of calling Add. Add or
    ''' Lst.Add runs before CurrentSaleValue is set.
    ''' </summary>
    Public Sub New(task As Inf_Collecting.Model_Task, Url As String,
                   title As String, price As String, Optional comp As String = "",
                   Optional sold As String = "",
                   Optional Lst As List(Of Detail) = Nothing)

        Me.Task = task
        Me.DetailUrl = Url
        ' Commas become dots before parsing, so a price text of "12,50" is read as "12.50". Unit
        ' is taken from the same cleaned text.
        price = RemoveEscape_HTML(price.Replace(",", "."))
        Me.PriceValue = SingletonOtherObject(Of Cls_DefaultProperty).Instance.PriceValue(price)
        Me.Unit = SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetUnit(price)
        Me.Name = title
        Me.Shopname = comp
        If Lst Is Nothing Then
            Add()
        Else
            Lst.Add(Me)
        End If
        ' An empty sold text gives 0. Any other text goes through CInt, which throws when the text
        ' is not a number.
        If sold = "" Then
            Me.CurrentSaleValue = 0
        Else
            Me.CurrentSaleValue = CInt(sold)
        End If

    End Sub

    ''' <summary>
    ''' ProductId is copied from the summary, so PID can return it directly without parsing the URL.
    ''' </summary>
    Public Sub New(task As Inf_Collecting.Model_Task, p As Inf_AliExpress.INF_DetailSimple)

        Me.Task = task
        Me.DetailUrl = p.URL
        Name = p.Title
        Shopname = p.StoreName
        ProductId = p.ProductId
        Add()
    End Sub

    ''' <summary>
    ''' The setter calls Edt with the property name only once Inited is true, so values assigned
    ''' before that are not passed to Edt. Deal writes the field directly and avoids this call.
    ''' </summary>
    Private _CollectTime As String

    ''' <summary>
    ''' 收集时间
    ''' </summary>
    Public Property CollectTime As String Implements INF_Detail_Property.CollectTime
        Get
            Return _CollectTime
        End Get
        Set(value As String)
            _CollectTime = value
            If Inited Then
                Edt(NameOf(CollectTime))
            End If
        End Set
    End Property

    <UIAdapter(Title:="URL")>
    Public Property DetailUrl As String
    Public Property ProductId As String

    ''' <summary>
    ''' PID is worked out on first read and cached in _PID, where Nothing means not yet computed.
    ''' Later changes to ProductId or DetailUrl do not change an already cached PID.
    ''' </summary>
    Private _PID As String = Nothing
    '''<AliExpress PID唯一标示
    Public ReadOnly Property PID As String Implements INF_Detail_Property.PID
        Get
            If _PID Is Nothing Then
                ' A non-empty ProductId wins. Otherwise the id is parsed from the lower-cased URL.
                If ProductId IsNot Nothing AndAlso ProductId.Length > 0 Then
                    _PID = ProductId
                Else
                    Dim lowerUrl As Sy.String = DetailUrl.ToLower()

                    If lowerUrl.Contains(".html") Then
                        Dim beforeHtml = lowerUrl.SplitEx(".html", 0, StringSplitOptions.None)
                        Dim segments = beforeHtml.Split({"_", "/", "\", "."})
                        Dim lastSegment = segments(segments.Length - 1)
                        If Sy.CommonReg.AllNumber.IsMatch(lastSegment) Then
                            _PID = lastSegment
                        Else
                            _PID = NotFound
                        End If
                    Else
                        _PID = NotFound
                    End If
                End If
            End If
            Return _PID
        End Get
    End Property


    Public ReadOnly Property Url As String Implements INF_Detail_Property.Url
        Get
            If DetailUrl.Length = 0 Then
                Dim site As String = "www"
                Dim urlstr As Sy.String = Me.DetailUrl
                If urlstr.ContainsAll({"//", "."}) Then
                    site = urlstr.Mid("//", ".")
                End If
                Return $"https://{site}.aliexpress.com/item/{PID}.html"

            Else
                Return DetailUrl
            End If
        End Get

    End Property

    <SQLEnumKey(SQLKey.Task)>
    Public Property Task As Inf_Collecting.Model_Task Implements INF_Detail_Property.Task, INF_HasTask.Task
    '''<AliExpress 名称
    Public Property Name As String Implements INF_Detail_Property.Name
    Public Property ExportSize As String Implements INF_Detail_Property.ExportSize

    ''' <summary>
    ''' Serialized from Attributes on every read, so it always reflects the current list.
    ''' </summary>
    <UIAdapter(Title:="属性", Width:=95)>
    Public ReadOnly Property AttributesJson As String Implements INF_Detail_Property.AttributesJson
        Get
            Return Sy.Data.JsonObject.ToJson(Attributes)
        End Get
    End Property

    Public Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Detail_Property.Attributes
    ''' <summary>
    ''' Fixed at True for this class and has no setter.
    ''' </summary>
    Public ReadOnly Property HasAttributeID As Boolean = True Implements INF_Detail_Property.HasAttributeID
    Public Property PageImages As List(Of String) Implements INF_Detail_Property.PageImages
    Public ReadOnly Property ShowDescQuick As String
        Get
            Return ToJson(Description_Kv)
        End Get
    End Property
    ''' <summary>
    ''' The grid column shows Sketch when it has text, and falls back to the JSON of Description_Kv
    ''' otherwise.
    ''' </summary>
    <UIAdapter(Title:="卖点[简介]", Width:=365)>
    Public ReadOnly Property UI As String
        Get
            If Not Sketch Is Nothing AndAlso Sketch.Length > 0 Then
                Return Sketch
            Else
                Return Description_Kv_Json
            End If
        End Get
    End Property

    Public Property Sketch As String Implements INF_Detail_Property.Sketch


    ''' <summary>
    ''' Both sale properties below forward to this object, and NonSQL keeps the field itself out of
    ''' the SQL mapping. Because the field is ReadOnly, the same instance serves the object for its
    ''' whole life.
    ''' </summary>
    <NonSQL>
    Private ReadOnly _CurrentSaleValue As IMaxSaleValue = New Cls_MaxSaleValue

    ''' <summary>
    ''' 当前销量
    ''' </summary>
    Public Property CurrentSaleValue As Integer Implements IMaxSaleValue.CurrentSaleValue
        Set(value As Integer)

            _CurrentSaleValue.CurrentSaleValue = value
        End Set
        Get
            Return _CurrentSaleValue.CurrentSaleValue
        End Get
    End Property

    ''' <summary>
    ''' 最大销量变化
    ''' </summary>
    Public Property MaxSaleChange As Integer Implements IMaxSaleValue.MaxSaleChange
        Set(value As Integer)
            _CurrentSaleValue.MaxSaleChange = value
        End Set
        Get
            Return _CurrentSaleValue.MaxSaleChange
        End Get
    End Property

    Public Property Description_Kv As Dictionary(Of String, String) Implements INF_Detail_Property.Description_Kv
    Public Property Shopname As String Implements INF_Detail_Property.Shopname


    ''' <summary>
    ''' 处理详情
    ''' </summary>
    ''' <param name="UILog">日志输出</param>
    Public Sub Deal(Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        ' With Task.DoPage set, the page is fetched through GetHtml when the config flag
        ' AliExpress_Detial is true, or through GetHtmlWithoutProxy when it is false. After
        ' parsing, the thread sleeps 500 ms, so back-to-back calls are spaced at least that far
        ' apart. Without DoPage nothing is fetched, and only CollectTime is stamped through its
        ' setter.
        Nop(UILog)
        If Task.DoPage Then
            Dim pagehtml As Sy.String
            If SingletonSqlObject(Of Config).Instance.AliExpress_Detial Then
                pagehtml = GetHtml(Url, Nothing, Nothing)
            Else
                pagehtml = GetHtmlWithoutProxy(Url, Nothing, Nothing)
            End If

            Deal(pagehtml)
            System.Threading.Thread.Sleep(500)

        Else
            Me.CollectTime = Sy.DataTimeFormat.Default(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' 处理详情
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <param name="UILog">日志输出</param>
    Public Sub Deal(Page As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(Page, UILog)
        ' The CType is needed so overload resolution picks Deal(Sy.String). Passing the plain
        ' String would call this same method again.
        Deal(CType(Page, Sy.String))

    End Sub

    ''' <summary>
    ''' 摒弃
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <param name="UILog"></param>
    Public Sub DealDom(Page As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.DealDom
        ' Does nothing with its arguments, so callers that use DealDom get no parsing.
        Nop(Page, UILog)

    End Sub

    ''' <summary>
    ''' 处理详情
    ''' </summary>
    ''' <param name="Page"></param>
    ''' <param name="DomPage">页面DOM</param>
    ''' <param name="UILog">日志输出</param>
    Public Sub Deal(Page As String, DomPage As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(Page, UILog)
        ' Only DomPage is parsed, and Page is ignored. The string goes through the String
        ' overload, which converts it to Sy.String.
        Deal(DomPage)

    End Sub

    ''' <summary>
    ''' Keywords are taken first, then one of two page layouts is parsed. A page without either
    ''' marker only gets keywords, category and collect time.
    ''' </summary>
    Public Sub Deal(html As Sy.String)
        Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(html)
        ' The detailDesc marker is tested first, so a page that also contains the Api key still
        ' takes the inline-script path.
        If html.Contains("window.runParams.detailDesc=""") Then

            '1号样式
            CurrentSaleValue = GetOrders(html)
            Description_Kv = GetDescQuick(html)
            Description_Text = GetDescriptionText(html)
            GetAttrs(html)
        ElseIf html.Contains(SingletonOtherObject(Of Api).Instance.Key) Then

            '2号 接口
            Dim parser As IApi = SingletonOtherObject(Of Api).Instance
            Dim product As INF_Product = parser.DetailSlover(html)
            ' When DetailSlover returns Nothing, every field keeps its earlier value.
            If product IsNot Nothing Then
                Name = product.Title
                Unit = product.Unit
                Sketch = product.Sketch
                Shopname = product.ShopName
                Products = product.Products
                PriceValue = product.PriceValue
                PageImages = product.PageImages
                Description_Kv = product.Description
                Description_Text = product.DescriptionText
                Attributes = product.Attributes
            End If
        End If
        ' Category runs after both branches, so it sees the Description_Kv and Name just parsed.
        ' Category and CategoryDetail receive the same text.
        CategoryDetail = VELVERO.Imp_Common.Instance.GetCategoryDetail(Description_Kv, Name)
        Category = CategoryDetail
        ' The backing field is written directly so the setter's named Edt is skipped, and the
        ' single Edt call below covers all the changes made here.
        Me._CollectTime = Sy.DataTimeFormat.Default(Nothing)
        Edt()


    End Sub

    Private Function GetDescriptionText(html As String) As String
        If html.IsNull Then Return ""
        Return ""

    End Function

    ''' <summary>
    ''' Reads the URL between window.runParams.detailDesc=" and the first following ";, fetches that
    ''' page and returns two items: all src="..." values joined by "--", then the page text with
    ''' HTML removed. Without both markers the list comes back empty.
    ''' </summary>
    Public Function GetDesc(html As String) As List(Of String)
        Dim LSTResult As New List(Of String)
        Dim htmlSplit As String = "window.runParams.detailDesc="""
        Dim Splitend As String = """;"
        Dim srcsplit = "src="""
        Dim srcsplitend = """"
        If html.Contains(htmlSplit) And html.Contains(Splitend) Then
            Dim url As String = html.Split({htmlSplit}, StringSplitOptions.None)(1).Split({Splitend}, StringSplitOptions.None)(0)
            Dim descHtml As String = GetHtml(url, Nothing, Nothing)
            Dim src As String = ""
            Dim srcParts As String() = descHtml.Split({srcsplit}, StringSplitOptions.None)
            Dim joinedSrcs As New System.Text.StringBuilder
            ' Index 0 holds the text before the first src=, so the loop starts at 1. Each value
            ' runs to the next quote, and only the last value has no "--" after it. Example:
            ' sources a.jpg and b.jpg give "a.jpg--b.jpg".
            For index = 1 To srcParts.Length - 1
                src = srcParts(index).Split({srcsplitend}, StringSplitOptions.None)(0)
                If index = srcParts.Length - 1 Then
                    joinedSrcs.Append(src)
                Else
                    joinedSrcs.Append(src + "--")
                End If

            Next
            src = joinedSrcs.ToString
            descHtml = NoHTML(descHtml)

            LSTResult.Add(src)
            LSTResult.Add(descHtml)

        End If
        Return LSTResult
    End Function

    ''' <summary>
    ''' Name is read from the text inside the element with class product-name, and Sketch from the
    ''' content of the description meta tag. PageImages is read from the JSON array after
    ''' imageBigViewURL=, up to the next semicolon.
    ''' </summary>
    Public Sub GetAttrs(html As Sy.String)
        Dim NameMatch As String = "class=""product-name"""


        '名称
        If html.Contains(NameMatch) Then
            Dim afterName = html.SplitEx(NameMatch, 1, StringSplitOptions.None)
            Name = RemoveEscape_HTML(afterName.Mid(">", "<"))
        End If

        Dim cnTitleMatch As String = "name=""description"" content="""
        If html.Contains(cnTitleMatch) Then
            Sketch = RemoveEscape_HTML(html.Mid(cnTitleMatch, """"))
        End If

        Dim bigpic_json_match As String = "window.runParams.imageBigViewURL="
        '多语言 
        If html.Contains(bigpic_json_match) Then
            Dim bigpic_json As Sy.String = html.Mid(bigpic_json_match, ";")
            PageImages = Deserialize(Of List(Of String))(bigpic_json)
        End If

        '默认首页图
        Dim firstimg As String = ""
        Dim firstimg_match = "window.runParams.mainBigPic = """
        If html.Contains(bigpic_json_match) Then
            firstimg = html.Mid(firstimg_match, """")
        ElseIf PageImages IsNot Nothing AndAlso PageImages.Count > 0 Then
            firstimg = PageImages(0)
        End If

        '属性集合
        Dim attrbox = "id=""j-product-info-sku"""
        Dim attr_end_flag = "buynow-custom"
        Dim attr_prop_flag = "p-item-title"
        '属性集合
        Attributes = New List(Of Inf_Collecting.Attribute)
        '记录颜色属性ID
        Dim imgcolorId As String = ""
        ' imgdic maps value id to image URL for the picture property. allattrdic maps property id
        ' to a map of value id to label, and the SKU loop below uses it to turn ids back into
        ' labels.
        Dim imgdic As New Dictionary(Of String, String)
        Dim allattrdic As New Dictionary(Of String, Dictionary(Of String, String))
        '获取属性集合
        If html.Contains(attrbox) Then
            ' Element 1 of the split is the text after the first marker. Processing only continues
            ' when the end marker is also present.
            Dim attrstring = html.Split({attrbox}, StringSplitOptions.RemoveEmptyEntries)(1)
            If attrstring.Contains(attr_end_flag) Then
                attrstring = attrstring.Split({attr_end_flag}, StringSplitOptions.RemoveEmptyEntries)(0)
                '属性或属性值个数
                For Each attrs In attrstring.Split(attr_prop_flag, StringSplitOptions.None).Skip(1)
                    '属性名
                    Dim Style = RemoveEscape_HTML(attrs.Mid(">", {":", "<"}))

                    '属性值ID
                    Dim stylevalueID_flag = "data-sku-prop-id="""
                    Dim stylevalueID = attrs.Mid(stylevalueID_flag, """")

                    '属性值名
                    Dim stylevalue_flag = "data-sku-id="""


                    '属性值
                    If attrs.Contains(stylevalue_flag) Then
                        Dim img_flag = "<img src="""
                        Dim _Dic_Attr As New Dictionary(Of String, String)
                        Dim hasImg As Boolean = attrs.Contains(img_flag)
                        '这个处理颜色信息
                        If hasImg Then
                            ' A property whose chunk contains an image becomes the picture
                            ' property. If several properties have images, the last one parsed
                            ' wins.
                            imgcolorId = stylevalueID

                        End If


                        '属性值集合
                        Dim stylevaluelists As New List(Of String)
                        ' Each piece after data-sku-id=" is one value. Its id runs up to the next
                        ' quote, and its label comes from <span>…</span>, or else from title="…".
                        ' Dictionary.Add throws when a value id repeats within a property.
                        For Each attvs In attrs.Split(stylevalue_flag, StringSplitOptions.None).Skip(1)
                            '单个属性值
                            '属性值ID
                            Dim valueId = attvs.SplitEx("""", 0, StringSplitOptions.None)
                            Dim stylevaluelistsvalue = ""
                            Dim stylevaluelistsvalue_flag = "<span>"
                            Dim stylevaluelistsvalue_flag1 = "</span>"

                            Dim stylevaluelistsvalue_title = "title="""
                            Dim stylevaluelistsvalue_title1 = """"
                            If attvs.Contains(stylevaluelistsvalue_flag) Then
                                stylevaluelistsvalue = attvs.Mid(stylevaluelistsvalue_flag, stylevaluelistsvalue_flag1)
                            ElseIf attvs.Contains(stylevaluelistsvalue_title) Then
                                stylevaluelistsvalue = attvs.Mid(stylevaluelistsvalue_title, stylevaluelistsvalue_title1)
                            Else
                                ' When no label is found, the page is written out through
                                ' PrintHtmltoFile, and an empty label is still added, so value
                                ' positions stay aligned.
                                Sy.Debug.PrintHtmltoFile("NotFoundAttrValue", html, DetailUrl)
                            End If
                            stylevaluelists.Add(stylevaluelistsvalue)
                            _Dic_Attr.Add(valueId, stylevaluelistsvalue)
                            If hasImg Then
                                Const bigimagmatch = "bigpic="""
                                Const srcmach = "src="""
                                Dim bigpic = ""
                                ' The value's image is taken from bigpic="…", else from src="…",
                                ' else from firstimg.
                                If attvs.Contains(bigimagmatch) Then bigpic = attvs.Mid(bigimagmatch, """") Else If attvs.Contains(srcmach) Then bigpic = attvs.Mid(srcmach, """") Else bigpic = firstimg
                                imgdic.Add(valueId, bigpic)
                            End If
                        Next

                        ' The attribute index is the list count before adding, so indexes run 0,
                        ' 1, 2… in page order. Adding a repeated property id to allattrdic throws.
                        Attributes.Add(New Inf_Collecting.Attribute(Attributes.Count, Style, stylevalueID, stylevaluelists.ToArray))
                        allattrdic.Add(stylevalueID, _Dic_Attr)

                    End If
                Next

            End If
        End If

        ' The JSON array runs from the marker up to "];", and "]" is appended to close it again.
        ' DeserializeSafety returning Nothing skips variant building entirely.
        Const SkuProductsMatch = "var skuProducts="
        If html.Contains(SkuProductsMatch) Then
            '获取skuproduct集合
            Dim skuproductjson = html.Mid(SkuProductsMatch, "];") & "]"
            Dim skuproduct = DeserializeSafety(Of List(Of SkuProduct))(skuproductjson)
            If skuproduct IsNot Nothing Then
                '变种集合
                Dim prodlist As New List(Of Inf_Collecting.VariantAttr)
                '遍历集合
                For Each skuprod In skuproduct
                    Dim attrList As New List(Of String)
                    Dim img = firstimg
                    'skuAttr 包涵多个属性ID
                    If Not skuprod.skuAttr Is Nothing Then
                        ' skuAttr pairs look like "14:29571#50cm;5:200010250". That splits into
                        ' key 14 with value 29571, once the "#50cm" suffix is dropped, and key 5
                        ' with value 200010250. Labels are resolved only when the pair count
                        ' equals the number of parsed properties.
                        Dim spattr = skuprod.skuAttr.Split(";"c)
                        If spattr.Count = allattrdic.Count Then

                            For Each attvs In spattr

                                '单个属性值
                                Dim spattrvs = attvs.Split(":"c)
                                '属性
                                Dim key = spattrvs(0)
                                '属性值
                                Dim attrvalue = spattrvs(1)
                                If attrvalue.Contains("#") Then
                                    attrvalue = attrvalue.Split("#"c)(0)
                                End If

                                ' allattrdic(key) throws when the SKU names a property id that the
                                ' page block did not list. An unknown value id is simply skipped.
                                Dim dic = allattrdic(key)
                                If dic.ContainsKey(attrvalue) Then
                                    attrList.Add(dic(attrvalue))
                                End If
                                '颜色要求更高效果更好
                                If key.Equals(imgcolorId) Then
                                    If imgdic.ContainsKey(attrvalue) Then
                                        img = imgdic(attrvalue)

                                    End If
                                End If


                            Next
                        End If
                    End If
                    Dim skuproductprice As String = skuprod.skuVal.Price
                    ' PriceValue is overwritten on every SKU, so it ends as the price of the last
                    ' entry in the array.
                    PriceValue = skuproductprice
                    ' A SKU without skuAttr still gets a variant, with a Nothing key and an empty
                    ' label list.
                    prodlist.Add(New Inf_Collecting.VariantAttr(skuprod.skuAttr, attrList, Attributes, {img}.ToList, skuproductprice))
                Next
                Products = prodlist
            End If
        End If
        ' The currency symbol text after .currencySymbol=" decides Unit.
        Const CURRENTMatch = ".currencySymbol="""
        If html.Contains(CURRENTMatch) Then
            Unit = SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetUnit(html.Mid(CURRENTMatch, """"))
        End If

    End Sub

    ''' <summary>
    ''' Shape of one entry in the skuProducts array. Only the fields declared here are mapped from
    ''' the JSON.
    ''' </summary>
    Private Class SkuProduct
        Public skuAttr As String

        ''' <summary>
        ''' 这个对应 actSkuId 或者他的 上级节点 maxPrice
        ''' 用于价格区间
        ''' 这个Prop 对应属性
        ''' </summary>
        Public skuPropIds As String

        Public skuVal As Cls_skuVal

        '"skuAttr":"14:29571#50cm;5:200010250",
        '"skuPropIds":"29571,200010250",
        '"skuVal":{
        '"availQuantity":190,
        '"inventory":9999,
        '"isActivity":true,
        '"normalPrice":"5.89",
        '"actSkuCalPrice":"4.67",
        '"actSkuMultiCurrencyDisplayPrice":"11.70",
        '"actSkuMultiCurrencyCalPrice":"9.29",
        '"actMultiCurrencyPrice":"5.65",
        '"actMultiCurrencyFeePrice":"4.83",
        '"extraPrice":"0.00",
        '"freeLimit":1000,
        '"skuMultiCurrencyDisplayPrice":"11.70",
        '"skuMultiCurrencyCalPrice":"9.29",
        '"skuCalPrice":"5.89",
        '"groupPrice":"5.89",
        '"salable":true
        '},
        Public Class Cls_skuVal

            ''' <summary>
            ''' For the sample above, isActivity is true, so Price gives actSkuCalPrice "4.67". When
            ''' isActivity is false it would give skuCalPrice "5.89".
            ''' </summary>
            Public isActivity As Boolean

            Public actSkuCalPrice As String

            Public skuCalPrice As String

            Public ReadOnly Property Price As String
                Get
                    If isActivity Then
                        Return actSkuCalPrice
                    Else
                        Return skuCalPrice
                    End If
                End Get
            End Property
        End Class

    End Class

    ''' <summary>
    ''' Returns -1 when the order element is missing, which keeps "no element" apart from a shown
    ''' count of 0.
    ''' </summary>
    Public Function GetOrders(html As String) As Integer
        Dim OrderMatch = "id=""j-order-num"""

        Dim afterOrder As Sy.String
        If html.Contains(OrderMatch) Then
            afterOrder = Split(html, OrderMatch)(1)
            Dim orderText = afterOrder.Mid(">", "<")
            ' All non-digits are removed, so "1,234 orders" gives 1234. If no digits are left,
            ' the count is 0.
            Dim digits As String = orderText.RegReplace("[^0-9]+", "")
            Return If(digits.Length > 0, CInt(digits), 0)
        Else
            '应该是库存文件的
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Reads the spec list between &lt;ul class="product-property-list and &lt;/ul&gt; as
    ''' alternating name and value spans. Odd positions set the current key and even positions add a
    ''' value. A repeated key collects its values joined with commas, so
    ''' "Color:","Red","Color:","Blue" gives {"Color":"Red,Blue"}.
    ''' </summary>
    Public Function GetDescQuick(html As Sy.String) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Const PropertyListStart = "<ul class=""product-property-list"
        Const PropertyListEnd = "</ul>"
        If html.Contains(PropertyListStart) Then
            Dim propertyList = html.SplitEx(PropertyListStart, 1, StringSplitOptions.None)
            If Not propertyList.Contains(PropertyListEnd) Then
                Return dic
            End If
            propertyList = propertyList.SplitEx(PropertyListEnd, 0, StringSplitOptions.None)
            Const SpanStart = "<span"

            If propertyList.Contains(SpanStart) Then
                Dim spans = propertyList.Split({SpanStart}, StringSplitOptions.RemoveEmptyEntries)
                Dim RamKey As String = String.Empty
                For index = 1 To spans.Length - 1
                    Dim attrstring As Sy.String = RemoveEscape_HTML(spans(index))
                    Const attrstartMatch1 = ">"
                    Const attrendMatch1 = "<"

                    '记住这步骤不能省略 影响 01行 <span id="sku-name" trace="属性值" class="sku-name">蓝牙版{V3版}</span>
                    attrstring = attrstring.SplitEx(attrstartMatch1, 1, StringSplitOptions.None)


                    ' Colons are stripped, so "Material:" becomes the key "Material". A piece with
                    ' no closing "<" is skipped, but pairing is based on position, not on the
                    ' pieces kept. A value seen before any key is stored under the empty key.
                    If attrstring.Contains(attrendMatch1) Then
                        attrstring = attrstring.SplitEx(attrendMatch1, 0, StringSplitOptions.None).Replace(":", "")

                        Const jishu = 0
                        If index Mod 2 = jishu Then
                            If dic.ContainsKey(RamKey) Then
                                dic(RamKey) += $",{attrstring}"
                            Else
                                dic.Add(RamKey, attrstring)
                            End If
                        Else
                            '每2次才可行'

                            RamKey = attrstring

                        End If

                    End If
                Next
            End If

        End If

        Return dic

    End Function

    ''' <summary>
    ''' Removes script blocks, then every tag, then line breaks that are followed by whitespace,
    ''' then comment markers.
    ''' </summary>
    Public Function NoHTML(ByVal Htmlstring As String) As String
        '新增，除去script和style代码 
        Htmlstring = System.Text.RegularExpressions.Regex.Replace(Htmlstring, "<script[^>]*?>.*?</script>", "",
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Htmlstring = System.Text.RegularExpressions.Regex.Replace(Htmlstring, "<(.[^>]*)>", "",
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Htmlstring = System.Text.RegularExpressions.Regex.Replace(Htmlstring, "([\r\n])[\s]+", "",
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Htmlstring = System.Text.RegularExpressions.Regex.Replace(Htmlstring, "-->", "",
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Htmlstring = System.Text.RegularExpressions.Regex.Replace(Htmlstring, "<!--.*", "",
                                                                  System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        ' Semicolons become line breaks only after the whitespace pass, so these new breaks are
        ' kept. The "\r\n" literal in VB is four plain characters, so the last Replace removes
        ' that literal text, not real line breaks.
        Htmlstring = Htmlstring.Replace(";", vbCrLf)
        Htmlstring = Htmlstring.Replace("<", "")
        Htmlstring = Htmlstring.Replace(">", "")
        Htmlstring = Htmlstring.Replace("\r\n", "")

        Return Htmlstring
    End Function

    Public Property ExportColor As String Implements INF_Detail_Property.ExportColor
    ''' <summary>
    ''' Colour values are taken from Attributes by AttributeHelper on each read.
    ''' </summary>
    Public ReadOnly Property Colors As String() Implements INF_Detail_Property.Colors
        Get
            Return SingletonOtherObject(Of AttributeHelper).Instance.GetColorInAtts(Attributes)
        End Get
    End Property

    Public Function CloneByColor() As INF_Detail_Property() Implements INF_Detail_Property.CloneByColor
        ' Passes the colour values and a callback that writes one value into ExportColor of the
        ' object it receives. CloneBySize does the same with ExportSize.
        Return SingletonOtherObject(Of AttributeHelper).Instance.CloneByOneAtt(Me, Colors,
    Sub(o, v)
        o.ExportColor = v
    End Sub)

    End Function

    Public ReadOnly Property Sizes As String() Implements INF_Detail_Property.Sizes
        Get
            Return SingletonOtherObject(Of AttributeHelper).Instance.GetSizeInAtts(Attributes)
        End Get
    End Property

    Public Function CloneBySize() As INF_Detail_Property() Implements INF_Detail_Property.CloneBySize
        Return SingletonOtherObject(Of AttributeHelper).Instance.CloneByOneAtt(Me, Sizes,
        Sub(o, v)
            o.ExportSize = v
        End Sub)

    End Function

    Public Function Clone() As INF_Detail_Property Implements INF_Detail_Property.Clone
        ' MemberwiseClone is a shallow copy, so the clone shares Task, Attributes, Products,
        ' Description_Kv, PageImages and the sale-value object with the original.
        Return MemberwiseClone()
    End Function

    Public ReadOnly Property CnPlatform As String Implements INF_Detail_Property.CnPlatform
        Get
            ' CnPlatform uses the description of the task's platform enum, and EnPlatform uses its
            ' name.
            Return Task.AdtPlatform.GetDescription
        End Get
    End Property

    Public ReadOnly Property EnPlatform As String Implements INF_Detail_Property.EnPlatform
        Get
            Return Task.AdtPlatform.ToString
        End Get
    End Property

    Public ReadOnly Property TaskName As String Implements INF_Detail_Property.TaskName
        Get
            Return Task.Name
        End Get
    End Property
    ''' <summary>
    ''' JSON图片文本
    ''' </summary>
    Public ReadOnly Property PageImageJson As String Implements INF_Detail_Property.PageImageJson
        Get
            ' This property and the ones below pass Me to Cls_DefaultProperty, so image lists,
            ' descriptions and price text are all formatted there from this object's current
            ' fields.
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Image_Json(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesVerticalLine As String Implements INF_Detail_Property.PageImagesVerticalLine
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.ImagesVerticalLine(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesComma As String Implements INF_Detail_Property.PageImagesComma
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.ImagesComma(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesSemicolon As String Implements INF_Detail_Property.PageImagesSemicolon
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.ImagesSemicolon(Me)
        End Get
    End Property

    Public ReadOnly Property Description As String Implements INF_Detail_Property.Description
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Description_Html(Me, True)
        End Get
    End Property

    Public ReadOnly Property DescriptionNoBrand As String Implements INF_Detail_Property.DescriptionNoBrand
        Get
            ' Differs from Description only in passing False instead of True to Description_Html.
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Description_Html(Me, False)
        End Get
    End Property
    Public ReadOnly Property AllImages As List(Of String) Implements INF_Detail_Property.AllImages
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.AllImage(Me)
        End Get
    End Property

    Public ReadOnly Property AllImagesWithInfo As List(Of ImageInfo) Implements INF_Detail_Property.AllImagesWithInfo
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.AllImagesWithInfo(Me)
        End Get
    End Property

    Public ReadOnly Property Sketch_Html As String Implements INF_Detail_Property.Sketch_Html
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Sketch_Html(Me)
        End Get
    End Property

    Public ReadOnly Property AllImageJson As String Implements INF_Detail_Property.AllImageJson
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.AllImage_Json(Me)
        End Get
    End Property

    Public ReadOnly Property Description_Kv_Json As String Implements INF_Detail_Property.Description_Kv_Json
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Description_Json(Me)
        End Get
    End Property

    Public Property Products As List(Of VariantAttr) Implements INF_Detail_Property.Products
    Public Function GetImageName(URL As String) As String Implements INF_Detail_Property.GetImageName
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageName(Me, URL)
    End Function

    Public Function GetImageSavePath(URL As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) As String Implements INF_Detail_Property.GetImageSavePath
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageSavePath(Me, URL, p, t, i, m)
    End Function

    ''' <summary>
    ''' Starts as Nop. The setter passes later changes to Edt once Inited is true, in the same way
    ''' as CollectTime.
    ''' </summary>
    Private mUploadResult As UploadResult = Inf_Collecting.UploadResult.Nop

    ''' <summary>
    ''' Set from the constructor's price text, the Api parser, or the last SKU in GetAttrs,
    ''' whichever ran last.
    ''' </summary>
    Public Property [PriceValue] As String Implements INF_Detail_Property.PriceValue
    Public ReadOnly Property Price As String Implements INF_Detail_Property.Price
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Price(Me)
        End Get
    End Property

    Public Property Unit As UnitEnum Implements INF_Detail_Property.Unit
    Public ReadOnly Property Unit_Str As String Implements INF_Detail_Property.Unit_Str
        Get
            ' Unit_Str gives the enum name, and Unit_Symbol gives its description.
            Return Unit.ToString
        End Get
    End Property

    Public ReadOnly Property Unit_Symbol As String Implements INF_Detail_Property.Unit_Symbol
        Get
            Return Unit.GetDescription()
        End Get
    End Property

    Public Property Keyword As List(Of String) Implements INF_Detail_Property.Keyword
    Public Property Description_Text As String Implements INF_Detail_Property.Description_Text
    Public Property Category As String Implements INF_Detail_Property.Category
    Public Property CategoryDetail As String Implements INF_Detail_Property.CategoryDetail
    Public Property UploadResult As UploadResult Implements INF_Detail_Property.UploadResult
        Get
            Return mUploadResult
        End Get
        Set(Value As UploadResult)
            mUploadResult = Value
            If Inited Then
                Edt(NameOf(UploadResult))
            End If
        End Set

    End Property

    ''' <summary>
    ''' 界面颜色
    ''' </summary>
    ''' <returns></returns>
    <Sy.UI.Common.Color(True)>
    Public Function GetColor() As Color
        ' The Color attribute marks this method for the UI, and the colour itself is chosen by
        ' Cls_DefaultProperty from this object.
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetColor(Me)
    End Function

End Class

#End Region
