' Holds one collected product detail as a stored record and fills it by scraping the product page.
' The public Deal overloads end in the private Deal(Sy.String), which reads images, title, price,
' currency, variant attributes, quick-detail pairs, description text and category from quoted JSON
' markers in the page. When a marker is absent it falls back to the GetDetail_* HTML parsers,
' which share StrMid for marker-to-marker cuts and use Mod_Global.NotFound when a layout is not
' matched. The export properties hand this object to Cls_DefaultProperty or AttributeHelper, so
' they reflect whatever the last Deal stored.
Imports Inf_Collecting
Imports Inf_Alibaba
Imports System.Text.RegularExpressions
Imports Sy.UI.Common

''' <summary>
''' A detail row bound to a collector task; it carries the scraped fields plus export views derived
''' from them, and the base SqlObject keeps its stored state.
''' </summary>
<Sy.Data.SQLFullName>
Public Class Detail
    Inherits Sy.Data.SqlObject(Of Detail)
    Implements Inf_Collecting.INF_Detail_Property, Inf_Collecting.INF_Detail_Function

    ''' <summary>
    ''' Backing field for CollectTime; the private Deal writes it directly so that the stamp does
    ''' not trigger a separate Edt call before the single MyBase.Edt() at the end of parsing.
    ''' </summary>
    Private _CollectTime As String

    Public Property CollectTime As String Implements INF_Detail_Property.CollectTime
        Get
            Return _CollectTime
        End Get
        Set(value As String)
            _CollectTime = value
            ' A change is recorded through Edt only after the base reports Inited, so assignments
            ' made before that point are not recorded as edits.
            If MyBase.Inited Then Edt("CollectTime")
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Task and Url are assigned before MyBase.Add() so the base registers an object that already
    ''' knows its task and page address.
    ''' </summary>
    Public Sub New(task As Inf_Collecting.Model_Task, DetailUrl As String)
        Me.Task = task
        Me.Url = DetailUrl
        MyBase.Add()
    End Sub

    ''' <summary>
    ''' Like the two-argument constructor, but it also seeds Price and Name from a listing, so a
    ''' detail has a title and price before its page is parsed.
    ''' </summary>
    Public Sub New(task As Inf_Collecting.Model_Task, DetailUrl As String, priceList As List(Of String), title As String)
        Me.Task = task
        Me.Url = DetailUrl
        Me.Price = priceList
        Me.Name = title
        MyBase.Add()
    End Sub

    <UIAdapter(Title:="URL")>
    Public Property Url As String Implements INF_Detail_Property.Url

    ''' <summary>
    ''' 详情所属的采集器任务
    ''' </summary>
    <Sy.Data.SQLEnumKey(SQLKey.Task)>
    Public Property Task As Inf_Collecting.Model_Task Implements INF_Detail_Property.Task

    Public Property Name As String Implements INF_Detail_Property.Name


    <UIAdapter(Title:="价格", Width:=95)>
    Public ReadOnly Property Showprice As String
        Get
            ' Shows the whole Price list as JSON for the grid column; a null list goes to
            ' JsonObject.ToJson unchanged.
            Return Sy.Data.JsonObject.ToJson(Price)
        End Get
    End Property

    Public Property Price As List(Of String)

    <Sy.Data.NonSQL>
    ReadOnly Property Price_Str As String Implements INF_Detail_Property.Price
        Get
            If Price IsNot Nothing Then
                ' Joins every price entry with commas; each entry can itself hold commas, such as
                ' the "quantity,currency,price" strings from GetDetail_Price_EngLish, so the
                ' result is not one price per field.
                Return Join(Price.ToArray(), ",")
            End If
            Return ""
        End Get
    End Property


    <UIAdapter(Title:="属性", Width:=95)>
    Public ReadOnly Property AttributesJson As String Implements INF_Detail_Property.AttributesJson
        Get
            Return Sy.Data.JsonObject.ToJson(Attributes)
        End Get
    End Property

    Public Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Detail_Property.Attributes

    ''' <summary>
    ''' Always True for this source, because each parsed attribute gets the id read from the variant
    ''' JSON.
    ''' </summary>
    ReadOnly Property HasAttributeID As Boolean = True Implements INF_Detail_Property.HasAttributeID

    Public Property ExportSize As String Implements INF_Detail_Property.ExportSize

    Public Property PageImages As List(Of String) Implements INF_Detail_Property.PageImages

    <UIAdapter(Title:="简介", Width:=365)>
    Public ReadOnly Property ShowDescQuick As String
        Get
            ' Shows the quick-detail pairs from GetDetail_DescQuick_EngLish as JSON for the grid.
            Return Sy.Data.JsonObject.ToJson(Description_Kv)
        End Get
    End Property

    ReadOnly Property Sketch As String Implements INF_Detail_Property.Sketch
        Get
            Return ""
        End Get
    End Property

    '''<summary>简介的键值对</summary>
    Public Property Description_Kv As Dictionary(Of String, String) Implements INF_Detail_Property.Description_Kv

    Private ReadOnly companyName As String = "NoDeal"

    ReadOnly Property Shopname As String Implements INF_Detail_Property.Shopname
        Get
            ' The configured company name wins whenever it is non-empty; only an empty value lets
            ' the getter fall through to the price scan below.
            If companyName IsNot Nothing AndAlso companyName.Length > 0 Then Return companyName

            ' Marker text that identifies a supplier name; the match is made on the lower-cased
            ' entry, so "LTD" and "Ltd" both count.
            Dim SupplierMarks As String() = {"ltd"}

            If Me.Price IsNot Nothing Then

                ' Returns the first price entry that contains a supplier marker; with no Price
                ' list or no match the shop name is empty.
                For Each _item As String In Me.Price
                    Dim item As Sy.String = _item
                    If item.ToLower.ContainsOne(SupplierMarks) Then
                        Return item
                    End If
                Next
            End If

            Return ""
        End Get
    End Property

#Region " 处理方法 "

    Public Sub Deal(Optional UILog As Action(Of String) = Nothing) Implements Inf_Collecting.INF_Detail_Function.Deal
        Nop(UILog)
        ' With DoPage off no page is fetched and only the collect time is stamped, so every other
        ' field keeps what the constructor or an earlier Deal set.
        If Me.Task.DoPage Then
            '处理页面
            Dim Page As String = GetHtml(Me.Url, Nothing, Sy.Text.Encoding.UTF8)
            ' An empty fetch result is written to a debug file under a fixed label instead of
            ' being parsed, which leaves the existing fields unchanged.
            If Page.Length > 0 Then
                Deal(Page)
            Else
                Sy.Debug.PrintHtmltoFile("Alibaba:GetDetailInfo_EngLish", Page, "")
            End If
            ' Waits half a second after every fetch, whether or not the page was empty, so that
            ' several Deal calls in a row are spaced out.
            Threading.Thread.Sleep(500)
        Else
            CollectTime = Sy.DataTimeFormat.Default(Nothing)
        End If
    End Sub

    Public Sub Deal(Page As String, Optional UILog As Action(Of String) = Nothing) Implements Inf_Collecting.INF_Detail_Function.Deal
        Nop(Page, UILog)
        ' Converting to Sy.String makes the call below resolve to the private Deal(Sy.String)
        ' overload; passing the String itself would select this same overload again and recurse.
        Dim PageHtml As Sy.String = Page
        Deal(PageHtml)
    End Sub

    Public Sub DealDom(Page As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.DealDom
        Nop(Page, UILog)
    End Sub


    Public Sub Deal(Page As String, DomPage As String, Optional UILog As Action(Of String) = Nothing) Implements Inf_Collecting.INF_Detail_Function.Deal
        Nop(Page, UILog)
        ' Only the rendered DomPage is parsed; the raw Page goes to Nop along with the logger.
        Deal(DomPage)
    End Sub

    Private Sub Deal(PageHtml As Sy.String)
        ' Keywords come first and are taken from the whole page by the shared helper, independent
        ' of which markers below are found.
        Me.Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(PageHtml)
        Dim DetailImage As String = ""
        ' DetailImage stays empty unless the product image JSON is found, and it becomes the image
        ' of every variant when no attribute carries its own images.
        Dim ProductImages As String = """name"":""productImage"","
        Dim ProductImageJson As String
        If PageHtml.Contains(ProductImages) Then
            ' Wraps the text between "urls":[ and ] that follows the productImage marker in
            ' brackets so it parses as a JSON array of ImageUrl objects.
            ProductImageJson = String.Format("[{0}]", PageHtml.SplitEx(ProductImages, 1, StringSplitOptions.None).Mid("""urls"":[", "]"))
            Dim Images As List(Of ImageUrl) = Sy.Data.JsonObject.DeserializeSafety(Of List(Of ImageUrl))(ProductImageJson)
            ' Images are replaced only when a list comes back; otherwise PageImages keeps its
            ' previous value.
            If Images IsNot Nothing Then
                ' The first image in page order is kept as the main picture for variants without
                ' their own image.
                If Images.Count > 0 Then DetailImage = Images(0).Url
                Me.PageImages = New List(Of String)
                For Each img As ImageUrl In Images
                    Me.PageImages.Add(img.Url)
                Next
            End If
        End If
        ' The subject value inside the page JSON is preferred; GetDetail_Title_EngLish handles
        ' older HTML layouts and can return Mod_Global.NotFound.
        Const mName As String = """name"":""productSubject"","
        If PageHtml.Contains(mName) Then
            Me.Name = PageHtml.SplitEx(mName, 1, StringSplitOptions.None).Mid("""value"":""", """")
        Else
            Me.Name = GetDetail_Title_EngLish(PageHtml)
        End If
        Const spkMinPrice As String = """name"":""productLadderPrices"",""value"":"
        Const spkMaxPrice As String = """name"":""productPriceRangeHigh"",""value"":"""
        ' Local single price that every VariantAttr built below receives; it stays empty if the
        ' HTML fallback finds no entries.
        Dim Price As String = ""
        If PageHtml.Contains(spkMinPrice) Then
            ' Takes the text after the first "price": up to the next } inside the ladder price
            ' block, which is the price of the first ladder tier.
            Price = PageHtml.SplitEx(spkMinPrice, 1, StringSplitOptions.None).Mid("""price"":", "}").Trim
            Me.Price = New List(Of String) From {Price}
        ElseIf PageHtml.Contains(spkMaxPrice) Then
            ' Without ladder prices the upper price of a range is used, cut from the first
            ' occurrence of its marker to the next quote.
            Price = PageHtml.Mid(spkMaxPrice, """")
            Me.Price = New List(Of String) From {Price}
        Else
            ' The HTML fallback can return several tier strings; only the first becomes the
            ' variant price.
            Me.Price = GetDetail_Price_EngLish(PageHtml)
            If Me.Price IsNot Nothing AndAlso Me.Price.Count > 0 Then
                Price = Me.Price.Item(0)
            End If
        End If
        Const spkunit As String = """name"":""productPriceCurrencySimpleName"",""value"":"""
        If PageHtml.Contains(spkunit) Then
            ' The currency short name is mapped to a UnitEnum by the shared helper; Unit is left
            ' as it was when the marker is missing.
            Me.Unit = Cls_DefaultProperty.Instance.GetUnit(PageHtml.Mid(spkunit, """"))
        End If
        Const [variant] As String = """name"":""productSkuInfo"",""value"":"
        ' vbegin ends the first cut and vend is appended back, so the cut text ends with the same
        ' closing brackets that vbegin matched, minus its trailing comma, and can be parsed as a
        ' list.
        Const vbegin As String = "}]}],"
        Const vend As String = "}]}]"
        '颜色属性的Attribute
        Dim ColorAtt As Attribute = Nothing
        ' If the page has no SKU block, Attributes and Products are not touched, so values from an
        ' earlier parse stay.
        If PageHtml.Contains([variant]) Then
            Dim VJson As String = String.Format("{0}{1}", PageHtml.Mid([variant], vbegin), vend)
            Dim AlibabaAtts As List(Of Attribute) = Sy.Data.JsonObject.DeserializeSafety(Of List(Of Attribute))(VJson)
            ' Maps each parsed page attribute to the collector Attribute built from it; Attribute
            ' does not override Equals, so the keys compare by reference.
            Dim AttDic As New Dictionary(Of Attribute, Inf_Collecting.Attribute)

            If AlibabaAtts IsNot Nothing AndAlso AlibabaAtts.Count > 0 Then
                '初始化属性
                Me.Attributes = New List(Of Inf_Collecting.Attribute)
                For Each _Att As Attribute In AlibabaAtts
                    ' Each attribute is stored with its position (the current count), name, id and
                    ' the names of all its values in page order.
                    Dim AttName As String = _Att.name
                    Dim AttID As String = _Att.id
                    Dim values As New List(Of String)
                    For Each v As Attribute.Cls_value In _Att.values
                        values.Add(v.name)
                        ' The colour attribute is the first attribute that has any value of type
                        ' IMAGE; later image attributes are treated like sizes.
                        If ColorAtt Is Nothing AndAlso v.IsImage Then
                            ColorAtt = _Att
                        End If
                    Next
                    ' The first argument is the running index, so the attributes are numbered 0,
                    ' 1, 2 in page order.
                    Dim Att As New Inf_Collecting.Attribute(Me.Attributes.Count, AttName, AttID, values.ToArray)
                    Me.Attributes.Add(Att)
                    AttDic.Add(_Att, Att)
                Next

                '初始化ProductAttribute，只含颜色。
                Me.Products = New List(Of VariantAttr)
                Dim curID As Integer = 0

                ' No image-typed value was found, so the first attribute is used as colour and
                ' every product gets DetailImage as its picture.
                If ColorAtt Is Nothing Then

                    '默认第一个属性是颜色属性
                    ColorAtt = AlibabaAtts.Item(0)
                    For Each v As Attribute.Cls_value In ColorAtt.values
                        Me.Products.Add(New VariantAttr("", New List(Of String) From {v.name}, New Integer() {curID}.ToList,
                                                        New String() {DetailImage}.ToList(), Price))
                        curID += 1
                    Next
                Else
                    ' Here each product uses its own colour value image, with the large image
                    ' preferred over the small one.
                    For Each v As Attribute.Cls_value In ColorAtt.values
                        Me.Products.Add(New VariantAttr("", New List(Of String) From {v.name}, New Integer() {curID}.ToList,
                                                        New String() {v.Image}.ToList(), Price))
                        curID += 1
                    Next
                End If

                For Each _Att As Attribute In AlibabaAtts
                    Dim Att As Inf_Collecting.Attribute = AttDic.Item(_Att)
                    ' Reference comparison skips the colour attribute, whose values already seeded
                    ' Products.
                    If Not _Att.Equals(ColorAtt) Then


                        Dim mValProducts As New List(Of VariantAttr)
                        ' Cross product: for two colours (Red, Blue) and sizes S, M, L this yields
                        ' S-Red, S-Blue, M-Red, M-Blue, L-Red, L-Blue, so the count is multiplied
                        ' by the value count of each further attribute.
                        For Each v As Attribute.Cls_value In _Att.values
                            For Each p As VariantAttr In Me.Products
                                ' Each pairing works on a clone, so the same base product can take
                                ' every value of this attribute without the copies sharing one
                                ' list of values.
                                Dim newP As VariantAttr = p.Clone
                                newP.AddAttrValue(Att, v.name)
                                mValProducts.Add(newP)
                            Next
                        Next
                        ' Products is replaced in place, so the next attribute multiplies the
                        ' already combined list.
                        Me.Products.Clear()
                        Me.Products.AddRange(mValProducts)
                        mValProducts.Clear()

                    End If

                Next

                For Each Product As VariantAttr In Me.Products
                    ' IDs are computed only after every combination exists, against the final
                    ' Attributes list.
                    Product.CalcID(Me.Attributes)
                Next

            End If

        End If
        ' Description_Kv is replaced on every parse, even with an empty dictionary when no
        ' quick-detail block is found.
        Me.Description_Kv = GetDetail_DescQuick_EngLish(PageHtml)
        Me.Description_Text = GetDetail_DescriptionText_EngLish(PageHtml)
        ' Set through the field, not the property, so the timestamp is saved with the single
        ' MyBase.Edt() below.
        _CollectTime = Sy.DataTimeFormat.Default(Nothing)
        Const CategorySpliterBegin As String = """pathList"":["
        Const CategorySpliterEnd As String = "]"
        Const HrefSplitor As String = "hrefObject"
        Const CategoryNamePre As String = """name"":"""
        Const CategoryNameEnd As String = """"
        ' Both markers must be present, so a page without a category path leaves Category and
        ' CategoryDetail untouched.
        If PageHtml.ContainsAll(CategorySpliterBegin, CategorySpliterEnd) Then
            Dim CategoryJson As Sy.String = PageHtml.Mid(CategorySpliterBegin, CategorySpliterEnd)
            If CategoryJson.Contains(HrefSplitor) Then
                ' Each hrefObject starts one level of the category path, and each piece's first
                ' name value is that level's name.
                Dim Categories As Sy.String() = CategoryJson.Split(HrefSplitor, StringSplitOptions.None)

                For Each text As Sy.String In Categories
                    If text.ContainsAll(CategoryNamePre, CategoryNameEnd) Then
                        Dim CName As Sy.String = text.Mid(CategoryNamePre, CategoryNameEnd)

                        ' Levels are joined with ">" onto any existing CategoryDetail: names Home
                        ' then Kitchen give "Home>Kitchen" from empty, and Category ends as the
                        ' last level, Kitchen.
                        If Me.CategoryDetail IsNot Nothing AndAlso Me.CategoryDetail.Length > 0 Then Me.CategoryDetail &= ">"
                        Me.CategoryDetail &= CName
                        Me.Category = CName
                    End If
                Next
            End If
        End If

        ' Records the whole parse as one edit of the stored object.
        MyBase.Edt()

    End Sub


    ''' <summary>
    ''' 获取1688英文主页的描述(格式化代码)
    ''' </summary>
    ''' <param name="html">网页HTML</param>
    Private Function GetDetail_DescriptionText_EngLish(html As String) As String
        ' Stays empty when the rich-text block or the 7pt span marker is missing, so the result
        ' can be an empty string.
        Dim mDesc As String = ""
        Const spkdbegin As String = "J-rich-text-description"
        Const spkdend As String = "</div>"
        Dim PageHtml As Sy.String = html
        If PageHtml.ContainsAll(spkdbegin, spkdend) Then
            Dim Desc As Sy.String = PageHtml.Mid(spkdbegin, spkdend)
            Const nItem As String = "<span style=""font-size: 7.0pt;"
            If Desc.Contains(nItem) Then
                ' Splitting on the 7pt span opening makes each piece begin inside one span; the
                ' text from its first > to the next </span> is one fragment of the description.
                Dim words As List(Of Sy.String) = Desc.Split(nItem, StringSplitOptions.None).ToList
                For Each text As Sy.String In words
                    If text.ContainsAll(">", "</span>") Then
                        ' Fragments are appended with no separator, in page order.
                        mDesc &= text.Mid(">", "</span>").ToString()
                    End If
                Next
            End If
        End If

        ' The joined fragments pass through RemoveEscape_HTML as a whole, after concatenation.
        Return Sy.Text.Encode.RemoveEscape_HTML(mDesc)
    End Function


    '获取商品的主要属性(键值对)
    Private Function GetDetail_DescQuick_EngLish(html As String) As Dictionary(Of String, String)
        Dim mDesc As String = "detail-module module-productPackagingAndQuickDetail"
        Dim mDesc_end As String = "id=""J-rich-text-description"
        Dim EntryTitleKey As String = "do-entry-title"
        Dim TagClose As String = ">"
        Dim TagOpen As String = "<"
        Dim TitleAttr As String = "title="""
        Dim Quote As String = """"
        Dim mDescDic As New Dictionary(Of String, String)
        ' Three layouts are tried in order: the packaging and quick-detail module, an older
        ' quickdetail table, or else the page is dumped to a debug file and an empty dictionary
        ' comes back.
        If html.Contains(mDesc) Then
            ' Element 1 is the text after the first module marker, and only the part before the
            ' rich-text description id is searched for entries.
            Dim block As String = html.Split(New String() {mDesc}, StringSplitOptions.RemoveEmptyEntries)(1)
            If block.Contains(mDesc_end) Then
                block = block.Split(New String() {mDesc_end}, StringSplitOptions.RemoveEmptyEntries)(0)
                If block.Contains(EntryTitleKey) Then

                    Dim entries As String()
                    entries = block.Split(New String() {EntryTitleKey}, StringSplitOptions.RemoveEmptyEntries)
                    ' Index 0 is the text before the first entry title, so entries start at 1.
                    For i As Integer = 1 To entries.Length - 1
                        Dim entry As String = entries(i)
                        Dim entryName As String = ""
                        If entry.Contains(TagClose) And entry.Contains(TagOpen) Then
                            ' The entry name is the text between the first > and the next <, which
                            ' is the visible title text of the entry.
                            entryName = StrMid(entry, TagClose, TagOpen)
                        End If
                        If entryName.Length > 0 Then
                            If entry.Contains(TitleAttr) Then
                                Dim titles As String()
                                titles = entry.Split(New String() {TitleAttr}, StringSplitOptions.RemoveEmptyEntries)
                                Dim key As String = String.Empty
                                ' The title attributes inside an entry alternate key and value:
                                ' for title="Material" then title="Steel", j = 1 sets the key and
                                ' j = 2 stores Material = Steel.
                                For j As Integer = 1 To titles.Length - 1
                                    Dim titleText As String = Sy.Text.Encode.RemoveEscape_HTML(titles(j).Split(New String() {Quote}, StringSplitOptions.None)(0))
                                    ' An empty title text in the SupplyAbility entry is replaced
                                    ' by the entry name, so that key or value is not left blank.
                                    If titleText = "" And entryName = "SupplyAbility" Then
                                        titleText = "SupplyAbility"
                                    End If
                                    If j Mod 2 = 0 Then
                                        ' A repeated key keeps its first value and gets ",value"
                                        ' appended, so two Material rows give "Steel,Iron".
                                        If mDescDic.ContainsKey(key) Then
                                            mDescDic(key) += String.Format(",{0}", titleText)
                                        Else
                                            mDescDic.Add(key, titleText)
                                        End If
                                    Else
                                        key = titleText
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        ElseIf html.Contains("quickdetail") Then
            Dim block As String = html.Split(New String() {"quickdetail"}, StringSplitOptions.RemoveEmptyEntries)(1)
            ' Only the first table after the quickdetail marker is read, and every J-attr-name
            ' cell in it is one row.
            Dim table As String = StrMid(block, "<table", "</table>")
            Dim attrNameTag As String = "J-attr-name"
            If table.Contains("J-attr-name") Then
                Dim entries As String() = table.Split(New String() {attrNameTag}, StringSplitOptions.RemoveEmptyEntries)
                For i As Integer = 1 To entries.Length - 1
                    Dim entry As String = entries(i)

                    Dim entryName As String = ""
                    If entry.Contains(TagClose) And entry.Contains(TagOpen) Then
                        entryName = StrMid(entry, TagClose, TagOpen)
                    End If

                    Dim titlestr As String = "title="""
                    Dim value As String = ""
                    If entry.Contains(titlestr) Then
                        ' The value is the content of the first title attribute after the name
                        ' cell, up to the next quote; a row without one stores an empty string.
                        value = Split(entry, titlestr)(1).Split(New String() {""""}, StringSplitOptions.None)(0)
                    End If

                    ' Rows with the same name are comma-joined as in the first layout, and a row
                    ' whose name was not found is stored under the empty key.
                    If mDescDic.ContainsKey(entryName) Then
                        mDescDic(entryName) += String.Format(",{0}", value)
                    Else
                        mDescDic.Add(entryName, value)
                    End If

                Next
            End If
        Else

            Sy.Debug.PrintHtmltoFile("Ali1688_GetDesc", html, "")
        End If

        Return mDescDic
    End Function

    Private Function GetDetail_Price_EngLish(html As String) As List(Of String)
        Dim Plist As New List(Of String)
        Dim mPrice As String = "id=""detail-banner"""
        Dim mPrice_end As String = "ma-operate"
        Dim LadderPriceList As String = "<ul class=""ma-ladder-price"
        Dim ListEnd As String = "</ul>"
        Dim QuantityRangeKey As String = "ma-quantity-range"
        Dim TagClose As String = ">"
        Dim TagOpen As String = "<"
        Dim SpecPriceKey As String = "ma-spec-price"
        Dim InquiryPriceKey As String = "pre-inquiry-price"

        Dim TitleAttr As String = "title="""
        Dim Quote As String = """"
        ' mpp0, mpp1 and mpp2 are shared by all tiers, so a tier that lacks a field repeats the
        ' previous tier's value, or Mod_Global.NotFound or empty for the first tier.
        Dim mpp0 As String = Mod_Global.NotFound
        Dim mpp1 As String = Mod_Global.NotFound

        Dim begintag As String = "id=""ladderPrice"""
        Dim RefPriceSpan As String = "<span class=""ma-ref-price"
        Dim SplitSpan As String = "<span class=""ma-split"
        Dim ContentAttr As String = "content="
        Dim SpanOpen As String = "<span>"
        Dim SpanClose As String = "</span>"
        Dim begintag_min As String = "ma-min-order"
        Dim begintag_minval As String = "priceVal"
        Dim mpp2 As String = ""
        ' Four layouts are recognised: a banner with a ladder list, a banner with the ladderPrice
        ' id, a banner with one reference price, or a ladderPrice block outside the banner;
        ' anything else is dumped to a debug file and an empty list is returned.
        If html.Contains(mPrice) Then
            Dim banner As String = StrMid(html, mPrice, mPrice_end)
            If banner.Contains(LadderPriceList) Then
                Dim ladderList As String = StrMid(banner, LadderPriceList, ListEnd)
                If ladderList.Contains(QuantityRangeKey) Then
                    ' Every ma-quantity-range split piece after index 0 is one price tier.
                    Dim tiers As String() = ladderList.Split(New String() {QuantityRangeKey}, StringSplitOptions.RemoveEmptyEntries)
                    For i As Integer = 1 To tiers.Length - 1
                        Dim tier As String = tiers(i)
                        If tier.Contains(TitleAttr) And tier.Contains(Quote) Then
                            ' The quantity range comes from the tier's first title attribute, up
                            ' to the closing quote.
                            mpp1 = tier.Split(New String() {TitleAttr}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {Quote}, StringSplitOptions.RemoveEmptyEntries)(0)
                        End If
                        If tier.Contains(SpecPriceKey) Then
                            mpp2 = tier.Split(New String() {SpecPriceKey}, StringSplitOptions.RemoveEmptyEntries)(1)
                            mpp2 = StrMid(mpp2, TagClose, TagOpen)
                        End If
                        If tier.Contains(InquiryPriceKey) Then
                            mpp0 = tier.Split(New String() {InquiryPriceKey}, StringSplitOptions.RemoveEmptyEntries)(1)
                            mpp0 = StrMid(mpp0, TagClose, TagOpen)
                        End If
                        ' Each tier is stored as "quantity,specPrice,inquiryPrice", trimmed, which
                        ' Price_Str later joins with further commas.
                        Plist.Add(String.Format("{0},{1},{2}", mpp1.Trim, mpp2.Trim, mpp0.Trim))
                    Next
                End If
            ElseIf banner.Contains(begintag) Then
                Dim ladderList As String = StrMid(banner, begintag, ListEnd)
                If ladderList.Contains(QuantityRangeKey) Then
                    Dim tiers As String() = ladderList.Split(New String() {QuantityRangeKey}, StringSplitOptions.RemoveEmptyEntries)
                    For i As Integer = 1 To tiers.Length - 1
                        ' Tiers in this layout are unescaped before searching, so encoded quotes
                        ' in the attributes match the plain-quote markers.
                        Dim tier As String = Sy.Text.Encode.RemoveEscape_HTML(tiers(i))
                        If tier.Contains(TitleAttr) And tier.Contains(Quote) Then
                            mpp1 = tier.Split(New String() {TitleAttr}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {Quote}, StringSplitOptions.RemoveEmptyEntries)(0)
                        End If
                        If tier.Contains(SpecPriceKey) Then
                            Dim minPart As String = tier.Split(New String() {SpecPriceKey}, StringSplitOptions.RemoveEmptyEntries)(1)
                            If minPart.Contains(begintag_minval) Then
                                minPart = tier.Split(New String() {begintag_minval}, StringSplitOptions.RemoveEmptyEntries)(1)
                                If minPart.Contains(TitleAttr) And minPart.Contains(Quote) Then
                                    mpp0 = minPart.Split(New String() {TitleAttr}, StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {Quote}, StringSplitOptions.RemoveEmptyEntries)(0)
                                End If
                            End If
                        End If
                        If tier.Contains(SpecPriceKey) Then
                            Dim specPart As String = tier.Split(New String() {SpecPriceKey}, StringSplitOptions.RemoveEmptyEntries)(1)
                            If specPart.Contains(TitleAttr) Then
                                specPart = specPart.Split(New String() {TitleAttr}, StringSplitOptions.RemoveEmptyEntries)(1)
                                ' The spec price text has the priceVal value removed, so mpp2
                                ' keeps only what surrounds the number, such as a currency label.
                                mpp2 = StrMid(specPart, TagClose, TagOpen).Replace(mpp0, "")
                            End If
                        End If
                        Plist.Add(String.Format("{0},{1},{2}", mpp1.Trim, mpp2.Trim, mpp0.Trim))
                    Next
                End If
            ElseIf banner.Contains(RefPriceSpan) Then
                ' A single reference price: the block runs from the ref-price span to the split
                ' span, or else to the brief list.
                Dim BriefListKey As String = "ma-brief-list"
                Dim priceHtml As String = ""

                If banner.Contains(SplitSpan) Then
                    priceHtml = StrMid(banner, RefPriceSpan, SplitSpan)
                ElseIf banner.Contains(BriefListKey) Then
                    priceHtml = StrMid(banner, RefPriceSpan, BriefListKey)
                End If

                If priceHtml.Contains(ContentAttr) Then
                    ' The currency label is the text after content= between the next > and <;
                    ' failing that, a literal "US $" label is looked for.
                    mpp2 = StrMid(priceHtml.Split(New String() {ContentAttr}, StringSplitOptions.None)(1), TagClose, TagOpen)
                ElseIf priceHtml.Contains("US $") Then
                    mpp2 = "US $"
                End If
                If mpp2 <> "" AndAlso priceHtml.Contains(mpp2) Then
                    ' Everything after the first occurrence of the currency label is kept, and the
                    ' text before each < in its >-separated pieces is joined, which strips the
                    ' tags to leave the price digits.
                    priceHtml = Split(priceHtml, mpp2, -1, CompareMethod.Binary)(1)
                    If priceHtml.Contains(">") Then
                        Dim pieces As String() = priceHtml.Split(New String() {">"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim priceText As String = ""
                        For j As Integer = 0 To pieces.Length - 1
                            If pieces(j).Contains("<") Then
                                priceText &= pieces(j).Split(New String() {"<"}, StringSplitOptions.None)(0)
                            End If
                        Next
                        mpp0 = priceText.Trim()
                    End If
                End If

                If mpp2 <> "" AndAlso priceHtml.Contains(mpp2) Then
                    ' If the currency label appears again in the remaining text, the part after it
                    ' with plain span tags removed replaces the tag-stripped price.
                    mpp0 = priceHtml.Split(New String() {mpp2}, StringSplitOptions.RemoveEmptyEntries)(1).Replace(SpanClose, "").Replace(SpanOpen, "").Trim()
                End If

                If banner.Contains(begintag_min) Then
                    priceHtml = banner.Split(New String() {begintag_min}, StringSplitOptions.RemoveEmptyEntries)(1)
                    ' The minimum order text is the first text between > and < after the
                    ' ma-min-order marker.
                    mpp1 = StrMid(priceHtml, TagClose, TagOpen)
                End If
                ' One entry in "minOrder,currency,price" form; the price is not trimmed here, as
                ' it already was above.
                Plist.Add(String.Format("{0},{1},{2}", mpp1.Trim, mpp2.Trim, mpp0))
            End If
        ElseIf html.Contains(begintag) Then
            Dim Body As String = Split(html, begintag, -1, CompareMethod.Binary)(1)
            Dim OperationWrapper As String = "operation-wraper"
            If Body.Contains(OperationWrapper) Then

                ' Only the part before operation-wraper is searched, so every ladder-price-item
                ' tier comes from this price block.
                Body = Split(Body, OperationWrapper, -1, CompareMethod.Binary)(0)
                Dim LadderItemKey As String = "data-role=""ladder-price-item"""
                If Body.Contains(LadderItemKey) Then
                    Dim tiers As String() = Body.Split(New String() {LadderItemKey}, StringSplitOptions.RemoveEmptyEntries)
                    For i As Integer = 1 To tiers.Length - 1
                        Dim tier As String = tiers(i)
                        Dim QuantityKey As String = "ladder-price-quantity"
                        Dim PriceValKey As String = "priceVal"
                        If tier.Contains(QuantityKey) Then
                            mpp0 = Split(tier, QuantityKey, -1, CompareMethod.Binary)(1)
                            If mpp0.Contains(""">") And mpp0.Contains("<") Then
                                ' The quantity is the text between the first "> and the following
                                ' < after the quantity class.
                                mpp0 = Split(mpp0, """>", -1, CompareMethod.Binary)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
                            End If
                            mpp1 = Split(tier, PriceValKey, -1, CompareMethod.Binary)(1)
                            If mpp1.Contains(">") And mpp1.Contains("<") Then
                                mpp1 = Split(mpp1, ">", -1, CompareMethod.Binary)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
                            End If
                            ' This layout stores two fields per tier, "quantity,price", unlike the
                            ' three fields of the banner layouts.
                            Plist.Add(String.Format("{0},{1}", mpp0.Trim, mpp1.Trim))
                        End If
                    Next
                End If
            End If
        Else
            Sy.Debug.PrintHtmltoFile("Alibaba:GetDetail_Price", html, "")
        End If

        Return Plist
    End Function

    Private Function GetDetail_Title_EngLish(html As String) As String
        Const TitleBegTagS As String = "<h1 class=""ma-title"
        Const TitleEndTag As String = "</h1>"
        Const TitleBegTagE As String = ">"
        Dim allcontext As String = ""
        Const key_begin As String = "productSubjectEn"","
        Const value_begin As String = "value"":"""
        Const value_end As String = """"
        ' Layouts are tried in order and the first matching marker decides; if its inner markers
        ' are missing the method falls through to Mod_Global.NotFound and the later layouts are
        ' not tried.
        If html.Contains(key_begin) Then
            allcontext = Split(html, key_begin, -1, CompareMethod.Binary)(1)
            If allcontext.Contains(value_begin) Then
                allcontext = Split(allcontext, value_begin, -1, CompareMethod.Binary)(1)
                ' The English subject is the JSON value string, cut at the first quote after
                ' value":".
                Return Split(allcontext, value_end, -1, CompareMethod.Binary)(0)
            End If
        ElseIf html.Contains(TitleBegTagS) Then
            allcontext = html.Split(New String() {TitleBegTagS}, StringSplitOptions.RemoveEmptyEntries)(1)
            If allcontext.Contains(TitleEndTag) Then
                allcontext = Sy.Text.Encode.RemoveEscape_HTML(allcontext.Split(New String() {TitleEndTag}, StringSplitOptions.RemoveEmptyEntries)(0))
                If allcontext.Contains(TitleBegTagE) Then
                    ' After unescaping, the title is the text after the first > that closes the h1
                    ' opening tag.
                    Return allcontext.Split(New String() {TitleBegTagE}, StringSplitOptions.RemoveEmptyEntries)(1)
                End If
            End If
        ElseIf html.Contains("id=""mod-detail-title""") Then

            allcontext = html.Split(New String() {"id=""mod-detail-title"""}, StringSplitOptions.RemoveEmptyEntries)(1)
            ' Only the part of the title module before the ditto template id is searched for the
            ' d-title heading.
            If allcontext.Contains("id=""offerdetail_ditto_title_template") Then
                allcontext = allcontext.Split(New String() {"id=""offerdetail_ditto_title_template"}, StringSplitOptions.RemoveEmptyEntries)(0)
                If allcontext.Contains("<h1 class=""d-title") Then
                    allcontext = allcontext.Split(New String() {"<h1 class=""d-title"}, StringSplitOptions.RemoveEmptyEntries)(1)
                    If allcontext.Contains(">") Then
                        allcontext = allcontext.Split(New String() {">"}, StringSplitOptions.None)(1)
                        If allcontext.Contains("<") Then
                            Return allcontext.Split(New String() {"<"}, StringSplitOptions.None)(0)
                        End If
                    End If
                End If
            End If
        ElseIf html.Contains("itemprop=""name") Then
            allcontext = Split(html, "itemprop=""name", -1, CompareMethod.Binary)(1)
            If allcontext.Contains(">") And allcontext.Contains("<") Then
                ' The text between the first > and the next < after the itemprop name attribute is
                ' used as the title.
                Return Split(allcontext, ">", -1, CompareMethod.Binary)(1).Split(New String() {"<"}, StringSplitOptions.None)(0)
            End If
        Else
            Sy.Debug.PrintHtmltoFile("GetDetial_Title", html, "")
        End If
        Return Mod_Global.NotFound
    End Function

    ''' <summary>
    ''' Returns the text after the first aSpliter and before the next bSpliter:
    ''' StrMid("&lt;b&gt;x&lt;/b&gt;", "&gt;", "&lt;") splits to "&lt;b" and "x&lt;/b", takes
    ''' "x&lt;/b" and returns "x"; when bSpliter is missing it cuts at the productCalculator id
    ''' instead, and otherwise returns Mod_Global.NotFound.
    ''' </summary>
    Function StrMid(str As String, aSpliter As String, bSpliter As String) As String
        If str.Contains(aSpliter) Then
            ' With RemoveEmptyEntries, element 1 is the first non-empty piece after the first
            ' non-empty one, so a string that starts with aSpliter takes the piece after the
            ' second occurrence.
            str = str.Split(New String() {aSpliter}, StringSplitOptions.RemoveEmptyEntries)(1)
            If str.Contains(bSpliter) Then
                Return str.Split(New String() {bSpliter}, StringSplitOptions.RemoveEmptyEntries)(0)
            ElseIf str.Contains("id=""productCalculator") Then
                Return Split(str, "id=""productCalculator", -1, CompareMethod.Binary)(0)
            Else
                Return Mod_Global.NotFound
            End If
        Else
            Return Mod_Global.NotFound
        End If
    End Function

#End Region

#Region "./扩展属性"
    ''' <summary>
    ''' 导出的时候使用的颜色
    ''' </summary>
    Public Property ExportColor As String Implements INF_Detail_Property.ExportColor

    ReadOnly Property Colors As String() Implements INF_Detail_Property.Colors
        Get
            ' Colours are worked out by AttributeHelper from the parsed attributes on every read,
            ' so they change after each Deal.
            Return AttributeHelper.Instance.GetColorInAtts(Attributes)
        End Get
    End Property

    ReadOnly Property Sizes As String() Implements INF_Detail_Property.Sizes
        Get
            Return AttributeHelper.Instance.GetSizeInAtts(Attributes)
        End Get
    End Property


    Public ReadOnly Property PID As String Implements INF_Detail_Property.PID
        Get
            Dim Match As Match = ItemNumReg.Match(Me.Url)
            ' The first slash followed by 10 to 13 digits in the URL gives the id: a path
            ' containing /1234567890123.html yields 1234567890123, and a URL with no such run
            ' yields NotFoundPID.
            If Match.Success Then Return Match.Value.Replace("/", "")
            Return "NotFoundPID"
        End Get
    End Property


    Public ReadOnly Property CnPlatform As String Implements INF_Detail_Property.CnPlatform
        Get
            ' The Chinese platform name is the description of the task's platform value, while
            ' EnPlatform below uses its enum name.
            Return Task.AdtPlatform().GetDescription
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
    ''' Shared by all instances; digits beyond the 13th are not part of the match.
    ''' </summary>
    Public Shared ReadOnly ItemNumReg As New Regex("/\d{10,13}")

#End Region


    Function CloneByColor() As INF_Detail_Property() Implements INF_Detail_Property.CloneByColor
        ' The helper receives this detail and the colour list, and the callback sets ExportColor
        ' on each object it hands back with a colour value, so one export row can be produced per
        ' colour.
        Return AttributeHelper.Instance.CloneByOneAtt(Me, Colors,
                                       Sub(o, v)
                                           o.ExportColor = v
                                       End Sub)
    End Function

    Function CloneBySize() As INF_Detail_Property() Implements INF_Detail_Property.CloneBySize
        ' Same as CloneByColor, but the callback sets ExportSize from each size value.
        Return AttributeHelper.Instance.CloneByOneAtt(Me, Sizes,
                                        Sub(o, a)
                                            o.ExportSize = a
                                        End Sub)

    End Function


    Function Clone() As INF_Detail_Property Implements INF_Detail_Property.Clone
        ' A shallow copy: list and dictionary properties such as Price, Attributes and Products
        ' are shared with the original, not copied.
        Return MyBase.MemberwiseClone()
    End Function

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
            ' The argument True selects the branded HTML description; DescriptionNoBrand passes
            ' False to the same helper.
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

    ''' <summary>该属性可能会序列化至JSON而需要的数据</summary>
    Public Property Products As List(Of VariantAttr) Implements INF_Detail_Property.Products

    Public Function GetImageName(URL As String) As String Implements INF_Detail_Property.GetImageName
        Return Cls_DefaultProperty.Instance.GetImageName(Me, URL)
    End Function

    Public Function GetImageSavePath(URL As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) As String Implements INF_Detail_Property.GetImageSavePath
        Return Cls_DefaultProperty.Instance.GetImageSavePath(Me, URL, p, t, i, m)
    End Function

    Public ReadOnly Property PriceValue As String Implements INF_Detail_Property.PriceValue
        Get
            ' The numeric price is derived by the shared helper from this detail, not read from
            ' Price directly.
            Return Cls_DefaultProperty.Instance.PriceValue(Me)
        End Get
    End Property

    Public Property Unit As UnitEnum Implements INF_Detail_Property.Unit

    Public ReadOnly Property Unit_Str As String Implements INF_Detail_Property.Unit_Str
        Get
            ' The enum name, such as the member GetUnit chose from the page currency; Unit_Symbol
            ' uses the enum description instead.
            Return Me.Unit.ToString
        End Get
    End Property

    Public ReadOnly Property Unit_Symbol As String Implements INF_Detail_Property.Unit_Symbol
        Get
            Return Me.Unit.GetDescription
        End Get
    End Property

    Public Property Keyword As List(Of String) Implements INF_Detail_Property.Keyword

    Public Property Description_Text As String Implements INF_Detail_Property.Description_Text

    Public Property Category As String Implements INF_Detail_Property.Category
    Public Property CategoryDetail As String Implements INF_Detail_Property.CategoryDetail

    ''' <summary>上传结果</summary>
    <Sy.Data.SQLEnumKey(SQLKey.UploadResult)>
    Public Property UploadResult() As UploadResult Implements INF_Detail_Property.UploadResult
        Get
            Return mUploadResult
        End Get
        Set(Value As UploadResult)
            mUploadResult = Value
            If MyBase.Inited Then
                ' As with CollectTime, the edit is recorded only once MyBase.Inited is true. A new
                ' object starts as Nop.
                Edt(SQLKey.UploadResult)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A new detail starts as Nop until an upload result is assigned.
    ''' </summary>
    Private mUploadResult As UploadResult = UploadResult.Nop

    <Color(True)>
    Public Function GetColor() As System.Drawing.Color
        Return Cls_DefaultProperty.Instance.GetColor(Me)
    End Function

    ''' <summary>
    ''' The shape of one entry of the page's SKU JSON, filled by deserialisation; its fields keep
    ''' the JSON property names.
    ''' </summary>
    Class Attribute
        Public id As String
        Public name As String
        Public values As List(Of Cls_value)

        Class Cls_value
            Public id As String
            Public name As String
            Public type As String
            Public smallImage As String
            Public largeImage As String

            Public ReadOnly Property IsImage As Boolean
                Get
                    ' Only an exact, case-sensitive "IMAGE" type counts, and a missing type means
                    ' not an image.
                    If type Is Nothing Then Return False
                    Return "IMAGE".Equals(type)
                End Get
            End Property

            Public ReadOnly Property Image As String
                Get
                    ' The large image is preferred and the small one is the fallback; either goes
                    ' through GetBigImageUrl, and with neither the image is an empty string.
                    If largeImage IsNot Nothing AndAlso largeImage.Length > 0 Then
                        Return GetBigImageUrl(largeImage)
                    ElseIf smallImage IsNot Nothing AndAlso smallImage.Length > 0 Then
                        Return GetBigImageUrl(smallImage)
                    End If

                    Return ""
                End Get
            End Property
        End Class
    End Class

    ''' <summary>
    ''' One entry of the product image JSON, with up to four sizes of the same picture.
    ''' </summary>
    Class ImageUrl
        Public thumb As String
        Public normal As String
        Public small As String
        Public big As String

        Public ReadOnly Property Url As String
            Get
                Dim mURL As String
                ' Takes the largest non-empty size in the order big, normal, small, thumb.
                If big IsNot Nothing AndAlso big.Length > 0 Then
                    mURL = big
                ElseIf normal IsNot Nothing AndAlso normal.Length > 0 Then
                    mURL = normal
                ElseIf small IsNot Nothing AndAlso small.Length > 0 Then
                    mURL = small
                ElseIf thumb IsNot Nothing AndAlso thumb.Length > 0 Then
                    mURL = thumb
                Else
                    mURL = ""
                End If
                ' Any non-empty value that does not start with http gets the https: prefix, which
                ' turns a scheme-relative address beginning with // into an absolute one; an empty
                ' value stays empty.
                If mURL.Length > 0 AndAlso Not mURL.ToLower.StartsWith("http") Then
                    mURL = String.Format("https:{0}", mURL)
                End If
                Return mURL
            End Get
        End Property
    End Class

End Class
