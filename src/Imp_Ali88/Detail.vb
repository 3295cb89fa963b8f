' Models one scraped product offer as a stored record, fills it by downloading and parsing the
' offer page, and exposes the result through the collecting interfaces. The constructors set Task
' and Url and call Add to create the record. Deal then picks the desktop or mobile fetch. Each
' parser writes Name, Price, PID, images, Description_Kv, Attributes and Products into the same
' instance. Save then stamps the time, works out the category and writes the record back. The
' shared NeedMobile flag carries a detected login wall from one instance to every later one. Most
' export-facing read-only properties delegate to Cls_DefaultProperty or AttributeHelper, passing
' this instance.
Imports Inf_Collecting
Imports System.Drawing
Imports Mod_GlobalVariables

''' <summary>
''' Persisted through SqlObject: setters call Edt only once Inited is true, while Save writes every
''' field in one Edt call. Instances are therefore meant to be created through the constructors
''' below, which call Add before any parsing happens.
''' </summary>
<Sy.Data.SQLFullName>
Public Class Detail
    Inherits Sy.Data.SqlObject(Of Detail)
    Implements INF_Detail_Property
    Implements INF_Detail_Function


#Region " Base "
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates and stores a record right away with only the task and the URL. Name, Price and the
    ''' rest stay empty until one of the Deal overloads runs.
    ''' </summary>
    Sub New(ByVal task As Model_Task, ByVal DetailUrl As String)
        Me.New()
        Me.Task = task
        Me.Url = DetailUrl
        Me.Add()
    End Sub

    ''' <summary>
    ''' Same as the URL-only constructor, but it also seeds Price and Name before Add, so the stored
    ''' record already carries the listing's price strings and title.
    ''' </summary>
    Sub New(ByVal task As Model_Task, ByVal DetailUrl As String, ByVal priceList As List(Of String), ByVal title As String)
        Me.New()
        Me.Task = task
        Me.Url = DetailUrl
        Me.Price = priceList
        Me.Name = title
        Me.Add()
    End Sub

    ''' <summary>
    ''' The setter writes this single column only after the object is initialised, so assigning
    ''' during construction or loading does not trigger a database edit.
    ''' </summary>
    Public Property CollectTime As String Implements INF_Detail_Property.CollectTime
        Set(value As String)
            mCollectTime = value
            If Me.Inited Then
                Me.Edt("CollectTime")
            End If
        End Set
        Get
            Return mCollectTime
        End Get
    End Property
    Private mCollectTime As String

    ''' <summary>
    ''' Once PID is known, the getter ignores the stored URL and builds the canonical desktop offer
    ''' address from it. Because IsMobile reads this property, a mobile URL stops counting as mobile
    ''' as soon as a parser sets PID.
    ''' </summary>
    <Sy.UI.Common.UIAdapter(title:="URL")>
    Public Property Url As String Implements INF_Detail_Property.Url
        Get
            If Not Me.PID Is Nothing AndAlso Me.PID.Length > 0 Then
                Return String.Format("https://detail.1688.com/offer/{0}.html", Me.PID)
            Else
                Return Me.mDetailUrl
            End If
        End Get
        Set(value As String)
            Me.mDetailUrl = value
        End Set
    End Property
    Private mDetailUrl As String
    ''' <summary>
    ''' Stored as an enum-keyed reference to the owning task. CnPlatform, EnPlatform, TaskName and
    ''' Deal all dereference it, so it must be set before any of them are used.
    ''' </summary>
    <Sy.Data.SQLEnumKey(SQLKey.Task)>
    Public Property Task As Model_Task Implements INF_Detail_Property.Task
    Public Property Name As String Implements INF_Detail_Property.Name

    ''' <summary>
    ''' Grid column showing the raw price list as JSON, for example ["1.50","3.00"] for a two-entry
    ''' list.
    ''' </summary>
    <Sy.UI.Common.UIAdapter(title:="价格", width:=95)>
    Public ReadOnly Property Showprice As String
        Get
            Return Sy.Data.JsonObject.ToJson(Me.Price)
        End Get
    End Property

    ''' <summary>
    ''' Backs the interface's Price member as one comma-joined string, for example "1.50,3.00". It
    ''' gives "" when Price is Nothing, and it is marked NonSQL so it is not stored as a column.
    ''' </summary>
    <Sy.Data.NonSQL>
    Private ReadOnly Property PriceString As String Implements INF_Detail_Property.Price
        Get
            If Not Me.Price Is Nothing Then
                Return String.Join(",", Me.Price)
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property Price As List(Of String)

    <Sy.UI.Common.UIAdapter(title:="属性", width:=95)>
    Public ReadOnly Property AttributesJson As String Implements INF_Detail_Property.AttributesJson
        Get
            Return Sy.Data.JsonObject.ToJson(Me.Attributes)
        End Get
    End Property

#End Region

#Region " Properties "

    Public Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Detail_Property.Attributes

    ''' <summary>
    ''' Always False, and no code here reads it.
    ''' </summary>
    Public ReadOnly Property HasAttributeID As Boolean Implements INF_Detail_Property.HasAttributeID
        Get
            Return False
        End Get
    End Property

    Public Property ExportSize As String Implements INF_Detail_Property.ExportSize

    Public Property PageImages As List(Of String) Implements INF_Detail_Property.PageImages

    <Sy.UI.Common.UIAdapter(title:="简介", width:=365)>
    Public ReadOnly Property ShowDescQuick As String
        Get
            Return Sy.Data.JsonObject.ToJson(Me.Description_Kv)
        End Get
    End Property
    Public ReadOnly Property Sketch As String Implements INF_Detail_Property.Sketch
        Get
            Return ""
        End Get
    End Property
    Public Property Description_Kv As Dictionary(Of String, String) Implements INF_Detail_Property.Description_Kv

    Private companyName As String

    ''' <summary>
    ''' Prefers the company name from the mobile JSON. Otherwise it returns the first Price entry
    ''' whose lowercase text contains "ltd", and otherwise "".
    ''' </summary>
    Public ReadOnly Property Shopname As String Implements INF_Detail_Property.Shopname
        Get
            If Not Me.companyName Is Nothing AndAlso Me.companyName.Length > 0 Then
                Return Me.companyName
            End If
            Dim companyKeys As String() = {"ltd"}
            If Not Me.Price Is Nothing Then
                For Each priceItem As String In Me.Price
                    Dim priceText As Sy.String = priceItem
                    If priceText.ToLower().ContainsOne(companyKeys) Then Return priceText
                Next
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' True only while Url contains the mobile host fragment. See Url: setting PID changes the
    ''' answer.
    ''' </summary>
    Public ReadOnly Property IsMobile As Boolean
        Get
            Return Me.Url.Contains("m.1688")
        End Get
    End Property

    ''' <summary>
    ''' Shared by every instance in the process. Once DealByPc meets the login wall, every later
    ''' Deal call goes straight to the mobile parser.
    ''' </summary>
    Public Shared NeedMobile As Boolean = False

    ''' <summary>
    ''' Entry point with no page text supplied. When the task does not request pages, only
    ''' CollectTime is stamped and nothing is downloaded.
    ''' </summary>
    Public Sub Deal(Optional ByVal UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(UILog)
        If Not Me.Task.DoPage Then
            Me.CollectTime = Sy.DataTimeFormat.[Default](Nothing)
        Else
            ' The currency is fixed to RMB before parsing, because PriceValue and the unit
            ' properties depend on it.
            Me.Unit = UnitEnum.RMB
            If Me.IsMobile Then
                Me.DealByMobile(Nothing)
            Else
                ' The two checks are separate so that when DealByPc sets NeedMobile, the second
                ' check sees the new value. The same offer is then fetched again through the
                ' mobile path within this call.
                If Not NeedMobile Then Me.DealByPc(Nothing)
                If NeedMobile Then Me.DealByMobile(Nothing)
            End If
            ' Half-second pause after each fetched offer, so consecutive items are spaced out.
            System.Threading.Thread.Sleep(500)
        End If

    End Sub
    Public Sub DealDom(ByVal Page As String, Optional ByVal UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.DealDom
        Nop(Page, UILog)
    End Sub

    ''' <summary>
    ''' Only DomPage is parsed: it passes through the String overload into the Sy.String parser, and
    ''' Page is only passed to Nop.
    ''' </summary>
    Public Sub Deal(ByVal Page As String, ByVal DomPage As String, Optional ByVal UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(Page, UILog)
        Nop(Page)
        Me.Deal(DomPage)
    End Sub
    ''' <summary>
    ''' Writes mCollectTime directly rather than through the property, so no single-column Edt
    ''' fires. The category is derived from Description_Kv and Name, and then MyBase.Edt stores
    ''' everything at once. Both parsers call this last, after all the fields are filled.
    ''' </summary>
    Private Sub Save()
        Me.mCollectTime = Sy.DataTimeFormat.[Default](Nothing)
        Me.CategoryDetail = VELVERO.Imp_Common.Instance.GetCategoryDetail(Me.Description_Kv, Me.Name)
        Me.Category = Me.CategoryDetail
        MyBase.Edt()
    End Sub
#End Region

    ''' <summary>
    ''' Downloads the page with the mobile fetcher. If it shows the login prompt, only a log line is
    ''' written and no fields change. There is no further fallback here, unlike DealByPc.
    ''' </summary>
    Public Sub DealByMobile(ByVal Log As LogSub)
        Log = GetLoger(Log)
        Dim html As String = GetHtmlMobile(Me.Url, Nothing, Nothing)
        If html.Contains("1688/淘宝会员（仅限会员名）请在此登录") Then
            Log("1688详细页采集受到限制,启用防止屏蔽逻辑无效.")
        Else
            Me.Get1688Mobile(html)
        End If
    End Sub

    ''' <summary>
    ''' The desktop page is fetched as GB2312. When the login prompt appears, the instance is left
    ''' unparsed and the shared flag is set, so Deal retries it through DealByMobile.
    ''' </summary>
    Public Sub DealByPc(ByVal log As LogSub)
        log = GetLoger(log)
        Dim html As Sy.String = GetHtml(Me.Url, Nothing, System.Text.Encoding.GetEncoding("gb2312"))
        If html.Contains("1688/淘宝会员（仅限会员名）请在此登录") Then
            log("1688详细页采集受到限制,启用防止屏蔽逻辑")
            NeedMobile = True
        Else
            Me.Deal(html)
        End If

    End Sub

#Region " Functions "

    ''' <summary>
    ''' Wraps the page string in Sy.String and forwards it to the desktop parser. UILog is unused
    ''' beyond Nop.
    ''' </summary>
    Public Sub Deal(ByVal Page As String, Optional ByVal UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(Page, UILog)
        Dim html As Sy.String = Page
        Me.Deal(html)
    End Sub

    ''' <summary>
    ''' Desktop parser. Each helper scans the whole HTML on its own, and a helper that cannot find
    ''' its marker dumps the page through Sy.Debug instead of throwing. PID is set late, so Url
    ''' stays the fetched URL while the helpers run.
    ''' </summary>
    Public Sub Deal(ByVal Html As Sy.String)
        Me.Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(Html)
        Name = Me.GetDetail_Title_China(Html)
        Price = Me.GetDetail_Price_China(Html)
        PageImages = Me.GetDetail_Images_China(Html)
        Description_Kv = Me.GetDetail_Description_China(Html)
        Description_Text = Me.GetDetail_DescriptionText_China(Html)
        ' The offer id is read from the script text between offer_id:" and the next quote. Once it
        ' is set, Url switches to the canonical form.
        Dim pidKeyword As String = "offer_id:"""
        If Html.Contains(pidKeyword) Then
            PID = Html.Mid(pidKeyword, """")
        End If
        ' Fills Attributes and Products from the embedded iDetailData JSON. This must run before
        ' Save so that the stored record includes the variants.
        Get1688Info(Html)
        Save()
    End Sub

    ''' <summary>
    ''' Mobile parser. It tries the wingxViewData JSON first, then the payAmount JSON, and dumps the
    ''' page if neither is present. Gallery images are read afterwards in every case, and Save
    ''' always runs, even when nothing was parsed.
    ''' </summary>
    Private Sub Get1688Mobile(html As Sy.String)
        Me.Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(html)

        Dim WingxViewStart As String = "window.wingxViewData[0]={"
        Dim WingxViewEnd As String = "}<"
        Dim wingxViewDatakey As String = """payAmount"":"""
        Dim wingxViewDatakeyEnd As String = "</script>"

        If html.Contains(WingxViewStart) Then
            ' For example, page text ={"subject":"x"}< yields "subject":"x", which is wrapped back
            ' to {"subject":"x"} before deserialising.
            Dim wingxViewJson As String = String.Format("{{{0}}}", html.Mid(WingxViewStart, WingxViewEnd))
            Dim detailData As WingxViewData = Sy.Data.JsonOtherObject(Of WingxViewData).DeserializeSafety(wingxViewJson)
            If detailData Is Nothing Then
                Sy.Debug.PrintHtmltoFile("Alibaba:Get1688wingxViewJson", wingxViewJson, Me.Url)
            Else
                Me.Name = detailData.subject

                Me.PID = detailData.offerId
                Dim mPrice As New List(Of String)
                ' The mobile JSON gives a single price, stored with its unit, for example "12.50
                ' 件".
                mPrice.Add(String.Format("{0} {1}", detailData.price, detailData.priceUnit))

                Me.Price = mPrice
                Me.companyName = detailData.companyName
                Dim DescKV As List(Of WingxViewData.Cls_Feature) = detailData.productFeatureList
                If Not DescKV Is Nothing Then
                    Me.Description_Kv = New Dictionary(Of String, String)
                    For Each kvItem As WingxViewData.Cls_Feature In DescKV
                        ' Value and unit are joined with no separator, so value "30" with unit
                        ' "cm" gives "30cm". A feature name that appears twice gets its values
                        ' joined with a comma, as the desktop parser does.
                        Dim value As String = String.Format("{0}{1}", kvItem.value, kvItem.unit)
                        If Me.Description_Kv.ContainsKey(kvItem.name) Then
                            Me.Description_Kv(kvItem.name) &= String.Format(",{0}", value)
                        Else
                            Me.Description_Kv.Add(kvItem.name, value)
                        End If
                    Next
                End If
                ' WingxViewData implements ISku, so its SkuProps and SkuMap feed the same variant
                ' builder as the desktop iDetailData.
                AnalysisSkuData(detailData)


                Me.Description_Text = ""
                ' The logo URL is only a placeholder gallery: the swipe-lazy-src scan below
                ' replaces it whenever the page has gallery images.
                Me.PageImages = New List(Of String) From {detailData.tpLogoUrl}
            End If

        ElseIf html.Contains(wingxViewDatakey) Then
            ' Mid drops the start marker, so the payAmount key and an opening brace are put back
            ' in front of the extracted text, which runs up to the closing script tag.
            Dim mDetailJson As String = String.Format("{{{0}{1}", wingxViewDatakey, html.Mid(wingxViewDatakey, wingxViewDatakeyEnd))
            Dim detailData As MDetailData = Sy.Data.JsonOtherObject(Of MDetailData).DeserializeSafety(mDetailJson)
            If Not detailData Is Nothing Then
                ' When the JSON has no subject, the page's title element is used. If that is
                ' missing too, Name keeps its earlier value.
                If detailData.offerSubject Is Nothing Then
                    Dim titleKey As String = "<title>"
                    Dim titleKeyEnd As String = "</title>"
                    If html.Contains(titleKey) Then
                        Me.Name = html.Mid(titleKey, titleKeyEnd)
                    End If
                Else
                    Me.Name = detailData.offerSubject
                End If

                ' sellerLoginId fills companyName here, so Shopname returns the login id for this
                ' page format.
                Me.PID = detailData.offerId
                Me.Price = detailData.GetPrice()
                Me.companyName = detailData.sellerLoginId
                AnalysisSkuData(detailData)

                ' Attributes come from HTML data attributes rather than the JSON. A new dictionary
                ' is built only when at least one attribute marker exists.
                Dim attributeKey As String = "data-offer-attribute-name="""
                If html.Contains(attributeKey) Then
                    Me.Description_Kv = New Dictionary(Of String, String)
                    Dim attributeItems As Sy.String() = html.Split(attributeKey, StringSplitOptions.None)
                    ' Element 0 is the text before the first marker, so the loop starts at 1. Each
                    ' later piece begins with the name up to the next quote and contains its
                    ' data-offer-attribute-value.
                    For i As Integer = 1 To attributeItems.Length - 1
                        Dim sItem As Sy.String = attributeItems(i)
                        Dim AttributeName As String = sItem.SplitEx("""", 0, StringSplitOptions.None)
                        Dim AttributeValue As String = sItem.Mid("data-offer-attribute-value=""", """")
                        If Me.Description_Kv.ContainsKey(AttributeName) Then
                            Me.Description_Kv(AttributeName) &= AttributeValue
                        Else
                            Me.Description_Kv.Add(AttributeName, AttributeValue)
                        End If
                    Next
                End If
                Me.Description_Text = ""
            Else
                Sy.Debug.PrintHtmltoFile("Alibaba:Get1688MDetailJson", mDetailJson, Url)
            End If

        Else
            Sy.Debug.PrintHtmltoFile("Alibaba:Get1688Mobile", html, Url)
        End If
        ' Every swipe-lazy-src value is converted to its large-image URL. Duplicates after
        ' conversion are dropped, so two thumbnails of the same picture are stored once.
        Dim BigImageTag As String = "swipe-lazy-src="""
        If html.Contains(BigImageTag) Then
            Me.PageImages = New List(Of String)
            Dim imageItems As Sy.String() = html.Split(BigImageTag, StringSplitOptions.None)
            For i As Integer = 1 To imageItems.Length - 1
                Dim sItem As Sy.String = imageItems(i)
                Dim BigImage As Sy.String = sItem.SplitEx("""", 0, StringSplitOptions.None)
                BigImage = Mod_Global.GetBigImageUrl(BigImage)
                If Not Me.PageImages.Contains(BigImage) Then
                    Me.PageImages.Add(BigImage)
                End If
            Next
        End If
        Save()
    End Sub

    ''' <summary>
    ''' Turns SKU JSON into Attributes (one per property, holding its value names) and Products (one
    ''' per SkuMap entry). A Nothing argument leaves both untouched.
    ''' </summary>
    Public Sub AnalysisSkuData(ByVal Sku As ISku)

        If Not Sku Is Nothing Then
            Dim imageByValueName As New Dictionary(Of String, String) 'ID：BigImageInfo
            If Not Sku.SkuProps Is Nothing AndAlso Sku.SkuProps.Count > 0 Then
                ' Attributes is replaced only when SkuProps has entries. Otherwise it keeps its
                ' earlier value, and that value is what the variants below are built against.
                Me.Attributes = New List(Of Inf_Collecting.Attribute)
                For Each prop As Cls_skuProps In Sku.SkuProps
                    Dim AttValues As New List(Of String)
                    For Each Value As Cls_skuProps.Cls_value In prop.value 'value.name value.imageUrl
                        AttValues.Add(Value.name)
                        If Not Value.imageUrl Is Nothing Then
                            imageByValueName.Add(Value.name, Value.imageUrl)
                        End If
                    Next
                    ' The attribute index is the list count before adding, so the indexes run 0,
                    ' 1, 2 in SkuProps order.
                    Me.Attributes.Add(New Inf_Collecting.Attribute(Me.Attributes.Count, prop.prop, AttValues.ToArray))
                Next
            End If

            ' Products is rebuilt on every call that has SkuMap entries. The fallback price is
            ' computed once, before the loop.
            If Not Sku.SkuMap Is Nothing AndAlso Sku.SkuMap.Count > 0 Then
                Dim Splitter As String = "&gt;"
                Me.Products = New List(Of VariantAttr)
                Dim DetailPrice As String = Me.PriceValue
                For Each item As KeyValuePair(Of String, Cls_skuMap) In Sku.SkuMap
                    ' SkuMap keys are value names joined by the HTML-escaped ">". For example,
                    ' "红色&gt;XL" gives {"红色", "XL"}.
                    Dim valueNames As List(Of String) = item.Key.Split(New String() {Splitter}, StringSplitOptions.None).ToList()
                    Dim skuEntry As Cls_skuMap = item.Value
                    Dim variantImage As String = ""
                    For Each valueName As String In valueNames
                        ' When several value names of one variant have images, the last one in key
                        ' order wins. For example, red gives red.jpg and XL has no image, so the
                        ' variant gets red.jpg.
                        If imageByValueName.ContainsKey(valueName) Then variantImage = imageByValueName(valueName)
                    Next
                    Dim PriceDouble As Double? = skuEntry.ShowPrice()
                    ' The variant price is a Double from the SKU when it has one, otherwise the
                    ' detail-level PriceValue string. For example, discountPrice 0 and price 0
                    ' fall back to PriceValue.
                    Dim variantPrice As Object = If(PriceDouble, DetailPrice)
                    If variantImage.Length = 0 Then
                        Me.Products.Add(New VariantAttr(skuEntry.specId, valueNames, Me.Attributes, New List(Of String), variantPrice))
                    Else
                        Me.Products.Add(New VariantAttr(skuEntry.specId, valueNames, Me.Attributes, New List(Of String) From {variantImage}, variantPrice))
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' SKU property shape from the page JSON: a property name with its values. Each value may carry
    ''' an imageUrl that AnalysisSkuData attaches to matching variants.
    ''' </summary>
    Public Class Cls_skuProps
        Public prop As String
        Public value As Cls_value()
        Public Class Cls_value
            Public imageUrl As String
            Public name As String
        End Class
    End Class
    ''' <summary>
    ''' One variant's pricing and stock as it appears in the page's SkuMap, keyed outside this class
    ''' by the joined value names.
    ''' </summary>
    Public Class Cls_skuMap
        Public specId As String
        Public price As Double
        Public saleCount As Integer
        Public discountPrice As Double '降价后的价格
        Public canBookCount As Integer
        Public skuId As Long

        ''' <summary>
        ''' A non-zero discount price wins, then a non-zero list price, and otherwise Nothing. For
        ''' example, 0 and 12.5 gives 12.5, and 9.9 and 12.5 gives 9.9.
        ''' </summary>
        Public ReadOnly Property ShowPrice As Double?
            Get
                If Me.discountPrice = 0.0 Then
                    If Me.price = 0.0 Then
                        Return Nothing
                    Else
                        Return Me.price
                    End If
                Else
                    Return Me.discountPrice
                End If
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The common shape of the three JSON payloads, so that AnalysisSkuData can take any of them.
    ''' </summary>
    Public Interface ISku
        Property SkuProps As Cls_skuProps()
        Property SkuMap As Dictionary(Of String, Cls_skuMap)
    End Interface


    ''' <summary>
    ''' Desktop payload read from var iDetailData. Only its sku member is used, and that member
    ''' carries the ISku data.
    ''' </summary>
    Class IDetailData
        Inherits Sy.Data.JsonObject(Of IDetailData)
        Public sku As Cls_sku
        Class Cls_sku
            Implements ISku
            Public price As String
            Public retailPrice As String
            Public canBookCount As String
            Public saleCount As String

            Public Property SkuProps As Cls_skuProps() Implements ISku.SkuProps
            Public Property SkuMap As Dictionary(Of String, Cls_skuMap) Implements ISku.SkuMap
        End Class
    End Class

    ''' <summary>
    ''' Mobile payload from window.wingxViewData[0]: title, offer id, one price with unit, company,
    ''' feature list, logo and SKU data.
    ''' </summary>
    Class WingxViewData
        Inherits Sy.Data.JsonObject(Of WingxViewData)
        Implements ISku
        Public companyName As String
        Public offerId As String
        Public price, priceUnit As String
        Public productFeatureList As List(Of Cls_Feature)
        Public Class Cls_Feature
            Public name, value, unit As String
        End Class
        Public subject As String
        Public tpLogoUrl As String
        Public Property SkuProps As Cls_skuProps() Implements ISku.SkuProps
        Public Property SkuMap As Dictionary(Of String, Cls_skuMap) Implements ISku.SkuMap
    End Class

    ''' <summary>
    ''' Alternative mobile payload found by the payAmount key. Its price fields are strings that may
    ''' hold a range.
    ''' </summary>
    Class MDetailData
        Inherits Sy.Data.JsonObject(Of MDetailData)
        Implements ISku
        Public sellerLoginId As String
        Public Property SkuProps As Cls_skuProps() Implements ISku.SkuProps
        Public Property SkuMap As Dictionary(Of String, Cls_skuMap) Implements ISku.SkuMap
        Public offerId As String
        Public offerSubject As String
        Public displayPrice As String
        Public promotionDisplayPrice As String
        ''' <summary>
        ''' Each price string that contains "-" is split into its parts. The display price comes
        ''' first, then the promotion price. For example, "1.50-3.00" and "1.20" give
        ''' {"1.50","3.00","1.20"}. When nothing is found it returns Nothing rather than an empty
        ''' list.
        ''' </summary>
        Public Function GetPrice() As List(Of String)
            Dim prices As New List(Of String)
            If Not displayPrice Is Nothing Then
                If displayPrice.Contains("-") Then
                    prices.AddRange(displayPrice.Split("-"c))
                ElseIf displayPrice.Length > 0 Then
                    prices.Add(displayPrice)
                End If
            End If
            If Not promotionDisplayPrice Is Nothing Then
                If promotionDisplayPrice.Contains("-") Then
                    prices.AddRange(promotionDisplayPrice.Split("-"c))
                ElseIf promotionDisplayPrice.Length > 0 Then
                    prices.Add(promotionDisplayPrice)
                End If
            End If
            If prices.Count = 0 Then
                Return Nothing
            End If
            Return prices
        End Function
    End Class

    ''' <summary>
    ''' Mid stops before the "};" end marker, so a closing brace is appended. For example,
    ''' ={"sku":{...}}; becomes {"sku":{...}}. A parse failure dumps the page and leaves the
    ''' variants as they were.
    ''' </summary>
    Private Sub Get1688Info(ByVal html As Sy.String)
        Dim skuKey As String = "var iDetailData ="
        Dim skuKeyEnd As String = "};"
        If html.Contains(skuKey) Then
            Dim skuData As String = String.Format("{0}}}", html.Mid(skuKey, skuKeyEnd))
            Dim detailData As IDetailData = Sy.Data.JsonOtherObject(Of IDetailData).DeserializeSafety(skuData)
            If detailData Is Nothing Then
                Sy.Debug.PrintHtmltoFile("Get1688InfoDeserializeSafety", html, Me.Url)
                Return
            End If
            Me.AnalysisSkuData(detailData.sku)

        Else
            Sy.Debug.PrintHtmltoFile("Alibaba:GetDetail_China", html, "")
        End If
    End Sub
#Region " Text "

    ''' <summary>
    ''' Reads the image tab list between the nav-tabs marker and the next &lt;/ul&gt;, then
    ''' unescapes the HTML. Each "original" JSON value up to its closing quote becomes one image
    ''' URL. The result is an empty list when the markers are absent.
    ''' </summary>
    Private Function GetDetail_Images_China(ByVal html As String) As List(Of String)
        Dim lst As New List(Of String)

        Dim tmpHtml As String
        '<div class="nav nav-tabs fd-clr" data-tpl-width="
        Dim NavTabsStart As String = "=""nav nav-tabs fd-clr"
        Dim NavTabsEnd As String = "</ul>"

        If html.Contains(NavTabsStart) Then
            ' Index 1 is the text after the first marker. Because the split removes empty entries,
            ' a page that starts with the marker would shift this index.
            tmpHtml = html.Split(New String() {NavTabsStart}, StringSplitOptions.RemoveEmptyEntries)(1)

            If tmpHtml.Contains(NavTabsEnd) Then
                tmpHtml = tmpHtml.Split(New String() {NavTabsEnd}, StringSplitOptions.RemoveEmptyEntries)(0)
                Dim ImageKey As String = """original"":"""
                tmpHtml = Sy.Text.Encode.RemoveEscape_HTML(tmpHtml)
                If tmpHtml.Contains(ImageKey) Then
                    Dim items As String() = tmpHtml.Split(New String() {ImageKey}, StringSplitOptions.RemoveEmptyEntries)
                    If items.Length > 0 Then
                        For i As Integer = 1 To items.Length - 1
                            Dim img As String = items(i).Split(""""c)(0)
                            If img.Length > 0 Then
                                lst.Add(img)
                            End If
                        Next
                    End If
                End If
            End If
        Else
            Sy.Debug.PrintHtmltoFile("Ali1688_GetBigImage", html, "")
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Tries the og:title meta content first, then the d-title heading. If neither is found it
    ''' returns NotFound and dumps the page.
    ''' </summary>
    Private Function GetDetail_Title_China(ByVal html As String) As String
        Dim title As String = NotFound

        Dim OgTitleKey As String = "og:title"
        Dim Quote As String = """"
        Dim ContentAttr As String = "content="""

        '<meta proerty="og:title" content="TP-LINK普联无线路由器tplink 450M高速 wifi穿墙 ADSL猫2合1 TL-WR845N" />
        Dim tmpHtml As Sy.String = html
        Dim tmp As String
        ' Takes the text after the first og:title, then after content=", up to the next quote.
        ' When either marker is missing, title stays NotFound.
        If html.Contains(OgTitleKey) Then 'OG:标头 
            tmp = html.Split(New String() {OgTitleKey}, StringSplitOptions.RemoveEmptyEntries)(1)

            If tmp.Contains(ContentAttr) Then
                tmp = tmp.Split(New String() {ContentAttr}, StringSplitOptions.RemoveEmptyEntries)(1)

                If tmp.Contains(Quote) Then
                    title = tmp.Split(New String() {Quote}, StringSplitOptions.None)(0)
                End If
            End If
        ElseIf tmpHtml.ContainsAll(New String() {"<h1 class=""d-title"">", "</h1>"}) Then
            title = tmpHtml.Mid("<h1 class=""d-title"">", "</h1>")
        Else
            Sy.Debug.PrintHtmltoFile("GetUrl", html, "")
        End If

        Return title
    End Function

    ''' <summary>
    ''' Finds the attribute block by either spelling of its id, keeps only its first table, and
    ''' splits that table into cells.
    ''' </summary>
    Private Function GetDetail_Description_China(ByVal html As Sy.String) As Dictionary(Of String, String)
        Dim KeyWords As String() = {"id=""mod-detail-attributes""", "id=""Mod-detail-attributes"""}
        Dim descKv As New Dictionary(Of String, String)
        If html.ContainsOne(KeyWords) Then
            ' Splitting on "<td" leaves the table head in element 0. Each later element holds one
            ' cell, whose text is read from after the first ">" up to the next "<" and then
            ' HTML-unescaped.
            Dim items As Sy.String() = html.SplitEx(KeyWords, 1, StringSplitOptions.None).Mid("<table", "</table>").Split("<td", StringSplitOptions.None)
            Dim key As String = Nothing
            For i As Integer = 1 To items.Length - 1
                Dim value As String = Sy.Text.Encode.RemoveEscape_HTML(items(i).SplitEx(">", 1, StringSplitOptions.None).SplitEx("<", 0, StringSplitOptions.None))
                ' Cells alternate between name and value. Odd positions set key, and the next even
                ' position stores its value. For example, cells Color, Red, Color, Blue give Color
                ' as "Red,Blue".
                If i Mod 2 = 0 Then
                    If descKv.ContainsKey(key) Then
                        descKv(key) &= String.Format(",{0}", value)
                    Else
                        descKv.Add(key, value)
                    End If
                Else
                    key = value
                End If
            Next
        Else
            Sy.Debug.PrintHtmltoFile("Ali1688_GetDesc", html, "")
        End If
        Return descKv
    End Function

    ''' <summary>
    ''' Both branches return String.Empty, so desktop parsing always leaves Description_Text empty.
    ''' </summary>
    Private Function GetDetail_DescriptionText_China(ByVal html As Sy.String) As String
        If IsNull(html) Then
            Return String.Empty
        Else
            Return String.Empty
        End If
    End Function

#End Region

    ''' <summary>
    ''' Reads price text from one of three page layouts, tried in order: the mod-detail-price block,
    ''' the price-info widget, and bare price-num spans. It always returns a list, which is empty
    ''' when nothing matches.
    ''' </summary>
    Public Function GetDetail_Price_China(html As String) As List(Of String)
        Dim lst As New List(Of String)

        Dim tmpHtml As String
        Dim PriceBlockStart As String = "id=""mod-detail-price"""
        Dim PriceBlockEnd As String = "mod-detail-vip-login"

        Dim PriceInfoStart As String = "data-widget-name=""offerdetail_huopin_base_priceInfo"""
        Dim PriceInfoEnd As String = "mod-detail-postage"

        '         <span class="price-text price-num">
        Dim PriceNumSpan As String = "class=""price-text price-num"""

        Dim DataRangeKey As String = "data-range='{"""
        Dim LadderKey As String = " ladder-"
        ' Inside the block there are three sub-layouts: " ladder-" rows, data-range attributes, or
        ' ladder-1-1 cells. Only the first sub-layout found is used.
        If html.Contains(PriceBlockStart) Then
            tmpHtml = html.Split(New String() {PriceBlockStart}, StringSplitOptions.RemoveEmptyEntries)(1)

            If tmpHtml.Contains(PriceBlockEnd) Then
                tmpHtml = tmpHtml.Split(New String() {PriceBlockEnd}, StringSplitOptions.RemoveEmptyEntries)(0)
                If tmpHtml.Contains(LadderKey) Then
                    Dim ladders As String() = tmpHtml.Split(New String() {LadderKey}, StringSplitOptions.RemoveEmptyEntries)
                    For i As Integer = 1 To ladders.Length - 1
                        Dim ladder = ladders(i)
                        If (ladder.Contains(">")) Then
                            ' The row label is the text after the row's first ">" up to the next
                            ' "<". The texts of its spans are concatenated, for example a label
                            ' with spans "¥" and "5.00" becomes label:¥5.00.
                            Dim label = ladder.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1)
                            If (label.Contains("<")) Then
                                label = label.Split(New String() {"<"}, StringSplitOptions.RemoveEmptyEntries)(0)
                                If ladder.Contains("<span") Then
                                    Dim spans = ladder.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                                    Dim spanTexts = New List(Of String)
                                    For j = 1 To spans.Length - 1
                                        Dim span = Sy.Text.Encode.RemoveEscape_HTML(spans(j))
                                        If span.Contains(">") And span.Contains("<") Then
                                            spanTexts.Add(StrMid(span, ">", "<").Trim)
                                        End If
                                    Next
                                    lst.Add(label + ":" + String.Join("", spanTexts.ToArray))
                                End If
                            End If

                        End If
                    Next
                ElseIf tmpHtml.Contains(DataRangeKey) Then
                    ' Each data-range attribute holds a small JSON tier. Its text up to "}'> is
                    ' reformatted by removing the quotes around the key/value separators.
                    Dim items As String() = tmpHtml.Split(New String() {DataRangeKey}, StringSplitOptions.RemoveEmptyEntries)
                    Dim currencySign As String = ""
                    For i As Integer = 1 To items.Length - 1
                        Dim tier = items(i)

                        If tier.Contains("&yen;") Or tier.Contains("¥") Then
                            currencySign = "¥"

                        End If

                        If tier.Contains("""}'>") Then
                            ' For example, begin":"1","price":"5.00 becomes
                            ' begin:1,price:¥5.00 once a yen sign has been seen. currencySign is
                            ' not reset, so every later tier also gets the sign.
                            tier = tier.Split(New String() {"""}'>"}, StringSplitOptions.RemoveEmptyEntries)(0).Replace(""":""", ":").Replace(""",""", ",").Replace("price:", "price:" + currencySign).Trim
                            lst.Add(tier)
                        End If
                    Next
                Else
                    If tmpHtml.Contains("ladder-1-1") Then
                        Dim items As String() = tmpHtml.Split(New String() {"ladder-1-1"}, StringSplitOptions.RemoveEmptyEntries)
                        For i As Integer = 1 To items.Length - 1
                            Dim ladder As String = items(i)
                            If (ladder.Contains(">")) Then
                                Dim label As String
                                ' Cells carrying the fd-cny class get the price label, and all
                                ' other cells get the quantity label.
                                If (ladder.Contains("fd-cny")) Then
                                    label = "价格"
                                Else
                                    label = "起始量"
                                End If
                                If ladder.Contains("<span") Then
                                    Dim spans = ladder.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                                    Dim spanTexts = New List(Of String)
                                    For t = 1 To spans.Length - 1
                                        Dim span = Sy.Text.Encode.RemoveEscape_HTML(spans(t))
                                        If span.Contains(">") And span.Contains("<") Then
                                            spanTexts.Add(StrMid(span, ">", "<").Trim)
                                        End If
                                    Next
                                    lst.Add(label + ":" + String.Join("", spanTexts.ToArray))
                                End If
                            End If
                        Next
                    End If

                End If
            End If
        ElseIf html.Contains(PriceInfoStart) Then
            ' Price-info widget layout: the text between the widget marker and the postage section
            ' is split into d-header rows, and each row's label is its first tag text with
            ' newlines stripped.
            tmpHtml = html.Split(New String() {PriceInfoStart}, StringSplitOptions.RemoveEmptyEntries)(1)

            If tmpHtml.Contains(PriceInfoEnd) Then
                tmpHtml = tmpHtml.Split(New String() {PriceInfoEnd}, StringSplitOptions.RemoveEmptyEntries)(0)
                Dim headerKey As String = "d-header"
                Dim rows = tmpHtml.Split(New String() {headerKey}, StringSplitOptions.RemoveEmptyEntries)
                For i As Integer = 1 To rows.Length - 1
                    Dim row = rows(i)
                    If (row.Contains(">") And row.Contains("<")) Then
                        Dim label = row.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0).Replace(Chr(10), "").Trim
                        Dim texts = New List(Of String)
                        ' For the minimum-order row with exactly one span, both the text just
                        ' before the span and the span's own text are kept. For example, "2"
                        ' followed by a span holding a unit gives "2" and the unit joined.
                        If row.Contains("<span") And label = "起批量" Then
                            Dim spans = row.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                            ' Any other span count for this label adds nothing, so the row is
                            ' skipped by the Count check below.
                            If spans.Length = 2 Then
                                Dim before As String = spans(0).Substring(spans(0).LastIndexOf(">") + 1).Replace(Chr(10), "").Trim
                                texts.Add(before)
                                Dim span As String = spans(1)
                                If span.Contains(">") And span.Contains("<") Then
                                    span = span.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0).Replace(Chr(10), "").Trim
                                    texts.Add(span)
                                End If
                            End If
                        ElseIf row.Contains("<span") Then
                            Dim spans = row.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                            For j = 1 To spans.Length - 1
                                Dim span = Sy.Text.Encode.RemoveEscape_HTML(spans(j))
                                If span.Contains(">") And span.Contains("<") Then
                                    span = span.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {"<"}, StringSplitOptions.None)(0).Replace(Chr(10), "").Trim
                                    texts.Add(span)
                                End If
                            Next
                        End If
                        If texts.Count > 0 Then
                            lst.Add(label + ":" + String.Join("", texts))
                        End If
                    End If
                Next
            End If
        ElseIf html.Contains(PriceNumSpan) Then
            ' Last layout: the text between ">" and "<" after each price-num span class becomes
            ' one entry.
            Dim pageHtml As Sy.String = html
            Dim priceSpans = pageHtml.Split(PriceNumSpan, StringSplitOptions.None)
            For i As Integer = 1 To priceSpans.Length - 1
                Dim priceSpan As Sy.String = priceSpans(i)
                lst.Add(priceSpan.Mid(">", "<"))
            Next
        Else
            Sy.Debug.PrintHtmltoFile("Ali1688_GetPrice", html, "")
        End If

        Return lst
    End Function

    ''' <summary>
    ''' Returns the text after the first aSpliter up to bSpliter. For example,
    ''' "&lt;span&gt;5.00&lt;/span&gt;" with "&gt;" and "&lt;" splits into "&lt;span" and
    ''' "5.00&lt;/span", and then gives "5.00". It returns NotFound when aSpliter is missing.
    ''' </summary>
    Public Function StrMid(ByVal str As String, ByVal aSpliter As String, ByVal bSpliter As String) As String
        If str.Contains(aSpliter) Then
            str = str.Split(New String() {aSpliter}, StringSplitOptions.RemoveEmptyEntries)(1)

            If str.Contains(bSpliter) Then
                Return str.Split(New String() {bSpliter}, StringSplitOptions.RemoveEmptyEntries)(0)
            ElseIf str.Contains("id=""productCalculator") Then
                Return Split(str, "id=""productCalculator")(0)
            Else
                Return NotFound
            End If
        Else
            Return NotFound
        End If
    End Function
#End Region

#Region " Attributes "
    Public Property ExportColor As String Implements INF_Detail_Property.ExportColor


    ''' <summary>
    ''' Colour and size values come from AttributeHelper scanning Attributes, so they are empty or
    ''' absent until AnalysisSkuData has run.
    ''' </summary>
    ReadOnly Property Colors As String() Implements INF_Detail_Property.Colors
        Get
            Return AttributeHelper.Instance.GetColorInAtts(Me.Attributes)
        End Get
    End Property

    ReadOnly Property Sizes As String() Implements INF_Detail_Property.Sizes
        Get
            Return AttributeHelper.Instance.GetSizeInAtts(Me.Attributes)
        End Get
    End Property

    ''' <summary>
    ''' Set by both parsers from the page. A non-empty value also redefines Url.
    ''' </summary>
    Public Property PID As String Implements INF_Detail_Property.pid
    ''' <summary>
    ''' CnPlatform and EnPlatform return the task platform enum's description text and its member
    ''' name respectively.
    ''' </summary>
    Public ReadOnly Property CnPlatform As String Implements INF_Detail_Property.CnPlatform
        Get
            Return Me.Task.AdtPlatform.GetDescription
        End Get
    End Property

    Public ReadOnly Property EnPlatform As String Implements INF_Detail_Property.EnPlatform
        Get
            Return Me.Task.AdtPlatform.ToString
        End Get
    End Property

    Public ReadOnly Property TaskName As String Implements INF_Detail_Property.TaskName
        Get
            Return Me.Task.Name
        End Get
    End Property

#End Region

#Region " Clone "
    ''' <summary>
    ''' 只有价格不一样，
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CloneByColor() As INF_Detail_Property() Implements INF_Detail_Property.CloneByColor
        ' Makes one copy of this detail for each colour and sets each copy's ExportColor.
        ' CloneBySize does the same with sizes and ExportSize.
        Return AttributeHelper.Instance.CloneByOneAtt(Me, Me.Colors, Sub(o, v) o.ExportColor = v)
    End Function

    Public Function CloneBySize() As INF_Detail_Property() Implements INF_Detail_Property.CloneBySize
        Return AttributeHelper.Instance.CloneByOneAtt(Me, Me.Sizes, Sub(o, a) o.ExportSize = a)
    End Function

    ''' <summary>
    ''' MemberwiseClone is shallow, so a clone shares the same Price, Attributes, PageImages,
    ''' Products and Description_Kv instances with the original.
    ''' </summary>
    Public Function Clone() As INF_Detail_Property Implements INF_Detail_Property.Clone
        Return Me.MemberwiseClone()
    End Function
#End Region

#Region " 实现单例 "
    ''' <summary>
    ''' The export formats of images, description and price are computed by the shared
    ''' Cls_DefaultProperty instance from this object's current fields, not stored here.
    ''' </summary>
    Public ReadOnly Property PageImageJson As String Implements INF_Detail_Property.PageImageJson
        Get
            Return Cls_DefaultProperty.Instance.Image_Json(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesVerticalLine As String Implements INF_Detail_Property.PageImagesVerticalLine
        Get
            Return Cls_DefaultProperty.Instance.ImagesVerticalLine(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesComma As String Implements INF_Detail_Property.PageImagesComma
        Get
            Return Cls_DefaultProperty.Instance.ImagesComma(Me)
        End Get
    End Property

    Public ReadOnly Property PageImagesSemicolon As String Implements INF_Detail_Property.PageImagesSemicolon
        Get
            Return Cls_DefaultProperty.Instance.ImagesSemicolon(Me)
        End Get
    End Property

    Public ReadOnly Property Description As String Implements INF_Detail_Property.Description
        Get
            Return Cls_DefaultProperty.Instance.Description_Html(Me, True)
        End Get
    End Property

    Public ReadOnly Property DescriptionNoBrand As String Implements INF_Detail_Property.DescriptionNoBrand
        Get
            Return Cls_DefaultProperty.Instance.Description_Html(Me, False)
        End Get
    End Property

    Public ReadOnly Property AllImages As List(Of String) Implements INF_Detail_Property.AllImages
        Get
            Return Cls_DefaultProperty.Instance.AllImage(Me)
        End Get
    End Property

    Public ReadOnly Property AllImagesWithInfo As List(Of ImageInfo) Implements INF_Detail_Property.AllImagesWithInfo
        Get
            Return Cls_DefaultProperty.Instance.AllImagesWithInfo(Me)
        End Get
    End Property

    Public ReadOnly Property Sketch_Html As String Implements INF_Detail_Property.Sketch_Html
        Get
            Return Cls_DefaultProperty.Instance.Sketch_Html(Me)
        End Get
    End Property

    Public ReadOnly Property AllImageJson As String Implements INF_Detail_Property.AllImageJson
        Get
            Return Cls_DefaultProperty.Instance.AllImage_Json(Me)
        End Get
    End Property

    Public ReadOnly Property Description_Kv_Json As String Implements INF_Detail_Property.Description_Kv_Json
        Get
            Return Cls_DefaultProperty.Instance.Description_Json(Me)
        End Get
    End Property

    ''' <summary>
    ''' 供外贸采集器 (不同尺码)1688
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Products As List(Of VariantAttr) Implements INF_Detail_Property.Products


    Public Function GetImageName(ByVal URL As String) As String Implements INF_Detail_Property.GetImageName
        Return Cls_DefaultProperty.Instance.GetImageName(Me, URL)
    End Function

    Public Function GetImageSavePath(ByVal URL As ImageInfo, ByVal p As Boolean, ByVal t As Boolean, ByVal i As Boolean, ByVal m As Boolean) As String Implements INF_Detail_Property.GetImageSavePath
        Return Cls_DefaultProperty.Instance.GetImageSavePath(Me, URL, p, t, i, m)
    End Function

    ''' <summary>
    ''' Also read by AnalysisSkuData as the fallback price for variants without their own price, so
    ''' it depends on Price and Unit being filled first.
    ''' </summary>
    Public ReadOnly Property PriceValue As String Implements INF_Detail_Property.PriceValue
        Get
            Return Cls_DefaultProperty.Instance.PriceValue(Me)
        End Get

    End Property
#End Region

#Region " Temp "

    ''' <summary>
    ''' 单位,目前为元
    ''' </summary>
    ''' <remarks></remarks>
    Property Unit As UnitEnum Implements INF_Detail_Property.Unit
    ''' <summary>
    ''' Unit_Str gives the enum member name, and Unit_Symbol gives its description attribute text.
    ''' </summary>
    ReadOnly Property Unit_Str As String Implements INF_Detail_Property.Unit_Str
        Get
            Return Me.Unit.ToString
        End Get
    End Property
    ReadOnly Property Unit_Symbol As String Implements INF_Detail_Property.Unit_Symbol
        Get
            Return Me.Unit.GetDescription
        End Get
    End Property
    Public Property Category As String Implements INF_Detail_Property.Category
    Public Property CategoryDetail As String Implements INF_Detail_Property.CategoryDetail
    Public Property Keyword As List(Of String) Implements INF_Detail_Property.Keyword

    ''' <summary>
    ''' Stored under its own enum key. Like CollectTime, the setter writes only this column, and
    ''' only once Inited is true. The default is Nop.
    ''' </summary>
    <Sy.Data.SQLEnumKey(SQLKey.UploadResult)>
    Public Property UploadResult As UploadResult Implements INF_Detail_Property.UploadResult
        Get
            Return mUploadResult
        End Get
        Set(value As UploadResult)
            mUploadResult = value
            If Me.Inited Then
                Me.Edt(SQLKey.UploadResult)
            End If
        End Set
    End Property
    Private mUploadResult As UploadResult = UploadResult.Nop

    ''' <summary>
    '''描述 
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Description_Text As String Implements INF_Detail_Property.Description_Text


    ''' <summary>
    ''' Row colour for the UI grid, worked out by Cls_DefaultProperty from this record.
    ''' </summary>
    <Sy.UI.Common.Color(True)>
    Function GetColor() As Color
        Return Cls_DefaultProperty.Instance.GetColor(Me)
    End Function
#End Region

End Class
