' Stand-in for the back-office (ERP) server that Erp2 uploads collected products to and whose page
' Frm_ErpWeb shows: the V1 upload page (Erp_ServerV1.Upload) and the V2 API (Erp_ServerV2.PostData
' and the AbsApi requests). It keeps its data as JSON files in a folder and answers from them.
'
' Start:   mono stubs/ErpServer/bin/Debug/ErpServer.exe <data folder> [port]   (default port 10190)
'          Listens on http://127.0.0.1:<port>/ only, until the process ends.
' Data folder, one JSON array per file (a missing file is an empty one):
'   products.json   {ID, Name, price, Currency, Attribute {name: [values]}, Description, Category,
'                    keywords [], BulletPoint [], fromurl, platform, shopname, PID, guid,
'                    Images [image ID], Products [{Values [option index per attribute], Price,
'                    Images [image ID]}], Translations {lang: {Name, Desc, Keywords, Sketch}}, fanyi}
'   images.json     {ID, Path, Source, TaskName, ImgType, Size}; images/<ID><ext> holds the bytes of
'                   an image sent as base64
'   shops.json      {id, name, org, nation_short, nation, marketplace, SellerID, MwsAuthToken,
'                    aws_access_key, secret_key}                                  (written by hand)
'   senders.json    {Name, Mail, PostalCode, PhoneNumber, Province, City, Region, Address} (by hand)
'   logistics.json  carrier parameters {ID, CustomizeName, Name, Sign, Remark, Data}       (by hand)
'   orders.json     {id, shop_id, order_no, user_name, receiver_* ..., order_total, coin,
'                    Products [{id, order_id, order_no, proname, asin, num, price, product_money,
'                    coin, url, shop_id}]}
'   reports.json, logisticsreports.json   {id, guid, lang, data, status}
'
' V1: POST /api/product/upload.html?...&action=<action>, body data=<URL-encoded JSON>, each with
'     Version "20190307115800" (else UnVersion); answer {"State":"<ResultEnum name>","Content":"<text>"}
'   check       {Title}                     TitleOK, TitleNull, or TitleRepetition (a product of that name)
'   imageurl    {Url, TaskName, ImgType}    ImgOK, Content = the image's path here (/upload/images/<ID><ext>)
'   imagebase64 {..., ImagesBase64, Extension}   the same; UnImage when the base64 is unreadable
'   product     {Proname, Price, Currency, Images [paths], Products [{IDS, Price, Images}], Attribute,
'                Keywords, Sketch, Description, Category, Url, Platform, Shopname, PID}
'               Ok, Content = the product ID; UnField without a name or with an image not stored here
' V2: POST /api/<action>?version=20190718171819&t=<time>, Cookie PHPSESSID=<session>, body
'     data=<URL-encoded JSON>; answer {"Result":<code>,"Data":"<JSON text>"}: 1000 success, 1004 no
'     session, 1001 another version, 1003 unreadable data, unknown action or id, 1002 a field missing
'   product/getUploadProduct {ID}           the product, with AllImgs {image ID: URL}; 9091 no such product
'   product/translation {ID}                {ID, Name, Desc, Keywords, Sketch}; 7001 no such product
'   product/translationProduct {TargetLang, ID, Name, Desc, Keywords, Sketch}   kept in Translations
'   order/getStoreList {type}               the shops
'   order/upload {Sid, OrderInfo}           OrderInfo is the MWS order JSON (OrderBasic, OrderMessage); it
'                                           is kept as an order of shop Sid (again: replaced); Data = its id
'   order/get {ID, Type}                    the order of that id (or order_no)
'   sender/get, logistics/get               the senders, the carrier parameters
'   report/add {pid, data}                  Data = the new id; report/get: all; report/edt {id, status,
'                                           data}; report/del {type 1: the ids, 2: all, ids}
'   logisticsreport/add|get|edt             as report/*, on logisticsreports.json
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module Program
    Public Const DefaultPort As Integer = 10190

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: ErpServer.exe <data folder> [port]")
            Environment.Exit(2)
        End If
        Dim port = If(args.Length > 1, Integer.Parse(args(1)), DefaultPort)
        Start(args(0), port)
        Console.WriteLine($"Back-office server stand-in on http://127.0.0.1:{port}/ with the data of {Path.GetFullPath(args(0))}")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves the data folder on 127.0.0.1:port in the background; Stop the listener to end it.</summary>
    Public Function Start(folder As String, port As Integer) As HttpListener
        Dim office As New BackOffice(folder, $"http://127.0.0.1:{port}")
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Dim worker As New Thread(Sub() Serve(listener, office)) With {.IsBackground = True}
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener, office As BackOffice)
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Return
            End Try
            Try
                ' The form is read without System.Web: under Mono its HttpUtility puts ASP.NET's configuration
                ' in place of the process's own, and the tests run this stand-in beside the program's WCF clients.
                Dim form As New Specialized.NameValueCollection
                Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    For Each pair In reader.ReadToEnd().Split("&"c).Select(Function(p) p.Split({"="c}, 2))
                        If pair(0) <> "" Then form.Add(WebUtility.UrlDecode(pair(0)), WebUtility.UrlDecode(If(pair.Length > 1, pair(1), "")))
                    Next
                End Using
                Dim data = BackOffice.Parse(form("data"))
                Dim where = ctx.Request.Url.AbsolutePath
                Dim answer = ""
                If where = "/api/product/upload.html" Then
                    answer = office.V1(ctx.Request.QueryString("action"), data)
                ElseIf where.StartsWith("/api/") Then
                    answer = office.V2(where.Substring(5), ctx.Request.Headers("Cookie"), ctx.Request.QueryString("version"), data)
                Else
                    ctx.Response.StatusCode = 404
                End If
                Console.WriteLine($"{ctx.Request.Url.PathAndQuery} -> {If(answer.Length > 200, answer.Substring(0, 200) & "...", answer)}")
                Dim bytes = Encoding.UTF8.GetBytes(answer)
                ctx.Response.ContentType = "application/json; charset=utf-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString)
                ctx.Response.StatusCode = 500
            Finally
                ctx.Response.Close()
            End Try
        Loop
    End Sub
End Module

''' <summary>The back office's data folder and its answers to the V1 and V2 requests.</summary>
Friend Class BackOffice
    Private Const V1Version As String = "20190307115800"
    Private Const V2Version As String = "20190718171819"
    Private ReadOnly Folder As String
    ''' <summary>The server's own address, before the paths of its images.</summary>
    Private ReadOnly Base As String

    ''' <summary>A V2 request refused with this code.</summary>
    Private Class Refusal
        Inherits Exception
        Public ReadOnly Code As Integer
        Public Sub New(code As Integer)
            Me.Code = code
        End Sub
    End Class

    Public Sub New(folder As String, base As String)
        Me.Folder = folder
        Me.Base = base
        Directory.CreateDirectory(Path.Combine(folder, "images"))
    End Sub

    ''' <summary>The posted JSON; Nothing when there is none or it is unreadable.</summary>
    Public Shared Function Parse(json As String) As JToken
        Try
            Return If(String.IsNullOrEmpty(json), Nothing, JToken.Parse(json))
        Catch ex As JsonException
            Return Nothing
        End Try
    End Function

    Public Function V1(action As String, req As JToken) As String
        If TypeOf req IsNot JObject Then Return Answer("UnParameter")
        If CStr(req("Version")) <> V1Version Then Return Answer("UnVersion")
        Select Case action
            Case "check"
                Dim title = CStr(req("Title"))
                If String.IsNullOrWhiteSpace(title) Then Return Answer("TitleNull")
                If Load("products").Any(Function(p) CStr(p("Name")) = title) Then Return Answer("TitleRepetition")
                Return Answer("TitleOK")
            Case "imageurl", "imagebase64"
                Dim source = CStr(req("Url"))
                If String.IsNullOrEmpty(source) Then Return Answer("UnField")
                Dim images = Load("images")
                Dim known = images.FirstOrDefault(Function(i) CStr(i("Source")) = source)
                If known IsNot Nothing Then Return Answer("ImgOK", CStr(known("Path")))
                Dim id = NextId(images, "ID"), ext = ".jpg", size = 0
                If action = "imagebase64" Then
                    Dim bytes As Byte()
                    Try
                        bytes = Convert.FromBase64String(CStr(req("ImagesBase64")))
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentNullException
                        Return Answer("UnImage")
                    End Try
                    ext = If(CStr(req("Extension")), ext)
                    File.WriteAllBytes(Path.Combine(Folder, "images", id & ext), bytes)
                    size = bytes.Length
                End If
                Dim stored = $"/upload/images/{id}{ext}"
                images.Add(New JObject From {{"ID", id}, {"Path", stored}, {"Source", source}, {"TaskName", req("TaskName")}, {"ImgType", req("ImgType")}, {"Size", size}})
                Save("images", images)
                Return Answer("ImgOK", stored)
            Case "product"
                Dim name = CStr(req("Proname"))
                If String.IsNullOrWhiteSpace(name) Then Return Answer("UnField")
                Dim images = Load("images")
                ' The image paths this server gave, as image IDs; Nothing when one is not stored here.
                Dim ids = Function(paths As JToken) As JArray
                              Dim found = ArrayOf(paths).Select(Function(p) images.FirstOrDefault(Function(i) CStr(i("Path")) = CStr(p))).ToList
                              Return If(found.Contains(Nothing), Nothing, New JArray(found.Select(Function(i) CStr(i("ID")))))
                          End Function
                Dim pageImages = ids(req("Images"))
                Dim variants As New JArray
                For Each v In ArrayOf(req("Products"))
                    Dim variantImages = ids(v("Images"))
                    If variantImages Is Nothing Then Return Answer("UnField")
                    variants.Add(New JObject From {{"Values", v("IDS")}, {"Price", Num(v("Price"))}, {"Images", variantImages}})
                Next
                If pageImages Is Nothing Then Return Answer("UnField")
                Dim products = Load("products")
                Dim id = NextId(products, "ID")
                Dim sketch = If(CStr(req("Sketch")), "").Split({"<br>", "<br/>", vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                products.Add(New JObject From {
                    {"ID", id}, {"Name", name}, {"price", Num(req("Price"))}, {"Currency", req("Currency")},
                    {"Attribute", req("Attribute")}, {"Description", req("Description")}, {"Category", req("Category")},
                    {"keywords", req("Keywords")}, {"BulletPoint", New JArray(sketch)}, {"fromurl", req("Url")},
                    {"platform", req("Platform")}, {"shopname", req("Shopname")}, {"PID", req("PID")},
                    {"guid", Guid.NewGuid.ToString}, {"Images", pageImages}, {"Products", variants}})
                Save("products", products)
                Return Answer("Ok", id.ToString)
            Case Else
                Return Answer("UnParameter")
        End Select
    End Function

    Public Function V2(action As String, cookie As String, version As String, req As JToken) As String
        Dim session = RegularExpressions.Regex.Match(If(cookie, ""), "PHPSESSID=([^;]*)").Groups(1).Value.Trim
        If session = "" Then Return Reply(1004)
        If version <> V2Version Then Return Reply(1001)
        Try
            Return Reply(1000, Act(action, req))
        Catch ex As Refusal
            Return Reply(ex.Code)
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            Return Reply(1003)
        End Try
    End Function

    ''' <summary>What a V2 action gives back (Nothing: no data); a Refusal when it is refused.</summary>
    Private Function Act(action As String, req As JToken) As JToken
        Select Case action
            Case "product/getUploadProduct"
                Dim p = Find(Load("products"), "ID", Field(req, "ID"), 9091)
                Dim images = Load("images")
                Dim all As New JObject
                For Each key In ArrayOf(p("Images")).Concat(ArrayOf(p("Products")).SelectMany(Function(v) ArrayOf(v("Images")))).Select(Function(k) CStr(k)).Distinct
                    Dim image = images.FirstOrDefault(Function(i) CStr(i("ID")) = key)
                    If image IsNot Nothing Then all(key) = Base & CStr(image("Path"))
                Next
                p("AllImgs") = all
                Return p
            Case "product/translation"
                Dim p = Find(Load("products"), "ID", Field(req, "ID"), 7001)
                Return New JObject From {{"ID", CStr(p("ID"))}, {"Name", p("Name")}, {"Desc", p("Description")}, {"Keywords", p("keywords")}, {"Sketch", p("BulletPoint")}}
            Case "product/translationProduct"
                Dim products = Load("products")
                Dim lang = CStr(Field(req, "TargetLang"))
                Dim p = Find(products, "ID", Field(req, "ID"), 7001)
                Dim translations = TryCast(p("Translations"), JObject)
                If translations Is Nothing Then
                    translations = New JObject
                    p("Translations") = translations
                End If
                translations(lang) = New JObject From {{"Name", req("Name")}, {"Desc", req("Desc")}, {"Keywords", req("Keywords")}, {"Sketch", req("Sketch")}}
                p("fanyi") = String.Join(",", translations.Properties.Select(Function(t) t.Name))
                Save("products", products)
                Return Nothing
            Case "order/getStoreList"
                Return Load("shops")
            Case "order/upload"
                Dim sid = CInt(Field(req, "Sid"))
                Find(Load("shops"), "id", sid)
                Dim message = TryCast(Parse(CStr(Field(req, "OrderInfo"))), JObject)
                If message Is Nothing Then Throw New Refusal(1003)
                Dim order = ToOrder(message, sid)
                Dim orders = Load("orders")
                Dim same = orders.FirstOrDefault(Function(o) CInt(o("shop_id")) = sid AndAlso CStr(o("order_no")) = CStr(order("order_no")))
                order("id") = If(same Is Nothing, NextId(orders, "id"), CInt(same("id")))
                same?.Remove()
                For Each item In order("Products")
                    item("order_id") = order("id")
                Next
                orders.Add(order)
                Save("orders", orders)
                Return order("id")
            Case "order/get"
                Dim id = CStr(Field(req, "ID"))
                Dim order = Load("orders").FirstOrDefault(Function(o) CStr(o("id")) = id OrElse CStr(o("order_no")) = id)
                If order Is Nothing Then Throw New Refusal(1003)
                Return order
            Case "sender/get"
                Return Load("senders")
            Case "logistics/get"
                Return Load("logistics")
            Case "report/add", "logisticsreport/add"
                Dim items = Load(Reports(action))
                Dim id = NextId(items, "id")
                items.Add(New JObject From {{"id", id}, {"guid", Field(req, "pid")}, {"lang", ""}, {"data", Field(req, "data")}, {"status", 0}})
                Save(Reports(action), items)
                Return id
            Case "report/get", "logisticsreport/get"
                Return Load(Reports(action))
            Case "report/edt", "logisticsreport/edt"
                Dim items = Load(Reports(action))
                Dim report = Find(items, "id", Field(req, "id"))
                report("status") = Field(req, "status")
                report("data") = Field(req, "data")
                Save(Reports(action), items)
                Return Nothing
            Case "report/del"
                Dim items = Load("reports")
                Select Case CInt(Field(req, "type"))
                    Case 1
                        Dim ids = ArrayOf(Field(req, "ids")).Select(Function(i) CStr(i)).ToList
                        For Each report In items.Where(Function(r) ids.Contains(CStr(r("id")))).ToList
                            report.Remove()
                        Next
                    Case 2
                        items.Clear()
                    Case Else
                        Throw New Refusal(1003)
                End Select
                Save("reports", items)
                Return Nothing
            Case Else
                Throw New Refusal(1003)
        End Select
    End Function

    ''' <summary>The order as order/get gives it (the program's OrderInfoData), from the MWS order.</summary>
    Private Shared Function ToOrder(message As JObject, shop As Integer) As JObject
        Dim basic = TryCast(message("OrderBasic"), JObject)
        If basic Is Nothing Then Throw New Refusal(1002)
        Dim address = Member(basic, "ShippingAddress"), total = Member(basic, "OrderTotal")
        Dim lines = {"AddressLine1", "AddressLine2", "AddressLine3"}.Select(Function(k) CStr(Member(address, k))).Where(Function(l) Not String.IsNullOrEmpty(l))
        Dim products As New JArray
        For Each item In ArrayOf(message("OrderMessage"))
            Dim count = CInt(Num(Member(item, "QuantityOrdered"))), money = Num(Member(Member(item, "ItemPrice"), "Amount"))
            products.Add(New JObject From {
                {"id", products.Count + 1}, {"order_no", basic("AmazonOrderId")}, {"proname", Member(item, "Title")},
                {"asin", Member(item, "ASIN")}, {"num", count}, {"price", If(count = 0, money, money / count)},
                {"product_money", money}, {"coin", Member(Member(item, "ItemPrice"), "CurrencyCode")},
                {"url", Member(item, "Url")}, {"shop_id", shop}})
        Next
        Return New JObject From {
            {"shop_id", shop}, {"order_no", basic("AmazonOrderId")}, {"user_name", basic("BuyerName")},
            {"receiver_email", basic("BuyerEmail")}, {"receiver_name", Member(address, "Name")},
            {"receiver_phone", Member(address, "Phone")}, {"receive_nation_short", Member(address, "CountryCode")},
            {"receive_nation", Member(address, "CountryCode")}, {"receiver_province", Member(address, "StateOrRegion")},
            {"receiver_city", Member(address, "City")}, {"receiver_district", Member(address, "District")},
            {"receiver_address", String.Join(" ", lines)}, {"receiver_zip", Member(address, "PostalCode")},
            {"order_total", Num(Member(total, "Amount"))}, {"coin", Member(total, "CurrencyCode")},
            {"product_num", products.Count}, {"Products", products}}
    End Function

    Private Shared Function Reports(action As String) As String
        Return If(action.StartsWith("report/"), "reports", "logisticsreports")
    End Function

    ''' <summary>A field the V2 request must give: 1003 without a request, 1002 without the field.</summary>
    Private Shared Function Field(req As JToken, name As String) As JToken
        If TypeOf req IsNot JObject Then Throw New Refusal(1003)
        Dim value = DirectCast(req, JObject).GetValue(name, StringComparison.OrdinalIgnoreCase)
        If value Is Nothing OrElse value.Type = JTokenType.Null OrElse (value.Type = JTokenType.String AndAlso CStr(value) = "") Then Throw New Refusal(1002)
        Return value
    End Function

    ''' <summary>The item whose key is value; a Refusal with code missing when there is none.</summary>
    Private Shared Function Find(items As JArray, key As String, value As JToken, Optional missing As Integer = 1003) As JObject
        Dim found = items.FirstOrDefault(Function(i) CStr(i(key)) = CStr(value))
        If found Is Nothing Then Throw New Refusal(missing)
        Return DirectCast(found, JObject)
    End Function

    Private Shared Function Member(t As JToken, key As String) As JToken
        Return If(TypeOf t Is JObject, t(key), Nothing)
    End Function

    Private Shared Function ArrayOf(t As JToken) As IEnumerable(Of JToken)
        Return If(TypeOf t Is JArray, t, Enumerable.Empty(Of JToken))
    End Function

    Private Shared Function Num(t As JToken) As Double
        Dim value As Double
        Double.TryParse(If(t Is Nothing OrElse t.Type = JTokenType.Null, "", t.ToString), NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    Private Shared Function NextId(items As JArray, key As String) As Integer
        Return If(items.Count = 0, 1, items.Max(Function(i) CInt(i(key))) + 1)
    End Function

    Private Function Load(name As String) As JArray
        Dim stored = Path.Combine(Folder, name & ".json")
        Return If(File.Exists(stored), JArray.Parse(File.ReadAllText(stored, Encoding.UTF8)), New JArray)
    End Function

    Private Sub Save(name As String, items As JArray)
        File.WriteAllText(Path.Combine(Folder, name & ".json"), items.ToString(Formatting.Indented), Encoding.UTF8)
    End Sub

    Private Shared Function Answer(state As String, Optional content As String = "") As String
        Return New JObject From {{"State", state}, {"Content", content}}.ToString(Formatting.None)
    End Function

    Private Shared Function Reply(code As Integer, Optional data As JToken = Nothing) As String
        Dim text = If(data Is Nothing, "", If(data.Type = JTokenType.String, CStr(data), data.ToString(Formatting.None)))
        Return New JObject From {{"Result", code}, {"Data", text}}.ToString(Formatting.None)
    End Function
End Class
