Imports Sy.Data
Imports Sy.Net
Imports Sy.Net.Data
Imports Sy.Text
Imports Sy.UI.Common
Imports Inf_Collecting
Imports Inf_Amazon

Partial Public Class Erp_ServerV1
    ''' <summary>
    ''' Sent as the Version field of every request body built in this class; a reply of UnVersion
    ''' clears GoOnVersion in the report, fetch, translate and order methods, and clears HasSize
    ''' during image uploads.
    ''' </summary>
    Private Const Version As String = "20190307115800"
    ''' <summary>
    ''' Filled only by the language constructor and sent with report and product-fetch requests;
    ''' instances made by the upload constructor leave it empty.
    ''' </summary>
    Private ReadOnly lang As String = ""
    ''' <summary>
    ''' Upload constructor: when Global_Frm_ErpWeb.HasWeb is set, the four endpoints come from
    ''' Frm_ErpWeb.Url and the uri and user arguments are ignored; otherwise they are built from uri
    ''' plus a u= parameter. The report, fetch, translate and order endpoints stay Nothing on
    ''' instances made here.
    ''' </summary>
    Public Sub New(uri As Uri, user As String, fieldName As String, upSetting As Frm_UploadParameter.Settings)
        If Global_Frm_ErpWeb.HasWeb Then
            ' Rebases the web address onto the upload path but keeps its existing query, which is
            ' reused as the prefix for every action below.
            Dim p = New UriBuilder(Frm_ErpWeb.Url) With {.Path = "/api/product/upload.html"}
            Dim q = p.Query
            ' UriBuilder.Query returns the query with its leading question mark, so it is stripped
            ' before re-joining. Example: query "?k=1" gives q "k=1" and then
            ' "k=1&action=product". With no query, q stays empty and the result is
            ' "&action=product".
            If q.Length > 1 Then q = q.Substring(1)
            ' Each assignment to Query replaces the previous one, so every action URI is q plus
            ' exactly one action parameter, never an accumulation of earlier ones.
            p.Query = String.Format("{0}&action=product", q)
            Uri_Product = p.Uri
            p.Query = String.Format("{0}&action=imagebase64", q)
            Uri_ImageBase64 = p.Uri
            p.Query = String.Format("{0}&action=imageurl", q)
            Uri_ImageUrl = p.Uri
            p.Query = String.Format("{0}&action=check", q)
            Uri_Check = p.Uri
        Else
            ' uri is expected to carry no query of its own, because "?u=" is appended directly to
            ' its text; the user name is escaped as a query value, so spaces, &, = and # survive in
            ' the query.
            Dim u = String.Format("{0}?u={1}", uri.ToString, System.Uri.EscapeDataString(user))
            Uri_Product = New Uri(String.Format("{0}&action=product", u))
            Uri_ImageBase64 = New Uri(String.Format("{0}&action=imagebase64", u))
            Uri_ImageUrl = New Uri(String.Format("{0}&action=imageurl", u))
            Uri_Check = New Uri(String.Format("{0}&action=check", u))
        End If
        ' Null falls back to "data"; an empty string is kept as given and would produce "=..."
        ' post bodies.
        Me.FieldName = If(fieldName, "data")
        _UpSetting = upSetting
    End Sub
    ''' <summary>
    ''' Language constructor: builds the translate, upload-management, report and order endpoints
    ''' from Frm_ErpWeb.Url. The product, image and check URIs and UpSetting stay Nothing, so only
    ''' the fetch, report, translate and order methods have endpoints on these instances.
    ''' </summary>
    Public Sub New(lang As String)
        Dim p = New UriBuilder(Frm_ErpWeb.Url) With {.Path = "/api/product/fanyi.html"}
        Dim q = p.Query
        If q.Length > 1 Then q = q.Substring(1)
        p.Query = String.Format("{0}&action=gettranslateproduce", q)
        Uri_GetTranslateProduce = p.Uri
        p.Query = String.Format("{0}&action=settranslateproduce", q)
        Uri_SetTranslateProduce = p.Uri

        ' Each new path re-reads the query from a fresh builder, so all three endpoint groups
        ' share the same base parameters.
        p = New UriBuilder(Frm_ErpWeb.Url) With {.Path = "/api/productupload/uploadamazon.html"}
        q = p.Query
        If q.Length > 1 Then q = q.Substring(1)
        p.Query = String.Format("{0}&action=getuploadproduce", q)
        Uri_GetUploadProduce = p.Uri
        p.Query = String.Format("{0}&action=getuploadstore", q)
        Uri_GetUploadStore = p.Uri
        p.Query = String.Format("{0}&action=insertresult", q)
        Uri_AddReport = p.Uri
        p.Query = String.Format("{0}&action=delectresult", q)
        Uri_DelReport = p.Uri
        p.Query = String.Format("{0}&action=updateresult", q)
        Uri_EdtReport = p.Uri
        p.Query = String.Format("{0}&action=getresult", q)
        Uri_Report = p.Uri

        p = New UriBuilder(Frm_ErpWeb.Url) With {.Path = "/api/productupload/amazonorder.html"}
        q = p.Query
        If q.Length > 1 Then q = q.Substring(1)
        p.Query = String.Format("{0}&action=insertorder", q)
        Uri_UpLoadOrder = p.Uri

        ' FieldName is forced to "data" here, so every request from this instance is posted as
        ' data=<url-encoded JSON>.
        Me.lang = lang
        FieldName = "data"
    End Sub
    ''' <summary>
    ''' Set only by the upload constructor; Nothing for language instances, which never reach the
    ''' code that reads it.
    ''' </summary>
    Private ReadOnly Property UpSetting As Frm_UploadParameter.Settings
#Region "上传"
    Private ReadOnly Uri_Product As Uri
    Private ReadOnly Uri_ImageBase64 As Uri
    Private ReadOnly Uri_ImageUrl As Uri
    Private ReadOnly Uri_Check As Uri
    Private ReadOnly FieldName As String

    ''' <summary>
    ''' Gate for Upload: once False, Upload returns False at entry. Response.Result sets it to
    ''' whether the first parsed state differs from UnSize, so a later successful reply can turn it
    ''' back on, and an UnVersion reply during image upload turns it off.
    ''' </summary>
    Private HasSize As Boolean = True
    ''' <summary>
    ''' Runs one product through title check, image upload and product post, leaving the outcome in
    ''' Inf.UploadResult. It returns True whenever the product was processed, including every
    ''' failure, and False only when HasSize was already off, which tells the caller to stop the
    ''' batch.
    ''' </summary>
    Public Function Upload(Inf As INF_Detail_Property) As Boolean
        If HasSize Then
            ' Preset so that any path that does not assign a more specific result, including
            ' exceptions, leaves the product marked as a failed upload.
            Inf.UploadResult = UploadResult.Unknow
            Try
                Dim req = New Request_CheckTitle(Inf.Name)
                ' Every request in this class is posted the same way: the request object
                ' serialised to JSON, URL-encoded, and sent as FieldName=value.
                Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
                Dim html = Mod_HTTP.GetHtml(Uri_Check.ToString(), Factory.Get_PostDataBuilder.Add(p))
                ' Analysis never yields Nothing; an unreadable reply becomes the shared
                ' FailAnalysis response.
                Dim prsp = Response.Analysis(html)
                ' AndAlso binds tighter than OrElse, so this passes on TitleOK, or on any other
                ' state except TitleProhibitedWords when AllowRepetition is set. For example,
                ' TitleRepetition with AllowRepetition passes, while prohibited words never do.
                ' The first prsp(Me) read also refreshes HasSize.
                If prsp(Me) = Response.ResultEnum.TitleOK OrElse UpSetting.AllowRepetition AndAlso prsp(Me) <> Response.ResultEnum.TitleProhibitedWords Then
                    Dim reqp = New Request_Product(Me, Inf, UpSetting)
                    ' Carries the check state's enum name, for example "TitleRepetition", so the
                    ' server knows which check result let the product through.
                    reqp.ServerState = prsp(Me).ToString
                    ' Must run before ToJson, because it swaps the image URLs in Products and
                    ' Images for the values the server returned for each uploaded image.
                    If reqp.UploadImage(Uri_ImageBase64, Uri_ImageUrl) Then
                        Dim s = String.Format("{0}={1}", FieldName, Encode.Url_Encode(reqp.ToJson))
                        html = Mod_HTTP.GetHtml(Uri_Product.ToString(), Factory.Get_PostDataBuilder.Add(s))
                        Dim rsp = Response.Analysis(html)
                        Log?.Invoke(String.Format("提交结果:{0}", rsp(Me).GetDescription))
                        ' Success is true only for the Ok state; every other reply falls into the
                        ' mapping below.
                        If rsp.Success(Me) Then
                            Inf.UploadResult = UploadResult.Success
                        Else
                            Select Case rsp(Me)
                                Case Response.ResultEnum.UnField
                                    Inf.UploadResult = UploadResult.UnField
                                Case Response.ResultEnum.Unknown
                                Case Response.ResultEnum.FailAnalysis
                                    Inf.UploadResult = UploadResult.FailAnalysis
                                Case Response.ResultEnum.UnNet
                                    Inf.UploadResult = UploadResult.UnNet
                                Case Response.ResultEnum.UnPassword
                                    Inf.UploadResult = UploadResult.UnPassword
                                Case Response.ResultEnum.UnSize
                                    Inf.UploadResult = UploadResult.UnSize
                                Case Response.ResultEnum.UnUser
                                    Inf.UploadResult = UploadResult.UnUser
                                Case Response.ResultEnum.UnVersion
                                    Inf.UploadResult = UploadResult.UnVersion
                                Case Response.ResultEnum.UnParameter
                                    Inf.UploadResult = UploadResult.UnParameter
                                Case Else
                                    ' States without a mapping are only logged, and the product
                                    ' keeps the preset failed-upload result.
                                    Log?.Invoke($"警告[94]:未发发现与ResultEnum->{rsp(Me).ToString}对应的UploadResult")
                            End Select
                        End If
                        ' True even after a server-side rejection; the caller reads the outcome
                        ' from Inf.UploadResult, not from the return value.
                        Return True
                    Else
                        Log?.Invoke("产品跳过:图片上传失败")
                        ' The uploaders return False after five failed attempts on one image, or
                        ' on an UnVersion reply, so this path means an image was not taken.
                        Inf.UploadResult = UploadResult.Image
                        Return True
                    End If
                Else
                    Log?.Invoke($"产品跳过:{prsp(Me).GetDescription}")
                    ' Only rejected check states reach here; TitleOK and, with AllowRepetition,
                    ' the non-prohibited states went to the upload branch.
                    Select Case prsp(Me)
                        Case Response.ResultEnum.TitleNull
                            Inf.UploadResult = UploadResult.TitleNull
                        Case Response.ResultEnum.TitleProhibitedWords
                            Inf.UploadResult = UploadResult.TitleProhibitedWords
                            ' For prohibited words, the server's Content is logged in brackets
                            ' after the skip message.
                            Log?.Invoke($"[{prsp.Content}]")
                        Case Response.ResultEnum.TitleRepetition
                            Inf.UploadResult = UploadResult.TitleRepetition
                        Case Else
                            Log?.Invoke($"警告[113]:未发发现与ResultEnum->{prsp(Me).ToString}对应的UploadResult")
                    End Select
                    Return True
                End If
            Catch ex As Exception
                Log?.Invoke($"产品跳过:{ex.Message}")
                Return True
            End Try
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Latched to False on UnVersion or UnUser replies in the report, fetch, translate and order
    ''' methods, and never set back to True in this class. Upload does not touch them, so GoOn only
    ''' reflects those calls.
    ''' </summary>
    Private GoOnVersion As Boolean = True
    Private GoOnUser As Boolean = True
    Public ReadOnly Property GoOn As Boolean
        Get
            Return GoOnVersion AndAlso GoOnUser
        End Get
    End Property
    ''' <summary>
    ''' Posts a report entry keyed by Guid with the instance language and the caller's JSON text. It
    ''' returns whether the state was Ok plus the state's description text, which is also the
    ''' message when the flag is False.
    ''' </summary>
    Public Function AddReport(Guid As String, json As String) As Tuple(Of Boolean, String)
        Dim req = New Request_Report(Guid, lang, json)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_AddReport.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        ' The first indexer read parses and caches the state, and it also updates HasSize on this
        ' instance.
        Dim state = rsp(Me)
        Dim flag = rsp.Success(Me)
        Select Case state
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription)
    End Function
    ''' <summary>
    ''' Fetches stored upload reports using a body that holds only the version. The list is filled
    ''' only when the state is UploadLog, and it can still be Nothing if DeserializeSafety cannot
    ''' read the Content; on any other state it stays Nothing.
    ''' </summary>
    Public Function GetReports() As Tuple(Of Boolean, String, List(Of Report))
        Dim req = New Request_Null
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_Report.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.SuccessUploadLog(Me)
        Dim ret As List(Of Report) = Nothing
        Select Case state
            Case Response.ResultEnum.UploadLog
                ' Content is itself JSON text inside the outer reply, so it is deserialised a
                ' second time into the report list.
                ret = JsonObject.DeserializeSafety(Of List(Of Report))(rsp.Content)
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription, ret)
    End Function
    ''' <summary>
    ''' Updates one report by id with a new status and JSON text; flag and description follow the
    ''' same Ok rule as AddReport.
    ''' </summary>
    Public Function EdtReport(id As Integer, states As Integer, json As String) As Tuple(Of Boolean, String)
        Dim req = New Request_EdtReport(id, states, json)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_EdtReport.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.Success(Me)
        Select Case state
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription)
    End Function
    ''' <summary>
    ''' Body of the title check: only the title and the version are sent, never the rest of the
    ''' product.
    ''' </summary>
    Public Class Request_CheckTitle
        Inherits JsonObject(Of Request_CheckTitle)
        Public Sub New(Title As String)
            Me.Title = Title
        End Sub
        Public Property Title As String
        Public Property Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' Nothing deletes all reports by sending DELALL with null ids. Any array, even an empty one,
    ''' is sent as DelByID with exactly those ids.
    ''' </summary>
    Public Function DelReport(Optional Ids() As Integer = Nothing) As Tuple(Of Boolean, String)
        Dim req As Request_DelReport
        If Ids Is Nothing Then
            req = New Request_DelReport(Request_DelReport.EnumType.DELALL, Nothing)
        Else
            req = New Request_DelReport(Request_DelReport.EnumType.DelByID, Ids)
        End If
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_DelReport.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.Success(Me)
        Select Case state
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription)
    End Function
#End Region
    ''' <summary>
    ''' Fetches one product by guid in the instance language. The ServerProduct is filled only on
    ''' the UploadProduce state and is otherwise Nothing.
    ''' </summary>
    Public Function GetUploadProduce(guid As String) As Tuple(Of Boolean, String, ServerProduct)
        Dim req = New Request_GetProduce(guid, lang)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_GetUploadProduce.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.SuccessUploadProduce(Me)
        Dim ret As ServerProduct = Nothing
        Select Case state
            Case Response.ResultEnum.UploadProduce
                ret = JsonObject.DeserializeSafety(Of ServerProduct)(rsp.Content)
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription, ret)
    End Function
    ''' <summary>
    ''' Product as returned by the server and bound from JSON by member name. The IServerProduct
    ''' implementation exposes it to uploaders, deriving bullet points, codes, currency, images and
    ''' variants from the raw fields on each read.
    ''' </summary>
    Public Class ServerProduct
        Implements IServerProduct
        ''' <summary>
        ''' Shared by every ServerProduct and both nested image classes, so it must be set before
        ''' any image URL is read; changing it changes all URLs at once.
        ''' </summary>
        Public Shared Property ErpUrl As String

        Public id As Integer
        Public Property Name As String Implements IServerProduct.Name
        Public Property price As Double Implements IServerProduct.Price
        Public saleprice As Double
        Public coin As String
        <Obsolete("跟卖平台遗留字段")> Public code As String 'Cn,Us,As
        Public Property content As String Implements IServerProduct.Description
        Public ndate As String
        Public Property Skucode As String Implements IServerProduct.Skucode
        Public user_name As String
        Public Property bname As String Implements IServerProduct.Category
        Public lang As String
        Public weight As String
        ''' <summary>
        ''' 搜索关键字
        ''' </summary>
        Public keywords As String
        Public des As String
        Public Property kucun As Integer Implements IServerProduct.Quantity
        ''' <summary>
        ''' 其他属性.空格
        ''' </summary>
        Public Property btname As String Implements IServerProduct.AllAttributeText
        Public fromurl As String
        Public platform As String
        Public shopname As String
        ''' <summary>
        ''' 要点介绍
        ''' </summary>
        Public Property sketch As String
        Public title As String
        Public audit, to_sell, upload, source, is_exist, carriage, cost As Integer
        Public guid As String
        Public updatetime As String
        Public timestamp As Integer
        Public upc As String
        Public tmd5 As String
        Public ean As String
        Public repeat As Integer
        Public fanyi As String
        Public Property imgs As Cls_imgs()
        Public shuxing As Dictionary(Of String, Cls_shuxing)

        Public ReadOnly Property Currency As UnitEnum Implements IServerProduct.Currency
            Get
                ' Converts the raw coin text to a unit through the Cls_DefaultProperty singleton
                ' on every read.
                Return SingletonOtherObject(Of Cls_DefaultProperty).Instance.GetUnit(coin)
            End Get
        End Property
        ''' <summary>
        ''' A fresh GUID on every read, so two reads never match; a caller needing the same SKU
        ''' twice must keep the first value.
        ''' </summary>
        Public ReadOnly Property NewSku As String Implements IServerProduct.NewSku
            Get
                Return System.Guid.NewGuid.ToString
            End Get
        End Property
        ''' <summary>
        ''' Splits the sketch into bullets on "&lt;br&gt;", newline or "&lt;br/&gt;". For example,
        ''' "A&lt;br&gt;B" gives two entries, text without any separator gives a one-item list, and
        ''' a null sketch gives Nothing.
        ''' </summary>
        Public ReadOnly Property BulletPoint As List(Of String) Implements IServerProduct.BulletPoint
            Get
                If sketch Is Nothing Then Return Nothing
                Dim sketchText = CType(sketch, Sy.String)
                Dim separators() As String = {"<br>", Environment.NewLine, "<br/>"}
                If sketchText.ContainsOne(separators) Then
                    Return sketchText.Split(separators).ToOtherList
                End If
                Return {sketch}.ToList
            End Get
        End Property
        Public ReadOnly Property Sid As String
            Get
                Return guid
            End Get
        End Property
        Public ReadOnly Property HasProduceCode As Boolean Implements IServerProduct.HasProduceCode
            Get
                ' True whenever upc or ean is non-empty.
                Return ProduceCodeType <> CodeType.NullType
            End Get
        End Property
        Public ReadOnly Property ProduceCode As String Implements IServerProduct.ProduceCode
            Get
                ' Follows ProduceCodeType, so when both codes are filled the UPC is returned and
                ' the EAN is ignored.
                Select Case ProduceCodeType
                    Case CodeType.NullType : Return String.Empty
                    Case CodeType.UPC : Return upc
                    Case CodeType.EAN13or14 : Return ean
                    Case Else : Throw New NotSupportedException
                End Select
            End Get
        End Property
        Public ReadOnly Property ProduceCodeType As CodeType Implements IServerProduct.ProduceCodeType
            Get
                ' UPC wins over EAN. Example: upc "" and ean "400" gives EAN; upc "012" and ean
                ' "400" gives UPC; both empty gives NullType.
                If String.IsNullOrEmpty(upc) = False Then Return CodeType.UPC
                If String.IsNullOrEmpty(ean) = False Then Return CodeType.EAN13or14
                Return CodeType.NullType
            End Get
        End Property

        ''' <summary>
        ''' 搜索关键字
        ''' </summary>
        Public ReadOnly Property SearchTerms As List(Of String) Implements IServerProduct.SearchTerms
            Get
                ' The whole keywords string becomes one search term without splitting; blank or
                ' whitespace-only keywords give Nothing rather than an empty list.
                If String.IsNullOrWhiteSpace(keywords) Then Return Nothing
                Return {keywords}.ToList
            End Get
        End Property

        Public ReadOnly Property Images As List(Of IImage) Implements IServerProduct.Images
            Get
                ' Builds a new list on each read, so editing the returned list does not change
                ' imgs.
                Return If(imgs Is Nothing, Nothing, imgs.Cast(Of IImage).ToList)
            End Get
        End Property
        Private ReadOnly Property Products As List(Of IVaritantProduct) Implements IServerProduct.Products
            Get
                ' Exposes only the dictionary values as variants, in the dictionary's enumeration
                ' order; the keys are dropped. It is private and reached only through
                ' IServerProduct.
                Return If(shuxing Is Nothing, Nothing, shuxing.Values.ToList.Cast(Of IVaritantProduct).ToList)
            End Get
        End Property

        Public Class Cls_imgs
            Implements IImage
            Public id As Integer
            Public path As String
            Public ReadOnly Property URL As String Implements IImage.URL
                Get
                    ' Plain concatenation with the shared ErpUrl, so path must carry any
                    ' separator. Example: ErpUrl "X" and path "/a.jpg" give "X/a.jpg".
                    Return $"{ErpUrl}{path}"
                End Get
            End Property
        End Class
        ''' <summary>
        ''' One variant of a server product, keyed in shuxing; cname supplies the variant's values
        ''' text and its own codes and images follow the same rules as the parent.
        ''' </summary>
        Public Class Cls_shuxing
            Implements IVaritantProduct

            Public serial As Integer
            Public Property cname As String Implements IVaritantProduct.Values
            Public Property price As Double
            Private ReadOnly Property Product_Price As Double Implements IVaritantProduct.Price
                Get
                    ' A zero saleprice means none is set. Example: price 20 and saleprice 15 give
                    ' 15; saleprice 0 gives 20.
                    Return If(saleprice = 0, price, saleprice)
                End Get
            End Property
            Public saleprice As Double
            Public Property kucun As Integer Implements IVaritantProduct.Quantity
            Public Property Skucode As String Implements IVaritantProduct.Skucode
            Public weight As String
            Public carriage, cost As Integer '运费，成本
            Public lang As String
            Public guid As String
            Public updatetime As String
            Public btname_id As String
            Public upc As String
            Public ean As String
            Public ReadOnly Property HasProduceCode As Boolean Implements IVaritantProduct.HasProduceCode
                Get
                    Return ProduceCodeType <> CodeType.NullType
                End Get
            End Property
            Public ReadOnly Property ProduceCode As String Implements IVaritantProduct.ProduceCode
                Get
                    Select Case ProduceCodeType
                        Case CodeType.NullType : Return String.Empty
                        Case CodeType.UPC : Return upc
                        Case CodeType.EAN13or14 : Return ean
                        Case Else : Throw New NotSupportedException
                    End Select
                End Get
            End Property
            Public ReadOnly Property ProduceCodeType As CodeType Implements IVaritantProduct.ProduceCodeType
                Get
                    If String.IsNullOrEmpty(upc) = False Then Return CodeType.UPC
                    If String.IsNullOrEmpty(ean) = False Then Return CodeType.EAN13or14
                    Return CodeType.NullType
                End Get
            End Property

            Public Property imgs As Cls_imgs()
            Public ReadOnly Property Images As List(Of IImage) Implements IVaritantProduct.Images
                Get
                    Return If(imgs Is Nothing, Nothing, imgs.Cast(Of IImage).ToList)
                End Get
            End Property

            ''' <summary>
            ''' Variant image record; it adds px but builds its URL from the same shared ErpUrl as
            ''' the product images.
            ''' </summary>
            Public Class Cls_imgs
                Implements IImage
                Public id As Integer
                Public path As String
                Public px As Integer
                Public ReadOnly Property URL As String Implements IImage.URL
                    Get
                        Return $"{ErpUrl}{path}"
                    End Get
                End Property
            End Class
        End Class
    End Class
    ''' <summary>
    ''' JSON body for posting one collected product, copied from the Inf at construction. Word
    ''' replacement and price syncing are applied when the settings ask for them, and UploadImage
    ''' later rewrites its image URLs. It holds the owning Erp_ServerV1 so that image replies update
    ''' that instance's HasSize.
    ''' </summary>
    Public Class Request_Product
        Inherits JsonObject(Of Request_Product)
        Private ReadOnly Prirezo As Erp_ServerV1
        Private ReadOnly UpSetting As Frm_UploadParameter.Settings
        Private ReadOnly Inf As INF_Detail_Property

        Public Sub New(prirezo As Erp_ServerV1, Inf As INF_Detail_Property, UpSetting As Frm_UploadParameter.Settings)
            Me.Prirezo = prirezo
            Me.Inf = Inf
            ' Without settings the URL uploader is used and UpSetting stays Nothing; the base64
            ' path, which reads TargetSize and MinSize, is chosen only when settings exist and ask
            ' for Base64Data.
            If UpSetting Is Nothing Then
                Me.NeedUploadImage = False
            Else
                Me.NeedUploadImage = UpSetting.NeedUploadImage = Erp2.ImageType.Base64Data
                Me.UpSetting = UpSetting
            End If

            ' Inside the constructor UpSetting names the parameter, which shadows the property, so
            ' the null-conditional checks below test the argument.
            With Inf
                Products = .Products
                Images = .PageImages?.ToArray
                Platform = .EnPlatform
                Category = .TaskName
                Url = .Url
                Keywords = .Keyword
                ' Each field has its own Config_ReplaceWord switch. A null UpSetting or a null
                ' Keywords list makes the condition Nothing, which AndAlso treats as False, so no
                ' replacement runs.
                If UpSetting?.NeedReplace AndAlso SingletonSqlObject(Of Config_ReplaceWord).Instance.KeyWords AndAlso Keywords?.Count <> 0 Then
                    For i = 0 To Keywords.Count - 1
                        Keywords(i) = ReplaceWord.Deal(Keywords(i))
                    Next
                End If
                Proname = If(UpSetting?.NeedReplace AndAlso SingletonSqlObject(Of Config_ReplaceWord).Instance.Title, ReplaceWord.Deal(.Name), .Name)
                Sketch = If(UpSetting?.NeedReplace AndAlso SingletonSqlObject(Of Config_ReplaceWord).Instance.Stech, ReplaceWord.Deal(.Sketch_Html), .Sketch_Html)
                Description = If(UpSetting?.NeedReplace AndAlso SingletonSqlObject(Of Config_ReplaceWord).Instance.Description, ReplaceWord.Deal(.DescriptionNoBrand), .DescriptionNoBrand)
                Price = .PriceValue
                ' When price syncing is on, every variant gets the main product price, overwriting
                ' its own.
                If UpSetting?.NeedSyncPrice AndAlso Products IsNot Nothing Then
                    Products.ForEach(Sub(p) p.Price = Me.Price)
                End If
                ' Sent as the unit's enum member name.
                Currency = .Unit.ToString
                If .Attributes IsNot Nothing Then
                    Attribute = New Dictionary(Of String, List(Of String))
                    For Each kv In .Attributes
                        ' Dictionary.Add throws on a repeated attribute name; Upload's catch then
                        ' skips the product.
                        Attribute.Add(kv.Name, kv.Values)
                    Next
                End If
                Shopname = .Shopname
                PID = .PID
            End With
        End Sub

        Public Property ServerState As String
        Public Property Platform As String
        Public Property Products As List(Of VariantAttr)
        Public Property Category As String
        Public Property Url As String
        Public Property Keywords As List(Of String)
        Public Property Proname As String
        Public Property Price As String
        Public Property Currency As String
        Public Property Images As String()
        Public Property NeedUploadImage As Boolean
        Public Property Attribute As Dictionary(Of String, List(Of String))
        Public Property Shopname As String
        Public Property Sketch As String
        Public Property Description As String
        Public Property PID As String
        Public Property Version As String = Erp_ServerV1.Version
        ''' <summary>
        ''' Maps each source image URL to the Content the server returned for it. Entries already
        ''' present are not uploaded again, and UploadImage uses the map to rewrite URLs.
        ''' </summary>
        Private ReadOnly Property AlreadUpLoadUrl As New Dictionary(Of String, String)
        ''' <summary>
        ''' Uploads all of the Inf's images as Subsidiary under the task name, choosing the base64
        ''' or URL uploader, and then replaces every variant image and page image URL with the
        ''' server's value. It returns False only when the uploader gave up on an image.
        ''' </summary>
        Friend Function UploadImage(ubase As Uri, uurl As Uri) As Boolean
            Dim func As Func(Of String, ImgType, List(Of ImageInfo), Uri, Boolean)
            Dim uri As Uri
            If NeedUploadImage Then
                uri = ubase
                func = AddressOf UploadImagesBase64
            Else
                uri = uurl
                func = AddressOf UploadImagesUrl
            End If
            If func.Invoke(Inf.TaskName, ImgType.Subsidiary, Inf.AllImagesWithInfo, uri) = False Then Return False
            ' Looks each URL up in the map, so every URL in the variants and page images must be
            ' among AllImagesWithInfo and uploaded; a missing key throws KeyNotFoundException.
            Dim deal As New SourceFunc(Of List(Of String), List(Of String))(Function(Source)
                                                                                Dim ret As New List(Of String)
                                                                                For Each url As String In Source
                                                                                    ret.Add(AlreadUpLoadUrl(url))
                                                                                Next
                                                                                Return ret
                                                                            End Function)
            If Products IsNot Nothing Then
                Dim variants As New List(Of VariantAttr)
                For Each Item In Products
                    ' Rewrites each variant's images on a clone and then swaps in the new list,
                    ' rather than assigning into the items taken from the Inf.
                    Dim copy = Item.Clone
                    copy.Images = deal(copy.Images)
                    variants.Add(copy)
                Next
                Products = variants
            End If
            If Images IsNot Nothing Then
                Images = deal(Images.ToList).ToArray
            End If
            Return True
        End Function
        ''' <summary>
        ''' For each image not yet mapped, it finds the local file through Config_PicPath,
        ''' optionally rescales it to JPEG, posts it as base64 with up to five attempts, and records
        ''' the returned Content. It returns False when five attempts fail on one image, or on UnVersion.
        ''' </summary>
        Private Function UploadImagesBase64(TaskName As String, ImgType As ImgType, Source As List(Of ImageInfo), Uri_Image As Uri) As Boolean
            ' UpSetting is never Nothing here, because the base64 uploader is chosen only when
            ' settings were given.
            Dim sizeMax As Integer = UpSetting.TargetSize
            Dim sizeMin As Integer = UpSetting.MinSize
            For Each Item In Source
                If AlreadUpLoadUrl.ContainsKey(Item.Url) = False Then
                    Dim picConfig = SingletonSqlObject(Of Config_PicPath).Instance
                    Dim localPath = Inf.GetImageSavePath(Item, picConfig.Platform, picConfig.TaskName, picConfig.Pid, picConfig.Main)
                    Dim fileName = IO.Path.GetFileName(localPath)
                    Log?.Invoke($"正在处理图片:{fileName}")
                    If IO.File.Exists(localPath) Then
                        Dim bytes As Byte()
                        If UpSetting.NeedChangeImage Then
                            Dim image As Drawing.Image
                            Try
                                ' GDI+ reports an unreadable or unsupported image file as
                                ' OutOfMemoryException; it is rethrown as a plain exception, which
                                ' Upload logs as a skip.
                                image = Drawing.Image.FromFile(localPath)
                            Catch ex As OutOfMemoryException
                                Throw New Exception("图片损坏")
                            End Try

                            ' Scales the longer side to TargetSize, then checks the shorter side.
                            ' Example: 400 wide by 1600 high with TargetSize 800 and MinSize 300
                            ' gives rate 0.5 and 200x800; 200 is below 300, so the rate becomes
                            ' 300/400 = 0.75, giving 300x1200. Small images are enlarged by the
                            ' same rule.
                            Dim len = Math.Max(image.Height, image.Width), rate As Double = sizeMax / len, aftSizeHeight = CInt(image.Height * rate), aftSizeWidth = CInt(image.Width * rate), min = Math.Min(aftSizeHeight, aftSizeWidth)
                            '放大后小于低于minsize
                            If min < sizeMin Then
                                ' Scaling the shorter side up to MinSize lets the longer side
                                ' exceed TargetSize.
                                len = Math.Min(image.Height, image.Width)
                                rate = sizeMin / len
                                aftSizeHeight = CInt(image.Height * rate)
                                aftSizeWidth = CInt(image.Width * rate)
                            End If
                            Dim bitmap As New Bitmap(width:=aftSizeWidth, height:=aftSizeHeight)
                            Dim g = Drawing.Graphics.FromImage(bitmap)
                            g.DrawImage(image, 0, 0, aftSizeWidth, aftSizeHeight)
                            '保存并释放
                            g.Dispose()
                            image.Dispose()
                            Dim stream As New IO.MemoryStream
                            bitmap.Save(stream, Drawing.Imaging.ImageFormat.Jpeg)
                            bitmap.Dispose()
                            bytes = stream.ToArray
                            stream.Dispose()
                        Else
                            Try
                                ' Without resizing, the file's bytes are sent unchanged, whatever
                                ' their format.
                                bytes = IO.File.ReadAllBytes(localPath)
                            Catch ex As Exception
                                Throw New Exception($"本地图片数据异常:{ex.Message}")
                            End Try
                        End If
                        Dim base64 = Convert.ToBase64String(bytes)
                        '上传图片基于Base64编码
                        Dim req = New Request_ImageBase64(Item.Url, TaskName, ImgType, base64)
                        ' The field name here is always "data", independent of the instance's
                        ' FieldName.
                        Dim pstr = String.Format("data={0}", Encode.Url_Encode(req.ToJson))
                        Dim attempt As Integer = 0
                        Dim rsp As Response = Nothing
                        ' Posts up to five times and stops early on ImgOK. UnVersion turns off the
                        ' owner's HasSize and leaves the loop at once, and UnSize throws, which
                        ' ends the whole product.
                        Do
                            attempt += 1
                            Log?.Invoke($"正在{If(attempt = 1, "", $"重试第{attempt}次")}上传图片数据:{fileName}")
                            Dim html = Mod_HTTP.GetHtml(Uri_Image.ToString(), Factory.Get_PostDataBuilder.Add(pstr))
                            rsp = Response.Analysis(html)
                            Select Case rsp(Prirezo)
                                Case Response.ResultEnum.ImgOK
                                    Log?.Invoke($"{If(attempt = 1, "", $"重试第{attempt}次")}上传图片数据成功")
                                Case Response.ResultEnum.UnVersion
                                    Prirezo.HasSize = False
                                    Exit Do
                                Case Else
                                    Log?.Invoke($"{If(attempt = 1, "", $"重试第{attempt}次")}上传图片数据失败:[{rsp(Prirezo).GetDescription}]")
                            End Select
                            ' Reading the state here has already set HasSize to False through
                            ' Result, so the next Upload call returns False before this exception
                            ' is even caught.
                            If rsp(Prirezo) = Response.ResultEnum.UnSize Then
                                Throw New Exception("用户空间不足,请删除无用资源或者升级配置")
                            End If
                        Loop Until rsp.SuccessImg(Prirezo) Or attempt >= 5
                        ' Reached after five tries without ImgOK, or at once on UnVersion; the
                        ' image is then not recorded. Example: failures on attempts one to four
                        ' and ImgOK on the fifth end the loop through SuccessImg, so this test is
                        ' false and the image is recorded.
                        If rsp.SuccessImg(Prirezo) = False Then
                            Log("上传图片数据失败:" & rsp(Prirezo).GetDescription)
                            Return False
                        End If
                        '上传成功
                        AlreadUpLoadUrl.Add(Item.Url, rsp.Content)
                    Else
                        ' A missing local file is only logged and adds no map entry.
                        Log("上传图片数据失败:请先下载图片")
                    End If
                End If
            Next
            Return True
        End Function
        ''' <summary>
        ''' Same retry loop and bookkeeping as the base64 uploader, but it sends only the source URL
        ''' and needs no local file.
        ''' </summary>
        Private Function UploadImagesUrl(TaskName As String, ImgType As ImgType, Source As List(Of ImageInfo), Uri_Image As Uri) As Boolean
            For Each Item In Source
                If AlreadUpLoadUrl.ContainsKey(Item.Url) = False Then
                    Dim req = New Request_ImageUrl(Item.Url, TaskName, ImgType)
                    Dim pstr = String.Format("data={0}", Encode.Url_Encode(req.ToJson))
                    Dim attempt As Integer = 0
                    Dim rsp As Response = Nothing
                    Do
                        attempt += 1
                        Log?.Invoke($"正在{If(attempt = 1, "", $"重试第{attempt}次")}上传图片URL:{Item}")
                        Dim html = Mod_HTTP.GetHtml(Uri_Image.ToString(), Factory.Get_PostDataBuilder.Add(pstr))
                        rsp = Response.Analysis(html)
                        Select Case rsp(Prirezo)
                            Case Response.ResultEnum.ImgOK
                                Log?.Invoke($"{If(attempt = 1, "", $"重试第{attempt}次")}上传图片URL成功")
                            Case Response.ResultEnum.UnVersion
                                Prirezo.HasSize = False
                                Exit Do
                            Case Else
                                Log?.Invoke($"{If(attempt = 1, "", $"重试第{attempt}次")}上传图片URL失败:[{rsp(Prirezo).GetDescription}]")
                        End Select
                        If rsp(Prirezo) = Response.ResultEnum.UnSize Then
                            Throw New Exception("用户空间不足,请删除无用资源或者升级配置")
                        End If
                    Loop Until rsp.SuccessImg(Prirezo) Or attempt >= 5
                    If rsp.SuccessImg(Prirezo) = False Then
                        Log.Invoke($"上传图片URL失败:{rsp(Prirezo).GetDescription}")
                        Return False
                    End If
                    '上传成功
                    AlreadUpLoadUrl.Add(Item.Url, rsp.Content)
                End If
            Next
            Return True
        End Function

    End Class
    ''' <summary>
    ''' Server reply: State holds an enum name parsed into ResultEnum on first read, and Content
    ''' holds a payload that callers read as nested JSON or an image URL depending on the call.
    ''' </summary>
    Public Class Response
        Inherits JsonObject(Of Response)
        Public Property State As String
        Public Property Content As String
        Private _res As ResultEnum
        Public Enum ResultEnum
            None = 0
            <EnumExtension.Description("未知原因")> Unknown = 1
            <EnumExtension.Description("用户后台空间已满")> UnSize = 2
            <EnumExtension.Description("字段不合法")> UnField = 3
            <EnumExtension.Description("提交参数有误")> UnParameter = 4
            <EnumExtension.Description("用户名错误")> UnUser = 5
            <EnumExtension.Description("密码校验失败")> UnPassword = 6
            <EnumExtension.Description("版本对接错误")> UnVersion = 7
            <EnumExtension.Description("网络异常")> UnNet = 8
            <EnumExtension.Description("数据解析出错")> FailAnalysis = 9
            <EnumExtension.Description("提交成功")> Ok = 10
            <EnumExtension.Description("当前产品需翻译数据")> TranslateProduce = 11
            <EnumExtension.Description("当前产品不存在")> UnTranslateNoProduce = 12
            <EnumExtension.Description("当前产品未审核")> UnTranslateNoAudit = 13
            <EnumExtension.Description("翻译产品数据上传成功")> TranslateOK = 14
            <EnumExtension.Description("当前产品语言已翻译")> TranslateOKed = 14
            '标题检测
            <EnumExtension.Description("标题允许插入")> TitleOK = 15
            <EnumExtension.Description("标题重复")> TitleRepetition = 16
            <EnumExtension.Description("标题为空")> TitleNull = 17
            <EnumExtension.Description("标题出现违禁词")> TitleProhibitedWords = 18

            <EnumExtension.Description("提交成功")> ImgOK = 19
            <EnumExtension.Description("图片提交失败")> UnImage = 20

            '产品上传
            <EnumExtension.Description("上传产品不存在")> UnNoProduce = 21
            <EnumExtension.Description("同步存在产品")> UploadProduce = 22
            <EnumExtension.Description("没有可上传店铺")> UnStore = 23
            <EnumExtension.Description("已查询到传店铺信息参数")> UploadStore = 24

            <EnumExtension.Description("没有上传结果集")> NoUploadLog = 25
            <EnumExtension.Description("获取上传结果集成功")> UploadLog = 26

            <EnumExtension.Description("没有选择删除结果集记录")> NoChooseLog = 27

            <EnumExtension.Description("亚马逊订单已存在")> OrderExist = 28
            <EnumExtension.Description("亚马逊订单已失效")> OrderCanceled = 29
            <EnumExtension.Description("亚马逊订单商品不存在")> UnOrderGood = 30
        End Enum
        ''' <summary>
        ''' Default property, so rsp(x) parses State case-insensitively on the first read and caches
        ''' it. Enum.Parse also accepts numbers, so "7" gives UnVersion, and it throws on unknown
        ''' names or null. Only the first read updates the given instance's HasSize.
        ''' </summary>
        Default Public ReadOnly Property Result(prirezo As Erp_ServerV1) As ResultEnum
            Get
                If _res = ResultEnum.None Then
                    _res = [Enum].Parse(GetType(ResultEnum), State, True)
                    '缺少尺寸参数时无法判断标题是否合法
                    prirezo.HasSize = _res <> ResultEnum.UnSize
                End If
                Return _res
            End Get
        End Property
        Public Sub New()
            _res = ResultEnum.None
        End Sub
        Private Sub New(content As String)
            _res = ResultEnum.None
            State = content
        End Sub
        ''' <summary>
        ''' One shared object for every unreadable reply. Its cached result means only the first
        ''' read anywhere in the process updates a HasSize through it.
        ''' </summary>
        Private Shared ReadOnly NullResponse As New Response(ResultEnum.FailAnalysis.ToString)
        ''' <summary>
        ''' When DeserializeSafety yields Nothing, the shared FailAnalysis response is returned, so
        ''' callers always get an object to read.
        ''' </summary>
        Public Shared Function Analysis(rsp As String) As Response
            Dim ret = DeserializeSafety(rsp)
            Return If(ret Is Nothing, NullResponse, ret)
        End Function
        ''' <summary>
        ''' Each Success property compares against a single state and triggers the same parse and
        ''' HasSize update as the indexer.
        ''' </summary>
        Friend ReadOnly Property Success(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.Ok
            End Get
        End Property
        Friend ReadOnly Property SuccessImg(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.ImgOK
            End Get
        End Property
        Friend ReadOnly Property SuccessTranslate(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.TranslateOK
            End Get
        End Property
        Friend ReadOnly Property SuccessTranslateProduce(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.TranslateProduce
            End Get
        End Property
        Friend ReadOnly Property SuccessUploadProduce(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.UploadProduce
            End Get
        End Property
        Friend ReadOnly Property SuccessUploadLog(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.UploadLog
            End Get
        End Property
        Friend ReadOnly Property SuccessUploadStore(prirezo As Erp_ServerV1) As Boolean
            Get
                Return Result(prirezo) = ResultEnum.UploadStore
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Numeric values sent in image requests; this class only ever sends Subsidiary.
    ''' </summary>
    Public Enum ImgType
        Main = 1
        Subsidiary = 2
    End Enum
    ''' <summary>
    ''' Fetches upload shops of the given type. The list is filled only on the UploadStore state,
    ''' after Content is parsed as nested JSON.
    ''' </summary>
    Public Function GetUploadShop(type As StoreType) As Tuple(Of Boolean, String, List(Of Shop))
        Dim req = New Request_GetUploadStore(type:=type)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_GetUploadStore.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.SuccessUploadStore(Me)
        Dim ret As List(Of Shop) = Nothing
        Select Case state
            Case Response.ResultEnum.UploadStore
                ret = JsonObject.DeserializeSafety(Of List(Of Shop))(rsp.Content)
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription, ret)
    End Function
    ''' <summary>
    ''' Shop record from the server exposed as INF_ShopInfo; the marketplace is resolved from the
    ''' marketplace id and the shop's two key fields.
    ''' </summary>
    Public Class Shop
        Implements INF_ShopInfo
        Public id As Integer
        Public name As String
        Public org As String
        Public nation_short As String
        Public nation As String
        Public Property marketplace As String
        Public Property seller_id As String Implements INF_ShopInfo.SellerID
        Public Property mws_auth_token As String Implements INF_ShopInfo.MwsAuthToken
        Public aws_access_key As String
        Public secret_key As String

        Private ReadOnly Property Shop_MarketPlace As INF_MarketPlace Implements INF_ShopInfo.MarketPlace
            Get
                ' Resolved again on every read; nothing is cached.
                Return Imp_MarketPlace.GetMarketPlaceByID(marketplace, aws_access_key, secret_key)
            End Get
        End Property
        ''' <summary>
        ''' Lists and combo boxes that show items through ToString display the shop name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class
    ''' <summary>
    ''' Order body: the whole Shop object plus the caller's order text and the version.
    ''' </summary>
    Public Class Request_Order
        Inherits JsonObject(Of Request_Order)
        Public Shop As Shop
        Public OrderInfo As String
        Public Version As String = Erp_ServerV1.Version
        Public Sub New(shop As Shop, orderInfo As String)
            Me.Shop = shop
            Me.OrderInfo = orderInfo
        End Sub
    End Class
    ''' <summary>
    ''' Body carrying only the version, for calls that need no parameters, such as GetReports.
    ''' </summary>
    Public Class Request_Null
        Inherits JsonObject(Of Request_Null)
        Public Version As String = Erp_ServerV1.Version
    End Class
    Public Class Request_ImageBase64
        Inherits JsonObject(Of Request_ImageBase64)
        Private Const DefaultFormat As String = "jpg"
        Public TaskName As String
        Public ImgType As ImgType
        Public Sub New(url As String, TaskName As String, ImgType As ImgType, imagesBase64 As String)
            Me.Url = url
            Me.ImagesBase64 = imagesBase64
            Me.TaskName = TaskName
            Me.ImgType = ImgType
        End Sub
        Public Property Url As String
        Public Property ImagesBase64 As String
        ''' <summary>
        ''' Always ".jpg", including when the raw file bytes are sent without re-encoding.
        ''' </summary>
        Public Property Extension As String = $".{DefaultFormat}"
        Public Property Version As String = Erp_ServerV1.Version
    End Class
    Public Class Request_ImageUrl
        Inherits JsonObject(Of Request_ImageUrl)
        Public Sub New(url As String, TaskName As String, ImgType As ImgType)
            Me.Url = url
            Me.TaskName = TaskName
            Me.ImgType = ImgType
        End Sub
        Public Property Url As String
        Public TaskName As String
        Public ImgType As ImgType
        Public Property Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' data is the caller's JSON text stored as a string field, so it is JSON inside JSON in the
    ''' posted body.
    ''' </summary>
    Public Class Request_Report
        Inherits JsonObject(Of Request_Report)
        Public guid, lang, data As String
        Public Sub New(guid As String, lang As String, data As String)
            Me.guid = guid
            Me.lang = lang
            Me.data = data
        End Sub
        Public Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' Report row from the server. Analysis must be called after deserialising to fill INF_Report;
    ''' until then each display property returns a placeholder equal to its own name, with progress
    ''' 0 and color White.
    ''' </summary>
    Public Class Report
        Inherits JsonObject(Of Report)
        Public id As String
        Public guid As String
        Public lang As String
        Public data As String
        Private INF_Report As INF_Report
        Public Sub Analysis()
            ' Parses the data text through the shared TarckReport singleton; calling it again
            ' reparses and replaces the earlier result.
            INF_Report = SingletonOtherObject(Of Imp_Amazon.TarckReport).Instance.Analysis(data)
        End Sub
        <UIAdapter(True, Sort:=0, Title:="标题", Width:=280)> ReadOnly Property Title As String
            Get
                Return If(INF_Report Is Nothing, "Title", INF_Report.Title)
            End Get
        End Property
        <UIAdapter("价格", 70)> ReadOnly Property Price As String
            Get
                Return If(INF_Report Is Nothing, "Price", INF_Report.Price)
            End Get
        End Property
        <UIAdapter("上传时间", 120)> ReadOnly Property Time As String
            Get
                Return If(INF_Report Is Nothing, "Time", INF_Report.Time)
            End Get
        End Property
        <UIAdapter("状态", 100)> ReadOnly Property UIresult As String
            Get
                Return If(INF_Report Is Nothing, "UIresult", INF_Report.UIresult)
            End Get
        End Property
        <UIAdapter(True, Width:=100, Title:="进度")> ReadOnly Property ProgressValue As Integer
            Get
                Return If(INF_Report Is Nothing, 0, INF_Report.ProgressValue)
            End Get
        End Property
        ''' <summary>
        ''' Maps the report state color to a row color; Red becomes the lighter 255,128,128, and
        ''' unknown values fall back to White.
        ''' </summary>
        <ColorAttribute(True)> ReadOnly Property Color As Drawing.Color
            Get
                If INF_Report Is Nothing Then Return Drawing.Color.White
                Select Case INF_Report.Color
                    Case StateColor.Red : Return Drawing.Color.FromArgb(255, 128, 128)
                    Case StateColor.Green : Return Drawing.Color.LimeGreen
                    Case StateColor.Yellow : Return Drawing.Color.Yellow
                    Case Else : Return Drawing.Color.White
                End Select
            End Get
        End Property
        ReadOnly Property NeedUpdate As String
            Get
                Return If(INF_Report Is Nothing, False, INF_Report.NeedUpdate)
            End Get
        End Property
        ''' <summary>
        ''' Free slot for the caller; nothing in this class reads it.
        ''' </summary>
        Public Property Tag As Object
    End Class
    Public Class Request_EdtReport
        Inherits JsonObject(Of Request_EdtReport)
        Sub New(id As Integer, states As String, data As String)
            Me.id = id
            status = CInt(states)
            Me.data = data
        End Sub
        Public id, status As Integer
        Public data As String
        Public Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' Delete request: DelByID sends the ids listed, and DELALL sends type 2 with null ids.
    ''' </summary>
    Public Class Request_DelReport
        Inherits JsonObject(Of Request_DelReport)
        Public type As EnumType
        Public ids() As Integer
        Sub New(type As EnumType, ids() As Integer)
            Me.type = type
            Me.ids = ids
        End Sub
        Public Enum EnumType
            DelByID = 1
            DELALL = 2
        End Enum
        Public Version As String = Erp_ServerV1.Version
    End Class
#Region "下载管理"
    Private ReadOnly Uri_GetUploadProduce As Uri
    Private ReadOnly Uri_GetUploadStore As Uri
    Public Class Request_GetUploadStore
        Inherits JsonObject(Of Request_GetUploadStore)
        Public type As StoreType
        Sub New(type As StoreType)
            Me.type = type
        End Sub
        Public Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' Shared by GetUploadProduce and GetTranslateProduce; both send the instance language.
    ''' </summary>
    Public Class Request_GetProduce
        Inherits JsonObject(Of Request_GetProduce)

        Public Sub New(guid As String, lang As String)
            Me.guid = guid
            Me.lang = lang
        End Sub

        Public guid As String
        Public lang As String
        Public Version As String = Erp_ServerV1.Version
    End Class
    ''' <summary>
    ''' The only store type defined; it is sent as 1.
    ''' </summary>
    Public Enum StoreType
        Wms = 1
    End Enum
#End Region
#Region "翻译"
    Private ReadOnly Uri_GetTranslateProduce As Uri
    ''' <summary>
    ''' Fetches a product's texts for translation. The product is filled only on TranslateProduce,
    ''' and its lang is then set from this instance.
    ''' </summary>
    Public Function GetTranslateProduce(guid As String) As Tuple(Of Boolean, String, TranslateProduce)
        Dim req = New Request_GetProduce(guid, lang)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_GetTranslateProduce.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.SuccessTranslateProduce(Me)
        Dim ret As TranslateProduce = Nothing
        Select Case state
            Case Response.ResultEnum.TranslateProduce
                Dim str = CType(rsp.Content, Sy.String)
                ' Cuts the nested JSON at the first ,"lang": and closes the brace, dropping lang
                ' and every key after it. Example:
                ' {"guid":"g","proname":"p","lang":"en","sketch":"s"} becomes
                ' {"guid":"g","proname":"p"}.
                Dim langKey = ",""lang"":"
                If str.Contains(langKey) Then
                    str = str.BeforeFirst(langKey) & "}"
                End If
                ret = JsonOtherObject(Of TranslateProduce).DeserializeSafety(CStr(str))
                ret?.Setlange(lang)
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription, ret)
    End Function
    Private ReadOnly Uri_SetTranslateProduce As Uri
    ''' <summary>
    ''' Posts the translation object as is and returns only the state's description; success
    ''' corresponds to TranslateOK.
    ''' </summary>
    Public Function SetTranslateProduce(TranslateProduce As TranslateProduce) As String
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(TranslateProduce.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_SetTranslateProduce.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.SuccessTranslate(Me)
        Select Case state
            Case Response.ResultEnum.TranslateOK
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return state.GetDescription
    End Function
    ''' <summary>
    ''' Translation payload sent back by SetTranslateProduce; lang is the instance language set
    ''' after fetching.
    ''' </summary>
    Public Class TranslateProduce
        Inherits JsonObject(Of TranslateProduce)
        Public guid As String
        Public lang As String
        Public targetlang As String
        Public Version As String = Erp_ServerV1.Version
        Public proname As String
        Public content As String
        Public keywords As String
        Public sketch As String
        Public Property Shuxing As Dictionary(Of String, Phpshuxing)
        Public Sub Setlange(lang As String)
            Me.lang = lang
        End Sub
        ''' <summary>
        ''' MemberwiseClone shares the dictionary, so it is rebuilt with cloned entries; editing a
        ''' clone's variant names leaves the original unchanged.
        ''' </summary>
        Public Function Clone() As TranslateProduce
            Dim ret = DirectCast(MemberwiseClone(), TranslateProduce)
            If Shuxing IsNot Nothing Then
                ret.Shuxing = New Dictionary(Of String, Phpshuxing)
                For Each kv In Shuxing
                    ret.Shuxing.Add(kv.Key, kv.Value.Clone)
                Next
            End If
            Return ret
        End Function
    End Class
    ''' <summary>
    ''' Variant name entry in a translation; its fields are a number and a string, so a memberwise
    ''' copy is enough for Clone.
    ''' </summary>
    Public Class Phpshuxing
        Public serial As Integer
        Public cname As String
        Public Function Clone() As Phpshuxing
            Return DirectCast(MemberwiseClone(), Phpshuxing)
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Submits an order for a shop. It returns whether the state was Ok plus the state's
    ''' description, and latches GoOn off on UnVersion or UnUser.
    ''' </summary>
    Public Function UploadOrder(orderShop As Shop, orderInfo As String) As Tuple(Of Boolean, String)
        Dim req = New Request_Order(orderShop, orderInfo)
        Dim p = String.Format("{0}={1}", FieldName, Encode.Url_Encode(req.ToJson))
        Dim html = Mod_HTTP.TryGetHtml(Uri_UpLoadOrder.ToString(), Factory.Get_PostDataBuilder.Add(p))
        Dim rsp = Response.Analysis(html)
        Dim state = rsp(Me)
        Dim flag = rsp.Success(Me)

        Select Case state
            Case Response.ResultEnum.UnVersion
                GoOnVersion = False
            Case Response.ResultEnum.UnUser
                GoOnUser = False
        End Select
        Return Tuple.Create(flag, state.GetDescription)
    End Function
    ''' <summary>
    ''' Set only by the language constructor, like the report URIs below; on instances from the
    ''' upload constructor they are Nothing.
    ''' </summary>
    Private ReadOnly Uri_UpLoadOrder As Uri


    Private ReadOnly Uri_Report As Uri
    Private ReadOnly Uri_AddReport As Uri
    Private ReadOnly Uri_DelReport As Uri
    Private ReadOnly Uri_EdtReport As Uri
End Class
