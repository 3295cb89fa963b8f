' Holds one scraped product listing as a stored record and fills it from the listing's HTML. The
' public Deal(UILog) entry can first collect paged fitment records. It then fetches the detail
' page, retrying while the page still shows a dropdown marker, and passes the text to Deal(Page).
' That overload converts it to Sy.String for the private parser. The parser reads the name, price
' and sold text, gallery images, variation menus and variants, item specifics, a linked
' description page and the breadcrumb category, then saves once with MyBase.Edt. Gallery images
' must be parsed before variations, because the picture indexes are positions in PageImages.
Imports System.Text.RegularExpressions
Imports Imp_Collecting
Imports Imp_Common
Imports Inf_Collecting
Imports Inf_Ebay
Imports Sy.Data
Imports Sy.Net
Imports Sy.Text.Encode
Imports Sy.Threading
Imports Sy.UI.Common

''' <summary>
''' Stored as a SqlObject record, so the inherited Add, Edt and Inited members decide when changes
''' are written. IMaxSaleValue is met by forwarding to a private helper object.
''' </summary>
<SQLFullName>
Public Class Detail
        Inherits SqlObject(Of Detail)
        Implements IMaxSaleValue, INF_Detail_Property, INF_Detail_Function
#Region "Task Defind"

        ''' <summary>
        ''' Page is only handed to Nop; DomPage is the text that gets parsed. With a String
        ''' argument, Deal(DomPage) resolves to the public Deal(Page As String, UILog)
        ''' overload.
        ''' </summary>
        Public Sub Deal(Page As String, DomPage As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
            If IsNothing(UILog) Then
            End If
            Nop(Page, UILog)
            Deal(DomPage)
        End Sub

        ''' <summary>
        ''' Only forwards to Nop. Unlike the three-argument Deal, it parses nothing.
        ''' </summary>
        Public Sub DealDom(Page As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.DealDom
            Nop(Page, UILog)
        End Sub

    ''' <summary>
    ''' Task supplies the per-run settings read below: ExtendTaskPageCount, DoPage, IsUrl,
    ''' GetCollecte, AdtPlatform and Name. It must be set before Deal or the platform and task-name
    ''' properties are used.
    ''' </summary>
    <SQLEnumKey(SQLKey.Task)>
    Public Property Task As Model_Task Implements INF_Detail_Property.Task
#Region "Defind"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passing Nothing as the list makes the new record add itself through MyBase.Add.
    ''' </summary>
    Public Sub New(task As Model_Task, DetailUrl As String, price As List(Of String), title As String)
        Me.New(task, DetailUrl, price, title, Nothing)
    End Sub

    Public Sub New(task As Model_Task, DetailUrl As String, price As List(Of String), title As String, lst As List(Of Detail))
        Me.Task = task
        Me.Url = DetailUrl
        Me.Price = price
        Me.Name = title
        ' When a list is given, the object is only appended to it, and MyBase.Add is not called
        ' here.
        If IsNothing(lst) Then
            MyBase.Add()
        Else
            lst.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only Task and Url are set before MyBase.Add. Price, Name and the parsed fields stay unset
    ''' until Deal fills them.
    ''' </summary>
    Public Sub New(task As Model_Task, DetailUrl As String)
        Me.Task = task
        Me.Url = DetailUrl
        MyBase.Add()
    End Sub

    Private _CollectTime As String

    Public Property CollectTime As String Implements INF_Detail_Property.CollectTime
        Get
            Return _CollectTime
        End Get
        Set(value As String)
            _CollectTime = value
            ' The column edit is recorded only once MyBase.Inited is true. Before that, assigning
            ' the property only changes the field.
            If MyBase.Inited Then Edt("CollectTime")
        End Set
    End Property

    <UIAdapter(Title:="URL", Width:=120)>
    Public Property Url As String Implements INF_Detail_Property.Url


    Public Property Name As String Implements INF_Detail_Property.Name

    <UIAdapter(Title:="价格", Width:=215)>
    Public ReadOnly Property Showprice As String
        Get
            ' Display column showing the Price list as JSON text. Deal sets Price to one
            ' "price,sold" string built by GetDetail_Price.
            Return JsonObject.ToJson(Price)
        End Get
    End Property

    Public Property Price As List(Of String)

#End Region

    <UIAdapter(Title:="属性", Width:=200)>
    Public ReadOnly Property AttributesJson As String Implements INF_Detail_Property.AttributesJson
        Get
            Return JsonObject.ToJson(Attributes)
        End Get
    End Property

    Public Property Attributes As List(Of Inf_Collecting.Attribute) Implements INF_Detail_Property.Attributes

    ''' <summary>
    ''' Fixed at False; nothing in this class assigns it.
    ''' </summary>
    Public ReadOnly Property HasAttributeID As Boolean = False Implements INF_Detail_Property.HasAttributeID

    Public Property PageImages As List(Of String) Implements INF_Detail_Property.PageImages


    <UIAdapter(Title:="简介", Width:=130)>
    Public ReadOnly Property ShowDescQuick As String
        Get
            Return JsonObject.ToJson(Description_Kv)
        End Get
    End Property

    ''' <summary>
    ''' Sketch and Shopname both return an empty string here.
    ''' </summary>
    Public ReadOnly Property Sketch As String Implements INF_Detail_Property.Sketch
        Get
            Return ""
        End Get
    End Property

    Public Property Description_Kv As Dictionary(Of String, String) Implements INF_Detail_Property.Description_Kv

    <NonSQL>
    Private ReadOnly _CurrentSaleValue As IMaxSaleValue = New Cls_MaxSaleValue

    Public Property CurrentSaleValue As Integer Implements IMaxSaleValue.CurrentSaleValue
        Get
            Return _CurrentSaleValue.CurrentSaleValue
        End Get
        Set(value As Integer)
            _CurrentSaleValue.CurrentSaleValue = value
        End Set
    End Property

    Public Property MaxSaleChange As Integer Implements IMaxSaleValue.MaxSaleChange
        Get
            Return _CurrentSaleValue.MaxSaleChange
        End Get
        Set(value As Integer)
            _CurrentSaleValue.MaxSaleChange = value
        End Set
    End Property

    Public ReadOnly Property Shopname As String Implements INF_Detail_Property.Shopname
        Get
            Return ""
        End Get
    End Property

    Private ReadOnly EbayDomainReg As Regex = New Regex("ebay.[.\w]{2,6}/")
    Public Function GetDomain(Url As String) As String
        ' Group 0 is the whole match, so a URL with no match gives an empty string. Url must not
        ' be Nothing, because ToLower is called on it.
        Return EbayDomainReg.Match(Url.ToLower).Groups.Item(0).Value
    End Function

    ''' <summary>
    ''' Collects fitment rows page by page for this item. It calls Fitment.Del for this product,
    ''' requests up to Task.ExtendTaskPageCount pages of 20 records, and adds one Fitment for each
    ''' returned entry.
    ''' </summary>
    Private Sub GetFitmentTask(Log As LogSub)
        Log = GetLoger(Log)
        ' Called with the product key before any new rows are added in the loop below.
        Fitment.Del(Fitment.Key.Product, Me)
        Dim total As Integer = 0
        ' j is the 1-based page number sent as page={4}. If ExtendTaskPageCount is zero or
        ' negative, the loop body never runs.
        For j = 1 To Task.ExtendTaskPageCount
            Dim eapi As INF_Ebay_Api = VELVERO.Imp_Ebay_Api.Instance
            Dim time As Long = GetTimeStamp(TimestampMode.Millisecond)

            Dim fitUrl As String =
                    String.Format(
                        (
                            "https://frame.{0}ebaymotors/ws/eBayISAPI.dll?GetFitmentData&rand={1}&site=100&vs=0&req=2&cid=33625&" &
                            "item={2}&ct={3}&pn=FitmentComments%7CYear%7CMake%7CModel%7CTrim%7CEngine&page={4}&cb={5}&_=" &
                            "{6}"),
                        GetDomain(Task.IsUrl), time, PID, 20, j, eapi.CbValue, time)

            Dim str_Fitment As String = Mod_HTTP.Get(fitUrl, Nothing, Nothing,
                    "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400",
                    Nothing,
                    "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8",
                    False, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            MultiThread.SetSafePoint()

            Log("解析销量数据...")
            Dim fit As IFitmentData = eapi.GetFitmentData(str_Fitment)
            ' A page that fails to parse is logged and skipped. The loop moves on to the next page
            ' number instead of stopping.
            If fit Is Nothing Then
                Log("解析销量异常")
                Continue For
            Else
                total += fit.PageRecordCount
                For Each it In fit.Data
                    Dim fitmentItem As New Fitment(Me, it)
                    fitmentItem.Add()
                Next
            End If
            ' Stops on the last reported page or on a short page. With 45 records, page 1 gives
            ' 20, page 2 gives 20 and page 3 gives 5. That is under 20, so the loop exits with a
            ' total of 45.
            If j = fit.TotalPageCount OrElse fit.PageRecordCount < 20 Then
                Exit For
            End If
        Next
        Log($"解析销量数据完成,共计:{total}条")
    End Sub
    ''' <summary>
    ''' Main entry for one listing. Fitment runs first when ExtendTaskPageCount is non-zero. When
    ''' Task.DoPage is False, only CollectTime is stamped; otherwise the detail page is fetched and
    ''' parsed.
    ''' </summary>
    Public Sub Deal(Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(UILog)


        '爬取销量
        If Task.ExtendTaskPageCount <> 0 Then
            ' GetFitmentTask is given Nothing, which it passes through GetLoger. UILog is not
            ' forwarded here.
            GetFitmentTask(Nothing)
        End If

        '不爬取详情页直接返回
        If Task.DoPage = False Then
            ' Goes through the CollectTime setter, so an edit is recorded once Inited is true. On
            ' this path the detail page is never fetched and the 500 ms pause at the end is
            ' skipped.
            CollectTime = Sy.DataTimeFormat.Default(Nothing)
            Exit Sub
        End If


        Dim DetailPage As String
        ' If the fetched page contains this text, it is fetched again.
        Dim DropdownMark As String = "data-toggle=""dropdown"""
        Dim Tries As Integer = 0
        ' Each try asks Task.GetCollecte.ConvertUrl for the address to fetch, starting from Url,
        ' and downloads it. At most five fetches are made. After the fifth, the last page is used
        ' even if it still contains the marker.
        Do
            Dim strPageUrl As String = Nothing
            Task.GetCollecte.ConvertUrl(Url, strPageUrl)
            DetailPage = Global_Fun.GetHtml(strPageUrl, Nothing, Nothing)
            Tries += 1
        Loop Until Tries >= 5 OrElse Not DetailPage.Contains(DropdownMark)
        ' Only URLs containing ".ebay." are parsed. Other pages are fetched but not parsed, and
        ' still reach the pause below.
        If Url.Contains(".ebay.") Then
            ' DetailPage is a String, so this binds to the public Deal(Page, UILog) with UILog
            ' left as Nothing.
            Deal(DetailPage)
        End If
        ' Half-second pause after each fetched page, before returning.
        System.Threading.Thread.Sleep(500)
    End Sub

    Public Sub Deal(Page As String, Optional UILog As Action(Of String) = Nothing) Implements INF_Detail_Function.Deal
        Nop(Page, UILog)
        ' Assigning to a Sy.String local makes the next call bind to the private Deal(html As
        ' Sy.String), not back to this overload.
        Dim html As Sy.String = Page
        Deal(html)


    End Sub

    ''' <summary>
    ''' Parses a detail page. PageImages must be filled before the variation block, because picture
    ''' indexes are positions in PageImages. CollectTime is set through its field, and all fields
    ''' are saved once by MyBase.Edt at the end.
    ''' </summary>
    Private Sub Deal(html As Sy.String)

        ' Keyword is assigned before the length check, so even an empty page sets it.
        Keyword = VELVERO.Imp_Common.Instance.GetKeywordsFromHtmlPage(html)
        If html.Length > 0 Then
            'Name
            Dim NameReg As String = "<span class=""g-hdn"">"
            If html.Contains(NameReg) Then

                ' Takes the text after the hidden span, then after the next </span>, and stops
                ' before </h1>. HTML escapes are removed and <wbr/> breaks dropped. For <span
                ' class="g-hdn">x</span>Blue Cap</h1> the result is "Blue Cap".
                Name = RemoveEscape_HTML(html.SplitEx(NameReg, 1, StringSplitOptions.None).SplitEx("</span>", 1, StringSplitOptions.None).SplitEx("</h1>", 0, StringSplitOptions.None)).
                       Replace("<wbr/>", "")
                ' Anything from the first remaining tag onward is cut off.
                If Name.Contains("<") Then Name = Split(Name, "<")(0)

            End If

            'Price
            Price = GetDetail_Price(html)

            '获取主图
            Dim PageImages_Json_Reg As String = """vi_pic_panel"""
            Dim PageImages_Json_Reg_End As String = """sel-msku-variation"""
            ' Both markers must be present. The slice from Mid is wrapped, with both markers and a
            ' leading "id" key, in braces so the fragment can be deserialized as one Vi_pic_panel
            ' object.
            If html.ContainsAll(PageImages_Json_Reg, PageImages_Json_Reg_End) Then
                Dim PageImages_Json = $"{{""id"": {PageImages_Json_Reg}{html.Mid(PageImages_Json_Reg, PageImages_Json_Reg_End)}{PageImages_Json_Reg_End}}}"
                Dim img_Object = JsonOtherObject(Of Vi_pic_panel).DeserializeSafety(PageImages_Json)
                If img_Object IsNot Nothing Then
                    If img_Object.fsImgList IsNot Nothing Then
                        Dim Imgs As New List(Of String)
                        For Each it In img_Object.fsImgList
                            ' Image picks the largest available URL for each entry. PageImages
                            ' keeps the panel's order, which the variation picture indexes depend
                            ' on.
                            Imgs.Add(it.Image)
                        Next
                        PageImages = Imgs
                    End If
                Else
                    ' A failed parse writes the whole page to a debug file tagged with this step,
                    ' and leaves PageImages as it was.
                    Sy.Debug.PrintHtmltoFile("EbayJson_Vi_pic_panel_Fail", html, "")
                End If
            End If

            '获取属性信息
            Dim ItemVariations_Json_Start As String = """selectedVarDomId"":"
            Dim ItemVariations_Json_End As String = """isSellerView"":"
            Dim PictureMenuName As String
            PictureMenuName = Nothing
            Dim imagesByValueId As New Dictionary(Of String, List(Of String))
            If html.ContainsAll(ItemVariations_Json_Start, ItemVariations_Json_End) Then
                ' Ends the fragment with "isSellerView": false, so it is closed JSON that starts
                ' at selectedVarDomId.
                Dim ItemVariations_Json As String = $"{{{ItemVariations_Json_Start}{html.Mid(ItemVariations_Json_Start, ItemVariations_Json_End)}{ItemVariations_Json_End} false}}"
                Dim ItemVariations_Object = JsonOtherObject(Of ItemVariations).DeserializeSafety(ItemVariations_Json)
                If ItemVariations_Object IsNot Nothing Then
                    ' Attributes is replaced only when the variation JSON parses; otherwise its
                    ' previous value stays.
                    Attributes = New List(Of Inf_Collecting.Attribute)
                    For Each menu In ItemVariations_Object.itmVarModel.menuModels
                        Dim values = New List(Of String)
                        ' A menu flagged hasPictures is linked to images only when PageImages has
                        ' at least one entry. A Nothing PageImages makes the condition false. If
                        ' several menus are flagged, PictureMenuName ends up as the last one.
                        If menu.hasPictures AndAlso PageImages?.Count > 0 Then
                            PictureMenuName = menu.name
                            For Each id In menu.menuItemValueIds
                                ' Value ids are Integers and the map keys are Strings, so id 123
                                ' is looked up under the key "123".
                                If ItemVariations_Object.itmVarModel.menuItemPictureIndexMap.ContainsKey(id) AndAlso
                        ItemVariations_Object.itmVarModel.menuItemPictureIndexMap(id).Count > 0 Then
                                    Dim indexes = ItemVariations_Object.itmVarModel.menuItemPictureIndexMap(id)
                                    ' Each index is a position in PageImages, so indexes {0, 2}
                                    ' give the first and third gallery images. An index outside
                                    ' PageImages throws.
                                    imagesByValueId.Add(id, indexes.Select(Function(index) PageImages(index)).ToList)
                                End If
                            Next
                        End If

                        For Each Item In menu.menuItemValueIds
                            ' Each value id of the menu must exist in menuItemMap. Display names
                            ' are kept in the menu's own order.
                            values.Add(ItemVariations_Object.itmVarModel.menuItemMap(Item).displayName)
                        Next
                        ' Attributes.Count before the Add is the new attribute's index, so indexes
                        ' run 0, 1, 2 in menu order.
                        Attributes.Add(New Inf_Collecting.Attribute(Attributes.Count, menu.name, values.ToArray))
                    Next
                    Dim variants = New List(Of Inf_Collecting.VariantAttr)
                    For Each variation In ItemVariations_Object.itmVarModel.itemVariationsMap
                        Dim variationName = variation.Key
                        Dim val = variation.Value
                        Dim variationPrice = val.price
                        Dim variationImages As New List(Of String)
                        ' Without a picture menu, variationImages stays an empty list rather than
                        ' Nothing.
                        If PictureMenuName IsNot Nothing Then
                            ' traitValuesMap maps a menu name to a value id. The images found for
                            ' that id become this variation's images.
                            If val.traitValuesMap.Keys.Contains(PictureMenuName) Then
                                Dim id = val.traitValuesMap(PictureMenuName)
                                If imagesByValueId.ContainsKey(id) Then
                                    variationImages = imagesByValueId(id)
                                End If
                            End If
                        End If
                        Dim vals As New List(Of String)
                        For Each menu In ItemVariations_Object.itmVarModel.menuModels
                            ' Builds one display value per menu, in the same order as Attributes,
                            ' so vals lines up with Attributes by position. Each variation must
                            ' carry a trait for every menu.
                            vals.Add(ItemVariations_Object.itmVarModel.menuItemMap(val.traitValuesMap(menu.name)).displayName)
                        Next
                        ' Puts the variation key, its values, the shared Attributes list, its
                        ' images and its price string into one VariantAttr.
                        variants.Add(New Inf_Collecting.VariantAttr(variationName, vals, Me.Attributes, variationImages, variationPrice))
                    Next
                    ' Products is replaced only when the variation JSON parses.
                    Products = variants
                Else
                    ' A parse failure writes the page to a debug file and leaves Attributes and
                    ' Products unchanged.
                    Sy.Debug.PrintHtmltoFile("EbayJson_ItemVariations_Fail", html, "")
                End If
            Else
                ' The page has no variation JSON, so Attributes and Products keep any earlier
                ' values.
                Sy.Debug.PrintHtmltoFile("EbayJson_ItemVariations_NotFound", html, "")
            End If

            'Decription
            Description_Kv = GetDetail_DescQuick(html)


            ' Makes one more HTTP request for the linked description page when the link is found.
            Description_Text = GetDescriptionText(html)
        End If

        ' Set on the field, skipping the setter's single-column edit, because the Edt below saves
        ' the record anyway. This runs even when the page text is empty.
        _CollectTime = Sy.DataTimeFormat.Default(Nothing)

        '获取类别
        Dim CrumbTable = "<table width=""100%"" role=""presentation"">"
        Dim CrumbTableEnd = "</table>"
        ' Breadcrumbs come from the first presentation table. Each itemprop name span contributes
        ' its text up to the next tag.
        If html.ContainsAll(CrumbTable, CrumbTableEnd) Then
            Dim crumbHtml = html.Mid(CrumbTable, CrumbTableEnd)
            crumbHtml = RemoveEscape_HTML(crumbHtml)
            Dim NameSpan = "<span itemprop=""name"">"
            If crumbHtml.Contains(NameSpan) Then
                Dim crumbs = crumbHtml.Split(NameSpan, StringSplitOptions.None)
                For i = 1 To crumbs.Length - 1
                    Dim TagStart = "<"
                    If crumbs(i).Contains(TagStart) Then

                        Dim crumb = crumbs(i).Split(TagStart, StringSplitOptions.None)(0)
                        ' CategoryDetail joins crumbs with ">", and Category keeps the last one.
                        ' Crumbs "Motors" and "Parts" give "Motors>Parts" and "Parts".
                        If Not CategoryDetail Is Nothing AndAlso CategoryDetail.Length > 0 Then
                            CategoryDetail += ">"
                        End If
                        CategoryDetail &= crumb
                        Category = crumb
                    End If
                Next

            End If
        End If

        ' One save for all the fields set above.
        MyBase.Edt()
    End Sub

    ''' <summary>
    ''' Returns "" unless all of these are found: the description div, a src="..." link inside it,
    ''' and one of two known layouts on the page that link points to.
    ''' </summary>
    Private Function GetDescriptionText(html As Sy.String) As Sy.String
        Dim descText As String
        descText = ""
        Dim str_desc = "<div id=""desc_div"" class="""">"
        Dim str_desc_End = "</div>"
        If html.ContainsAll(str_desc, str_desc_End) Then
            Dim str_desc_div As Sy.String = html.Mid(str_desc, str_desc_End)
            Dim url_Reg As String = "src="""
            Dim url_Reg_End As String = """"
            ' Only the first src value in the div is used as the description address.
            If str_desc_div.ContainsAll(url_Reg, url_Reg_End) Then
                Dim descUrl As Sy.String = str_desc_div.Mid(url_Reg, url_Reg_End)
                Dim str_page_Desc As Sy.String = Global_Fun.GetHtml(descUrl, Nothing, Nothing)
                Dim Ebay_Desc As String = "<!-- Summary Starts Here -->"
                Dim Ebay_Desc_End As String = "<!-- Summary Ends Here -->"
                Dim Ebay_Desc_line_Regbr As String = "line-height: 115%;"">"
                ' First layout, the summary block, split on specification divs. Each piece,
                ' including the one before the first div, contributes its text between center;">
                ' and </div>. <strong> tags are removed and each double <br> becomes a line break.
                If str_page_Desc.ContainsAll(Ebay_Desc, Ebay_Desc_End) Then

                    Dim str_desc_page = str_page_Desc.Mid(Ebay_Desc, Ebay_Desc_End)
                    Dim Typographys_Desc_Title_Reg As String = "<div class=""product-essential__specification"""
                    If str_desc_page.Contains(Typographys_Desc_Title_Reg) Then
                        Dim str_desc_pageTitle_Reg = str_desc_page.Split(Typographys_Desc_Title_Reg, StringSplitOptions.None).ToList
                        For Each piece In str_desc_pageTitle_Reg
                            Dim Typographys_Desc_Title_Reg_Start As String = "center;"">"

                            Dim Typographys_Desc_Title_Reg_End As String = "</div>"
                            If piece.ContainsAll(Typographys_Desc_Title_Reg_Start, Typographys_Desc_Title_Reg_End) _
                            Then
                                Dim str_detailT As String = piece.Mid(Typographys_Desc_Title_Reg_Start, Typographys_Desc_Title_Reg_End) _
                                    .ToString _
                                    .Replace("<strong>", "") _
                                    .Replace("</strong>", "") _
                                    .Replace("<br><br>", vbCrLf)
                                descText += RemoveEscape_HTML(str_detailT)
                            End If
                        Next
                    End If
                ElseIf str_page_Desc.Contains(Ebay_Desc_line_Regbr) Then
                    ' Second layout. Each piece after a line-height marker contributes its text up
                    ' to </span>, with <b> removed and <br /> turned into line breaks. Pieces
                    ' without </span> are skipped.
                    Dim str_desc_page = str_page_Desc.Split(Ebay_Desc_line_Regbr, StringSplitOptions.None).ToList
                    For i = 1 To str_desc_page.Count - 1
                        Dim str_line = str_desc_page(i)
                        Dim str_lineEnd = "</span>"
                        If str_line.Contains(str_lineEnd) Then
                            Dim str_detaile As Sy.String = str_line.Split(str_lineEnd, StringSplitOptions.None)(0) _
                                .Replace("<b>", "") _
                                .Replace("</b>", "") _
                                .Replace("<br />", vbCrLf)
                            str_detaile = RemoveEscape_HTML(str_detaile)

                            ' If a nested span is still there after unescaping, only the text
                            ' after its last ">" is kept. "<span style=x>Size M" becomes "Size M".
                            If str_detaile.Contains("<span") Then

                                str_detaile = str_detaile.Split(">", StringSplitOptions.None).Last
                            End If
                            descText += str_detaile.ToString
                        End If
                    Next
                End If
            End If
        End If
        ' Pieces are joined with no separator other than the line breaks produced above.
        Return descText
    End Function

    ''' <summary>
    ''' The parameters are untyped: the input text, the pattern and the group name. The last
    ''' match wins, and any exception, including a bad pattern, returns "".
    ''' </summary>
    Public Function GetstrByRex(input, pattern, groupName)
        Try
            Dim strResult As String
            strResult = ""
            Dim rg As New Regex(pattern)
            Dim mc As MatchCollection = rg.Matches(input)
            Dim M As Match
            For Each M In mc
                ' Groups.Item looks the group up by the given name. A name that is not in the
                ' pattern gives an empty Value, not an exception.
                strResult = M.Groups.Item(groupName).Value
            Next
            Return strResult
        Catch exp As Exception
            Return ""
        End Try
    End Function
    '商品详情
    Private Function GetDetail_DescQuick(html As Sy.String) As Dictionary(Of String, String)
        ' Reads the item specifics table into label and value pairs. Only the first <table> after
        ' the specifics tab marker is used, and its cells are split on "<td".
        Dim SpecificsTab As String() = {"viTabs_0_is"}
        Dim Descs As New Dictionary(Of String, String)
        Dim Pairs As List(Of KeyValuePair(Of String, String))
        Pairs =
            New List( _
                Of KeyValuePair(Of String, String))
        If html.ContainsOne(SpecificsTab) Then
            Dim str_Detailp = html.SplitEx(SpecificsTab, 1, StringSplitOptions.None).Mid("<table", "</table>").Split("<td", StringSplitOptions.None)
            Dim Label As String = Nothing
            ' Cells alternate: odd i is a label and even i is its value. Cell 1 "Brand:" and cell
            ' 2 "Acme" give the pair ("Brand:", "Acme"). Each cell's text runs from after its
            ' first ">" to the next "<".
            For i = 1 To str_Detailp.Length - 1
                Dim str_Title = str_Detailp(i).ToString
                Dim str_Detail = RemoveEscape_HTML(str_Detailp(i).SplitEx(">", 1, StringSplitOptions.None).SplitEx("<", 0, StringSplitOptions.None)).Trim
                If (i Mod 2) = 0 Then
                    If str_Detail = "" Then '有些是help图标，会获取不到数据
                        ' An empty value cell is rebuilt from the text of each nested span, each
                        ' prefixed with a space, so spans "A" and "B" give " A B".
                        If str_Title.Contains("<span") Then
                            Dim descArry() As String = str_Title.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                            For j As Integer = 1 To descArry.Length - 1
                                Dim strArry() As String = Split(descArry(j), ">")
                                ' Takes the text after the span's first ">", cut at the next "<".
                                Dim str_T As String = Split(strArry(1), "<")(0)
                                str_Detail = str_Detail & " " & str_T
                            Next
                        End If
                    End If
                    Pairs.Add(New KeyValuePair(Of String, String)(Label, str_Detail))
                Else
                    Label = str_Detail
                End If
            Next
            If Pairs.Count() > 0 Then
                For Each kv In Pairs
                    ' Line feeds and tabs are removed from values.
                    Dim val As String = kv.Value.Replace(vbLf, "").Replace(vbTab, "")

                    ' Repeated labels are merged with commas: "Color:" with "Red" and then "Blue"
                    ' becomes "Red,Blue".
                    If (Descs.ContainsKey(kv.Key)) Then
                        Descs(kv.Key) += $",{val}"
                    Else
                        Descs.Add(kv.Key, val)
                    End If
                Next

            End If
        Else
            ' With no specifics tab, the page is written to a debug file and an empty dictionary
            ' is returned.
            Sy.Debug.PrintHtmltoFile("Ebay:GetDetail_DescQuick", html, "")
        End If
        Return Descs
    End Function


    '商品Price  
    Private Function GetDetail_Price(html As String) As List(Of String)
        ' Builds a single-element list whose entry is the price and sold text joined by a comma.
        ' "US $12.99" and "1,234 sold" give "US $12.99,1,234 sold". GetSold also sets
        ' CurrentSaleValue.
        Dim priceText As String = GetPrice(html)
        Dim Sold As String = GetSold(html)
        Dim str_Price As String = String.Join(",", {priceText, Sold})
        Return New List(Of String) From {str_Price}
    End Function

    ''' <summary>
    ''' Tries the listed-price label and its two fallbacks, then the bid price, then a
    ''' converted-price span. If none of these is found, the page is written to a debug file and
    ''' NotFound is returned.
    ''' </summary>
    Private Function GetPrice(html As String) As String
        Dim strData_Cut As String()
        Dim PriceText As String = NotFound
        Dim TagClose As String = ">"
        Dim TagOpen As String = "<"
        Dim strData As String
        If html.Contains("id=""prcIsum-lbl""") Then
            strData_Cut = Split(html, "id=""prcIsum-lbl""")
            If strData_Cut(1).Contains(TagClose) And strData_Cut(1).Contains(TagOpen) Then
                ' Gets the text of the element after the label. The code splits on ">" with empty
                ' pieces removed, takes the second piece and cuts it at "<". For  class="x">US
                ' $5</span> the pieces are  class="x" and US $5</span, giving "US $5".
                PriceText =
                    strData_Cut(1).Split(New String() {TagClose},
                                         StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {TagOpen},
                                                                                         StringSplitOptions.None)(0) _
                        .Trim
            End If
            ' The fallbacks run only when PriceText equals "" at this point. A missing ">" or "<"
            ' above leaves PriceText as NotFound, and the fallbacks are skipped.
            If PriceText = "" And html.Contains("id=""prcIsum""") Then
                strData_Cut = Split(html, "id=""prcIsum""")
                If strData_Cut(1).Contains(TagClose) And strData_Cut(1).Contains(TagOpen) Then
                    PriceText =
                        strData_Cut(1).Split(New String() {TagClose},
                                             StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {TagOpen},
                                                                                             StringSplitOptions.None)(0)
                End If
            End If
            If PriceText = "" And html.Contains("id=""mm-saleOrgPrc""") Then
                strData_Cut = Split(html, "id=""mm-saleOrgPrc""")
                If strData_Cut(1).Contains(TagClose) And strData_Cut(1).Contains(TagOpen) Then
                    ' Unlike the branches above, empty pieces are kept here, so index 1 is the
                    ' text right after the first ">".
                    PriceText =
                        strData_Cut(1).Split(New String() {TagClose},
                                             StringSplitOptions.None)(1).Split(New String() {TagOpen},
                                                                               StringSplitOptions.None)(0)
                End If
            End If
        ElseIf html.Contains("id=""prcIsum_bidPrice""") Then
            strData_Cut = Split(html, "id=""prcIsum_bidPrice""")
            If strData_Cut(1).Contains(TagClose) And strData_Cut(1).Contains(TagOpen) Then
                PriceText =
                    strData_Cut(1).Split(New String() {TagClose},
                                         StringSplitOptions.RemoveEmptyEntries)(1).Split(New String() {TagOpen},
                                                                                         StringSplitOptions.None)(0)
            End If
        ElseIf html.Contains("<div class=""u-flL w29 vi-price-np""><span id="""" class=""notranslate vi-VR-cvipPrice"">") Then
            strData_Cut =
                Split(html,
                      "<div class=""u-flL w29 vi-price-np""><span id="""" class=""notranslate vi-VR-cvipPrice"">")
            ' Everything after the converted-price span, up to its first </span>.
            strData = strData_Cut(1)

            strData_Cut = Split(strData, "</span>")

            PriceText = strData_Cut(0)

        Else
            Sy.Debug.PrintHtmltoFile("GetPrice", html, Url)
            PriceText = NotFound
        End If
        System.Diagnostics.Debug.Print(PriceText)
        Return PriceText
    End Function

    '获取时间
    Private Function GetDetail_UpdateTime(html As String) As String
        ' Returns the text after the "Last updated on" label up to the next tag, unescaped and
        ' trimmed. The fixed text "long long ago" is returned when the label is absent.
        If html.Contains("Last updated on</span>") Then
            Dim str_LastUpdatedCut = Split(html, "Last updated on</span>")
            Dim str_LastUpdatedCutP = Split(str_LastUpdatedCut(1), "<")
            Return _
                RemoveEscape_HTML(str_LastUpdatedCutP(0)) _
                    .Replace(vbTab, "") _
                    .Replace(vbCrLf, "") _
                    .Trim()
        Else
            Return "long long ago"
        End If
    End Function

    '商品Sold
    Private Function GetSold(html As Sy.String) As String
        ' Takes the sold text from the first layout found: the bid link spans, a highlighted
        ' quantity link, the why2buy block, or the first offer link whose text contains "sold". If
        ' none is found, Sold stays NotFound.
        Dim Sold As String = NotFound
        Dim TagClose As String = ">"
        Dim TagOpen As String = "<"
        Dim strData As String

        If html.Contains("id=""vi-VR-bid-lnk""") Then
            Dim bidPrice As String = ""
            strData = Split(html, "id=""vi-VR-bid-lnk""")(1)
            If strData.Contains("vi-bbox-dspn") Then
                strData = Split(strData, "vi-bbox-dspn")(0)
                If strData.Contains("<span") Then
                    Dim pricearry As String() = strData.Split(New String() {"<span"}, StringSplitOptions.RemoveEmptyEntries)
                    ' Text from each span between the bid link and vi-bbox-dspn is joined, so "3"
                    ' and " bids" give "3 bids".
                    For i As Integer = 1 To pricearry.Length - 1

                        If pricearry(i).Contains(TagClose) And pricearry(i).Contains(TagOpen) Then
                            Dim SpanText As String = Split(pricearry(i), TagClose)(1)
                            SpanText = Split(SpanText, TagOpen)(0)
                            bidPrice += SpanText
                        End If

                    Next
                End If
                ' Set only when vi-bbox-dspn follows the link. It is "" if no span text was found.
                Sold = bidPrice
            End If

        ElseIf html.Contains("vi-qtyS-hot-red") Then
            strData = Split(html, "vi-qtyS-hot-red")(1)
            If strData.Contains("<a") Then
                strData = Split(strData, "<a")(1)
                ' Text of the first link after the highlight class.
                Sold = Split(Split(strData, ">")(1), "<")(0)

            End If

        ElseIf html.Contains("id=""why2buy") Then
            Dim strWhy As Sy.String = Split(html, "id=""why2buy")(1)
            Dim W2bSingle As String = "w2b-sgl"
            If strWhy.Contains(W2bSingle) Then
                ' After w2b-sgl, Mid between ">" and "<" takes the first tag's inner text.
                strWhy = strWhy.SplitEx(W2bSingle, 1, StringSplitOptions.None)
                If strWhy.ContainsAll("<", ">") Then
                    Sold = strWhy.Mid(">", "<")
                End If
            End If
        ElseIf html.Contains("offer.ebay.com") Then
            Dim arr_content = html.Split("offer.ebay.com", StringSplitOptions.None)
            ' Each piece after an offer link is checked. The first whose leading tag text contains
            ' lowercase "sold" is used.
            For Each ar In arr_content.Skip(1)
                If ar.ContainsAll("<", ">") Then
                    Dim strSold = ar.Mid(">", "<")
                    If strSold.Contains("sold") Then
                        Sold = strSold
                        Exit For

                    End If
                End If
            Next
        End If
        System.Diagnostics.Debug.Print(Sold)
        ' The match is the first number with its thousands commas. "1,234 sold" gives
        ' "1,234", which becomes 1234; "7 sold" gives 7; "3 sold in last 24 hours" gives 3.
        Dim reg As New Regex("[0-9][0-9,]*")
        ' CurrentSaleValue comes from this match. A bid text "3 bids" gives 3, and text with no
        ' digits sets 0.
        Dim m As Match = reg.Match(Sold)
        If m.Groups(0).Value.Length > 0 Then
            ' Commas are removed before conversion. A count above Integer.MaxValue makes the
            ' assignment to the Integer property throw an OverflowException.
            Dim Sold__Number As Double = CDbl(m.Groups(0).Value.Replace(",", ""))
            CurrentSaleValue = IIf(Sold__Number > 0, Sold__Number, 0)
        Else
            CurrentSaleValue = 0
        End If
        Return Sold
    End Function

    ''' <summary>
    ''' Reads stock text after the qtySubTxt span. If a class="" span follows, a highlighted span
    ''' inside it is read up to &lt;/div&gt;; otherwise that span's own text is used. With no
    ''' class="" span, only a highlighted span's text is taken. Stock stays NotFound when nothing
    ''' matches.
    ''' </summary>
    Private Function GetStock(html As String) As String
        Dim Stock As String = NotFound
        If html.Contains("<span id=""qtySubTxt"">") Then
            Dim qtyCut = Split(html, "<span id=""qtySubTxt"">")
            Dim spanCut = Split(qtyCut(1), "<span class="""">")
            If spanCut.Length > 1 Then
                If (spanCut(1).Contains("<span class=""vi-qtyA-hot-red"">")) Then
                    Dim hotCut = Split(spanCut(1), "<span class=""vi-qtyA-hot-red"">")
                    Dim endCut = Split(hotCut(1), "</div>")
                    Stock = endCut(0).Trim
                Else
                    Dim textCut = Split(spanCut(1), "</span>")
                    Stock = textCut(0).Trim
                End If
            Else
                If (spanCut(0).Contains("<span class=""vi-qtyA-hot-red"">")) Then
                    Dim hotCut = Split(spanCut(0), "<span class=""vi-qtyA-hot-red"">")
                    Dim endCut = Split(hotCut(1), "</span>")
                    Stock = endCut(0).Trim
                End If
            End If

        End If
        Return Stock
    End Function

    Private Function GetDetail_Owner(html As String) As String
        ' Captures the text of a span whose class is mbg-nw; the capture cannot include quote
        ' characters. GetstrByRex returns the last such span, or "" when there is none.
        Return GetstrByRex(html, "<span[^>]*class\=""mbg-nw"">(?<owner>[^""]*)</span>", "owner")
    End Function

    Public Property ExportSize As String Implements INF_Detail_Property.ExportSize

    Public Property ExportColor As String Implements INF_Detail_Property.ExportColor
    Public ReadOnly Property Colors As String() Implements INF_Detail_Property.Colors
        Get
            ' Colors and Sizes are worked out from Attributes by AttributeHelper on every read.
            Return _
                AttributeHelper.Instance.GetColorInAtts(Me.Attributes)
        End Get
    End Property

    Public ReadOnly Property Sizes As String() Implements INF_Detail_Property.Sizes
        Get
            Return _
                AttributeHelper.Instance.GetSizeInAtts(Me.Attributes)
        End Get
    End Property

    Public Function CloneByColor() As INF_Detail_Property() Implements INF_Detail_Property.CloneByColor
        ' Passes Colors and a setter that writes a value into ExportColor of the object it
        ' receives. CloneBySize does the same with Sizes and ExportSize.
        Return _
            AttributeHelper.Instance.CloneByOneAtt(Of INF_Detail_Property)(Me, Me.Colors, Sub(o, v) o.ExportColor = v)
    End Function

    Public Function CloneBySize() As INF_Detail_Property() Implements INF_Detail_Property.CloneBySize
        Return _
            AttributeHelper.Instance.CloneByOneAtt(Of INF_Detail_Property)(Me, Me.Sizes, Sub(o, a) o.ExportSize = a)
    End Function

    Public Function Clone() As INF_Detail_Property Implements INF_Detail_Property.Clone
        ' MemberwiseClone is shallow, so the clone shares the same Price, Attributes, PageImages,
        ' Products and other list and dictionary instances with the original.
        Return Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' Matches a slash followed by 10 to 13 digits; the first such run in Url is taken as the item
    ''' number.
    ''' </summary>
    Public Shared ReadOnly ItemNumReg As New Regex("/\d{10,13}")

    Public ReadOnly Property PID As String Implements INF_Detail_Property.PID
        Get
            ' For ".../itm/123456789012" the match is "/123456789012", and PID is "123456789012".
            Dim pidMatch As Match = ItemNumReg.Match(Url)
            If pidMatch.Success Then
                Return pidMatch.Value.Replace("/", "")
            Else
                ' With no match, this fixed text is returned, and GetFitmentTask puts it unchanged
                ' into its request URLs.
                Return "NotFoundPID"
            End If
        End Get
    End Property

    Public ReadOnly Property CnPlatform As String Implements INF_Detail_Property.CnPlatform
        Get
            ' CnPlatform uses the enum's description text, and EnPlatform uses the enum member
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

    Public ReadOnly Property PageImageJson As String Implements INF_Detail_Property.PageImageJson
        Get
            ' This property and most of the export properties below forward to the shared
            ' Cls_DefaultProperty instance, passing Me.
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

    Public Function GetImageName(URL As String) As String Implements INF_Detail_Property.GetImageName
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageName(Me, URL)
    End Function

    Public Function GetImageSavePath(URL As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) _
        As String Implements _
        INF_Detail_Property.GetImageSavePath
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetImageSavePath(Me, URL, p, t, i, m)
    End Function

    Private ReadOnly Property PriceString As String Implements INF_Detail_Property.Price
        Get
            ' Private because the class's own Price is a List. This maps the interface's Price
            ' member to a String produced from Me.
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.Price(Me)
        End Get
    End Property

    Public ReadOnly Property PriceValue As String Implements INF_Detail_Property.PriceValue
        Get
            ' PriceValue and Unit are given only the Price list, not the whole object.
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.PriceValue(Me.Price)
        End Get
    End Property

    Public ReadOnly Property Unit As UnitEnum Implements INF_Detail_Property.Unit
        Get
            Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetUnit(Me.Price)
        End Get
    End Property

    Public ReadOnly Property Unit_Str As String Implements INF_Detail_Property.Unit_Str
        Get
            ' Unit_Str is the enum member name, and Unit_Symbol below is its description text.
            Return Me.Unit.ToString
        End Get
    End Property

    Public ReadOnly Property Unit_Symbol As String Implements INF_Detail_Property.Unit_Symbol
        Get
            Return Me.Unit.GetDescription
        End Get
    End Property

    Public Property Products As List(Of VariantAttr) Implements INF_Detail_Property.Products

    Public Property Keyword As List(Of String) Implements INF_Detail_Property.Keyword

    Public Property Description_Text As String Implements INF_Detail_Property.Description_Text

    Public Property Category As String Implements INF_Detail_Property.Category

    Public Property CategoryDetail As String Implements INF_Detail_Property.CategoryDetail

    Private mUploadResult As UploadResult = Nothing

    <SQLEnumKey(SQLKey.UploadResult)>
    Public Property UploadResult As UploadResult Implements INF_Detail_Property.UploadResult
        Get
            Return mUploadResult
        End Get
        Set(Value As UploadResult)
            mUploadResult = Value
            ' As with CollectTime, the edit is recorded only once Inited is true.
            If Me.Inited Then
                Me.Edt(SQLKey.UploadResult)
            End If
        End Set
    End Property

#End Region

#Region "Color"

    <Sy.UI.Common.Color(True)>
    Public Function GetColor() As System.Drawing.Color
        Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetColor(Me)
    End Function

#End Region


    ''' <summary>
    ''' Fields are filled from the JSON keys of the variation fragment that Deal builds.
    ''' </summary>
    Public Class ItemVariations
        Inherits JsonObject(Of ItemVariations)
        Public Class Cls_itmVarModel
            Public Class Cls_menuModels
                ''' <summary>
                ''' Value ids of this menu's options. Each one is looked up in menuItemMap and
                ''' menuItemPictureIndexMap by its string form.
                ''' </summary>
                Public menuItemValueIds As Integer()
                Public colorVariation As Boolean
                Public hasPictures As Boolean
                Public selectedValueId As Integer
                Public displayName As String
                Public name As String
            End Class

            Public showAddToFavorites As Boolean
            Public menuItemsMoreThanThreshold As Boolean
            Public displayNoJSVersion As Boolean
            Public menuModels As Cls_menuModels()

            Public Class Cls_menuItemMap
                Public hexCode As String
                Public valueId As Integer
                Public valueName As String
                Public displayName As String
            End Class

            ''' <summary>
            ''' Maps an option value id, as text, to its display name.
            ''' </summary>
            Public menuItemMap As Dictionary(Of String, Cls_menuItemMap)

            ''' <summary>
            ''' Maps an option value id, as text, to positions in the gallery image list.
            ''' </summary>
            Public menuItemPictureIndexMap As Dictionary(Of String, List(Of Integer))


            Public Class Cls_itemVariationsMap
                Public convertedPrice As String
                Public price As String '价格

                ''' <summary>
                ''' Maps a menu name to the value id this variation uses for that menu.
                ''' </summary>
                Public traitValuesMap As Dictionary(Of String, Integer)

            End Class

            ''' <summary>
            ''' Maps a variation key to its price and traits. The key becomes the VariantAttr name.
            ''' </summary>
            Public itemVariationsMap As Dictionary(Of String, Cls_itemVariationsMap)

        End Class

        Public itmVarModel As Cls_itmVarModel

    End Class

    ''' <summary>
    ''' Holds the picture panel fragment; Deal reads only fsImgList.
    ''' </summary>
    Public Class Vi_pic_panel
        Inherits JsonObject(Of Vi_pic_panel)
        Public Class Img
            Public thumbImgUrl As String
            Public displayImgUrl As String
            Public maxImageUrl As String
            Public ReadOnly Property Image As String
                Get
                    ' Prefers maxImageUrl, then displayImgUrl, then thumbImgUrl. A Nothing or
                    ' empty URL falls through to the next one, and thumbImgUrl is returned even if
                    ' it is empty.
                    Return If(maxImageUrl?.Length > 0, maxImageUrl, If(displayImgUrl?.Length > 0, displayImgUrl, thumbImgUrl))
                End Get
            End Property

        End Class

        Public fsImgList As List(Of Img)

    End Class
End Class
