' Stand-in for Amazon MWS (Marketplace Web Service), which Imp_Mws calls to submit feeds, read
' their processing, pull orders and confirm shipments. It speaks HTTPS on 127.0.0.1 with its own
' certificate, checks each request's signature with the key's secret, and answers from a data folder.
'
' Start:   mono stubs/MwsServer/bin/Debug/MwsServer.exe <data folder> [port]   (default port 10188)
'          Listens on https://127.0.0.1:<port>/ until the process ends. The program reaches it through
'          the marketplace table (Imp_MarketPlace.Hosts(<MarketplaceId>) = "127.0.0.1:<port>").
' TLS:     mws.pfx (embedded) is a self-signed certificate for 127.0.0.1; mws.pem is its public part.
'          A caller trusts exactly that certificate (curl --cacert mws.pem; a test checks Certificate).
' Data folder:
'   keys.txt    one "<AWSAccessKeyId>=<SecretKey>" per line                                (by hand)
'   orders.xml  <Orders> of <Order> elements as ListOrders gives them (AmazonOrderId, PurchaseDate,
'               LastUpdateDate, OrderStatus, MarketplaceId, BuyerName, OrderTotal, ShippingAddress, ...),
'               each also with its <SellerId> and its <OrderItem> elements as ListOrderItems gives them
'               (ASIN, SellerSKU, OrderItemId, Title, QuantityOrdered, ItemPrice, ...), each item also
'               with the <ImageURL> of its product                                         (by hand)
'   feeds.xml   <Feeds> of <FeedSubmissionInfo Merchant=".."> (FeedSubmissionId, FeedType,
'               SubmittedDate, FeedProcessingStatus); feeds/<id>.xml is the feed as posted and
'               feeds/<id>.report.xml its processing report                (written as feeds come in)
' Requests: the query is signed (SignatureVersion 2, HmacSHA256) over
'   "<METHOD>\n<host>\n<path>\n<parameters but Signature, sorted, RFC 3986 encoded>" with the secret of
'   AWSAccessKeyId. Refusals are an <ErrorResponse> with Error/Type, Code, Message and RequestID:
'   401 InvalidAccessKeyId (unknown key), 403 SignatureDoesNotMatch, 400 for a bad parameter or body.
'   POST /  Action=SubmitFeed, Merchant, FeedType, ContentMD5Value; the feed as body with its
'           Content-MD5. The feed is stored and checked at once: SubmitFeedResponse with its id.
'   POST /  Action=GetFeedSubmissionList, Merchant, SubmittedFromDate, SubmittedToDate, MaxCount: the
'           merchant's feeds of that time, each with the FeedProcessingStatus feeds.xml holds (_DONE_
'           once checked; a status written there by hand, such as _IN_PROGRESS_, keeps it pending).
'   POST /  Action=GetFeedSubmissionResult, Merchant, FeedSubmissionId: the processing report, an
'           AmazonEnvelope with one Result (Error, code, description, SKU) for each message at fault,
'           or one of MessageID 0 without AdditionalInfo (no SKU) for a fault of the whole feed.
'   GET /Orders/2013-09-01  Action=ListOrders (SellerId, MarketplaceId.Id.1, CreatedAfter and
'           CreatedBefore, or LastUpdatedAfter), ListOrderItems (AmazonOrderId), GetOrder
'           (AmazonOrderId.Id.n): the seller's orders of orders.xml.
'   GET /Products/2011-10-01  Action=GetMatchingProduct (ASINList.ASIN.n): each product with its
'           image (ns2:SmallImage/ns2:URL), or a ClientError for an ASIN of no order item.
' Checks of a feed's messages: Product needs a SKU and a Title, and a StandardProductID (UPC 12 digits,
'   EAN 13 or 14) with its check digit right; Inventory, Price, ProductImage and Relationship need SKUs
'   of the merchant's products that passed, a whole Quantity, a price above 0 with its currency, an
'   http(s) image address; OrderFulfillment needs an order of the merchant (and its item), and marks
'   the order Shipped.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Xml.Linq

Public Module Program
    Public Const DefaultPort As Integer = 10188

    ''' <summary>The stand-in's certificate, self-signed for 127.0.0.1: the one its callers trust.</summary>
    Public ReadOnly Certificate As X509Certificate2 = LoadCertificate()

    Sub Main(args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: MwsServer.exe <data folder> [port]")
            Environment.Exit(2)
        End If
        Dim port = If(args.Length > 1, Integer.Parse(args(1)), DefaultPort)
        Start(args(0), port)
        Console.WriteLine($"MWS stand-in on https://127.0.0.1:{port}/ with the data of {Path.GetFullPath(args(0))}")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Function LoadCertificate() As X509Certificate2
        Using s = GetType(Program).Assembly.GetManifestResourceStream("mws.pfx"), ms As New MemoryStream
            s.CopyTo(ms)
            Return New X509Certificate2(ms.ToArray, "")
        End Using
    End Function

    ''' <summary>Serves the data folder on 127.0.0.1:port in the background; Stop the listener to end it.</summary>
    Public Function Start(folder As String, port As Integer) As TcpListener
        Dim mws As New Mws(folder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Do
                                         Dim client As TcpClient
                                         Try
                                             client = listener.AcceptTcpClient()
                                         Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                                             Return
                                         End Try
                                         ThreadPool.QueueUserWorkItem(Sub() Serve(client, mws))
                                     Loop
                                 End Sub) With {.IsBackground = True}
        worker.Start()
        Return listener
    End Function

    ''' <summary>One request over TLS: its head, its body (Content-Length), the answer, then close.</summary>
    Private Sub Serve(client As TcpClient, mws As Mws)
        Using client
            Dim tls As New SslStream(client.GetStream)
            Try
                tls.AuthenticateAsServer(Certificate, False, System.Security.Authentication.SslProtocols.Tls12, False)
                Dim head As New List(Of Byte)
                Do Until head.Count >= 4 AndAlso head(head.Count - 4) = 13 AndAlso head(head.Count - 3) = 10 AndAlso head(head.Count - 2) = 13 AndAlso head(head.Count - 1) = 10
                    Dim b = tls.ReadByte()
                    If b < 0 Then Return
                    head.Add(CByte(b))
                Loop
                Dim lines = Encoding.ASCII.GetString(head.ToArray).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each line In lines.Skip(1)
                    Dim colon = line.IndexOf(":"c)
                    If colon > 0 Then headers(line.Substring(0, colon).Trim) = line.Substring(colon + 1).Trim
                Next
                Dim value = Function(name As String) If(headers.ContainsKey(name), headers(name), "")
                If value("Expect").Contains("100-continue") Then Send(tls, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                Dim body(If(value("Content-Length") = "", 0, Integer.Parse(value("Content-Length"))) - 1) As Byte
                Dim read = 0
                Do While read < body.Length
                    Dim n = tls.Read(body, read, body.Length - read)
                    If n <= 0 Then Return
                    read += n
                Loop
                Dim request = lines(0).Split(" "c)
                Dim answer = mws.Answer(request(0), value("Host"), request(1), body, value("Content-MD5"))
                Console.WriteLine($"{request(0)} {request(1)} -> {answer.Status}")
                Dim bytes = Encoding.UTF8.GetBytes(answer.Text)
                Dim reason = If(answer.Status = 200, "OK", If(answer.Status = 401, "Unauthorized", If(answer.Status = 403, "Forbidden", "Bad Request")))
                Send(tls, $"HTTP/1.1 {answer.Status} {reason}{vbCrLf}Content-Type: text/xml; charset=utf-8{vbCrLf}Content-Length: {bytes.Length}{vbCrLf}Connection: close{vbCrLf}{vbCrLf}")
                tls.Write(bytes, 0, bytes.Length)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is System.Security.Authentication.AuthenticationException
                Console.Error.WriteLine(ex.Message)
            Finally
                tls.Dispose()
            End Try
        End Using
    End Sub

    Private Sub Send(tls As SslStream, text As String)
        Dim bytes = Encoding.ASCII.GetBytes(text)
        tls.Write(bytes, 0, bytes.Length)
    End Sub
End Module

''' <summary>The MWS data folder and the answers to the signed requests.</summary>
Friend Class Mws
    Private Shared ReadOnly FeedsNs As XNamespace = "http://mws.amazonaws.com/doc/2009-01-01/"
    Private Shared ReadOnly OrdersNs As XNamespace = "https://mws.amazonservices.com/Orders/2013-09-01"
    Private Shared ReadOnly ProductsNs As XNamespace = "http://mws.amazonservices.com/schema/Products/2011-10-01"
    Private Shared ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Folder As String
    Private ReadOnly Lock As New Object

    ''' <summary>A refused request: its status and its ErrorResponse code.</summary>
    Private Class Refusal
        Inherits Exception
        Public ReadOnly Status As Integer, Code As String
        Public Sub New(status As Integer, code As String, message As String)
            MyBase.New(message)
            Me.Status = status
            Me.Code = code
        End Sub
    End Class

    Public Sub New(folder As String)
        Me.Folder = folder
        Directory.CreateDirectory(Path.Combine(folder, "feeds"))
    End Sub

    ''' <summary>The status and XML text of the answer to one request.</summary>
    Public Function Answer(method As String, host As String, target As String, body As Byte(), contentMd5 As String) As (Status As Integer, Text As String)
        Dim q = target.IndexOf("?"c)
        Dim where = If(q < 0, target, target.Substring(0, q))
        Dim query As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
        For Each pair In If(q < 0, "", target.Substring(q + 1)).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim kv = pair.Split({"="c}, 2)
            query(Uri.UnescapeDataString(kv(0))) = Uri.UnescapeDataString(If(kv.Length > 1, kv(1), ""))
        Next
        Dim ns = If(where.StartsWith("/Orders/"), OrdersNs, If(where.StartsWith("/Products/"), ProductsNs, FeedsNs))
        Try
            Dim secret = Keys().FirstOrDefault(Function(k) k.Key = Param(query, "AWSAccessKeyId")).Value
            If secret Is Nothing Then Throw New Refusal(401, "InvalidAccessKeyId", "The AWS Access Key Id you provided does not exist in our records.")
            Dim signed = String.Join("&", query.Where(Function(p) p.Key <> "Signature").Select(Function(p) Encode(p.Key) & "=" & Encode(p.Value)))
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(secret))
                Dim signature = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes($"{method}{vbLf}{host.ToLowerInvariant}{vbLf}{where}{vbLf}{signed}")))
                If Not query.ContainsKey("Signature") OrElse query("Signature") <> signature Then
                    Throw New Refusal(403, "SignatureDoesNotMatch", "The request signature does not match the one computed with the secret key of this access key.")
                End If
            End Using
            SyncLock Lock
                Return (200, "<?xml version=""1.0""?>" & vbLf & Act(method & " " & where & " " & Param(query, "Action"), query, body, contentMd5).ToString)
            End SyncLock
        Catch ex As Refusal
            Return (ex.Status, "<?xml version=""1.0""?>" & vbLf & New XElement(ns + "ErrorResponse",
                New XElement(ns + "Error", New XElement(ns + "Type", "Sender"), New XElement(ns + "Code", ex.Code), New XElement(ns + "Message", ex.Message)),
                New XElement(ns + "RequestID", Guid.NewGuid.ToString)).ToString)
        End Try
    End Function

    Private Function Act(action As String, query As SortedDictionary(Of String, String), body As Byte(), contentMd5 As String) As XElement
        Select Case action
            Case "POST / SubmitFeed"
                Dim md5 = Convert.ToBase64String(New MD5CryptoServiceProvider().ComputeHash(body))
                If md5 <> contentMd5 OrElse md5 <> Param(query, "ContentMD5Value") Then Throw New Refusal(400, "ContentMD5DoesNotMatch", "The Content-MD5 does not match the feed.")
                Dim feeds = Load("feeds.xml", "Feeds")
                Dim id = (10001 + feeds.Root.Elements.Count).ToString
                Dim merchant = Param(query, "Merchant"), type = Param(query, "FeedType")
                File.WriteAllBytes(FeedFile(id), body)
                Check(id, Encoding.UTF8.GetString(body), merchant).Save(FeedFile(id, ".report"))
                Dim info = New XElement("FeedSubmissionInfo", New XAttribute("Merchant", merchant), New XElement("FeedSubmissionId", id), New XElement("FeedType", type),
                                        New XElement("SubmittedDate", Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", Invariant)), New XElement("FeedProcessingStatus", "_DONE_"))
                feeds.Root.Add(info)
                feeds.Save(Path.Combine(Folder, "feeds.xml"))
                info.Element("FeedProcessingStatus").Value = "_SUBMITTED_"
                Return Reply(FeedsNs, "SubmitFeed", Copy(info, FeedsNs))
            Case "POST / GetFeedSubmissionList"
                Dim from = Time(Param(query, "SubmittedFromDate")), until = Time(Param(query, "SubmittedToDate"))
                Dim count = Integer.Parse(Param(query, "MaxCount"), Invariant)
                Dim found = Load("feeds.xml", "Feeds").Root.Elements.Where(Function(f) f.Attribute("Merchant").Value = Param(query, "Merchant") AndAlso
                                Time(f.Element("SubmittedDate").Value) >= from AndAlso Time(f.Element("SubmittedDate").Value) <= until).Reverse.Take(count)
                Return Reply(FeedsNs, "GetFeedSubmissionList", New XElement(FeedsNs + "HasNext", "false"), found.Select(Function(f) Copy(f, FeedsNs)))
            Case "POST / GetFeedSubmissionResult"
                Dim id = Param(query, "FeedSubmissionId")
                If Not Load("feeds.xml", "Feeds").Root.Elements.Any(Function(f) f.Attribute("Merchant").Value = Param(query, "Merchant") AndAlso f.Element("FeedSubmissionId").Value = id) Then
                    Throw New Refusal(400, "InvalidParameterValue", $"No feed {id} of this merchant.")
                End If
                Return XDocument.Load(FeedFile(id, ".report")).Root
            Case "GET /Orders/2013-09-01 ListOrders"
                Dim marketplace = Param(query, "MarketplaceId.Id.1")
                Dim updated = query.ContainsKey("LastUpdatedAfter")
                Dim after = Time(Param(query, If(updated, "LastUpdatedAfter", "CreatedAfter")))
                Dim before = If(updated OrElse Not query.ContainsKey("CreatedBefore"), Date.MaxValue, Time(query("CreatedBefore")))
                Dim found = Orders(Param(query, "SellerId")).Where(Function(o) o.Element("MarketplaceId")?.Value = marketplace AndAlso
                                Time(o.Element(If(updated, "LastUpdateDate", "PurchaseDate")).Value) >= after AndAlso Time(o.Element("PurchaseDate").Value) <= before)
                Return Reply(OrdersNs, "ListOrders", New XElement(OrdersNs + "Orders", found.Select(Function(o) Copy(o, OrdersNs, "SellerId", "OrderItem"))),
                             New XElement(OrdersNs + If(updated, "LastUpdatedBefore", "CreatedBefore"), Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", Invariant)))
            Case "GET /Orders/2013-09-01 ListOrderItems"
                Dim order = Orders(Param(query, "SellerId")).FirstOrDefault(Function(o) o.Element("AmazonOrderId").Value = Param(query, "AmazonOrderId"))
                If order Is Nothing Then Throw New Refusal(400, "InvalidParameterValue", $"No order {query("AmazonOrderId")} of this seller.")
                Return Reply(OrdersNs, "ListOrderItems", New XElement(OrdersNs + "AmazonOrderId", query("AmazonOrderId")),
                             New XElement(OrdersNs + "OrderItems", order.Elements("OrderItem").Select(Function(i) Copy(i, OrdersNs, "ImageURL"))))
            Case "GET /Orders/2013-09-01 GetOrder"
                Dim ids = query.Where(Function(p) p.Key.StartsWith("AmazonOrderId.Id.")).Select(Function(p) p.Value).ToList
                Dim found = Orders(Param(query, "SellerId")).Where(Function(o) ids.Contains(o.Element("AmazonOrderId").Value))
                Return Reply(OrdersNs, "GetOrder", New XElement(OrdersNs + "Orders", found.Select(Function(o) Copy(o, OrdersNs, "SellerId", "OrderItem"))))
            Case "GET /Products/2011-10-01 GetMatchingProduct"
                Dim detail As XNamespace = ProductsNs.NamespaceName & "/default.xsd"
                Dim items = Orders(Nothing).SelectMany(Function(o) o.Elements("OrderItem")).ToList
                Dim results = query.Where(Function(p) p.Key.StartsWith("ASINList.ASIN.")).Select(
                    Function(p)
                        Dim item = items.FirstOrDefault(Function(i) i.Element("ASIN")?.Value = p.Value AndAlso i.Element("ImageURL") IsNot Nothing)
                        If item Is Nothing Then
                            Return New XElement(ProductsNs + "GetMatchingProductResult", New XAttribute("ASIN", p.Value), New XAttribute("status", "ClientError"),
                                                New XElement(ProductsNs + "Error", New XElement(ProductsNs + "Type", "Sender"), New XElement(ProductsNs + "Code", "InvalidParameterValue"),
                                                             New XElement(ProductsNs + "Message", $"Invalid ASIN {p.Value}")))
                        End If
                        Return New XElement(ProductsNs + "GetMatchingProductResult", New XAttribute("ASIN", p.Value), New XAttribute("status", "Success"),
                            New XElement(ProductsNs + "Product", New XAttribute(XNamespace.Xmlns + "ns2", detail),
                                New XElement(ProductsNs + "AttributeSets", New XElement(detail + "ItemAttributes",
                                    New XElement(detail + "Title", item.Element("Title")?.Value),
                                    New XElement(detail + "SmallImage", New XElement(detail + "URL", item.Element("ImageURL").Value))))))
                    End Function)
                Return New XElement(ProductsNs + "GetMatchingProductResponse", results, Metadata(ProductsNs))
            Case Else
                Throw New Refusal(400, "InvalidParameterValue", $"Unknown action {action}.")
        End Select
    End Function

    ''' <summary>
    ''' The processing report of feed id: one Result for each message at fault; an order a good
    ''' OrderFulfillment message names is marked Shipped.
    ''' </summary>
    Private Function Check(id As String, feed As String, merchant As String) As XDocument
        Dim results As New List(Of XElement)
        Dim fault = Sub(message As String, code As Integer, text As String, sku As String)
                        results.Add(New XElement("Result", New XElement("MessageID", message), New XElement("ResultCode", "Error"),
                                                 New XElement("ResultMessageCode", code), New XElement("ResultDescription", text),
                                                 If(sku Is Nothing, Nothing, New XElement("AdditionalInfo", New XElement("SKU", sku)))))
                    End Sub
        Dim messages As New List(Of XElement)
        Try
            Dim doc = XDocument.Parse(feed)
            If doc.Root.Element("Header")?.Element("MerchantIdentifier")?.Value <> merchant Then
                fault("0", 5000, "The MerchantIdentifier of the feed is not the merchant who sent it.", Nothing)
            Else
                messages = doc.Root.Elements("Message").ToList
                If messages.Count = 0 Then fault("0", 5000, "The feed holds no message.", Nothing)
            End If
        Catch ex As Xml.XmlException
            fault("0", 5001, "The feed is not well-formed XML: " & ex.Message, Nothing)
        End Try
        Dim skus = Known(merchant)
        Dim orders = Load("orders.xml", "Orders")
        For Each m In messages
            Dim n = m.Element("MessageID")?.Value
            Dim part = m.Elements.FirstOrDefault(Function(e) e.Name.LocalName <> "MessageID" AndAlso e.Name.LocalName <> "OperationType")
            Dim sku = part?.Element("SKU")?.Value
            Dim unknown = Function(s As String) If(skus.Contains(If(s, "")), "", $"The SKU {s} is not a product of this merchant. ")
            Dim why = ""
            Select Case part?.Name.LocalName
                Case "Product"
                    If String.IsNullOrEmpty(sku) Then why &= "The product has no SKU. "
                    If String.IsNullOrEmpty(part.Element("DescriptionData")?.Element("Title")?.Value) Then why &= "The product has no Title. "
                    Dim code = part.Element("StandardProductID")
                    If code IsNot Nothing AndAlso Not ValidCode(code.Element("Type")?.Value, code.Element("Value")?.Value) Then
                        why &= $"The value '{code.Element("Value")?.Value}' is not a valid {code.Element("Type")?.Value}. "
                    End If
                Case "Inventory"
                    why = unknown(sku)
                    Dim quantity As Integer
                    If Not Integer.TryParse(part.Element("Quantity")?.Value, NumberStyles.None, Invariant, quantity) Then why &= "The Quantity is not a whole number of 0 or more. "
                Case "Price"
                    why = unknown(sku)
                    Dim price = part.Element("StandardPrice"), value As Decimal
                    If price Is Nothing OrElse Not Decimal.TryParse(price.Value, NumberStyles.Number, Invariant, value) OrElse value <= 0 OrElse
                       String.IsNullOrEmpty(price.Attribute("currency")?.Value) Then why &= "The StandardPrice needs an amount above 0 and its currency. "
                Case "ProductImage"
                    why = unknown(sku)
                    Dim address As Uri = Nothing
                    If Not Uri.TryCreate(part.Element("ImageLocation")?.Value, UriKind.Absolute, address) OrElse Not address.Scheme.StartsWith("http") Then why &= "The ImageLocation is not an http(s) address. "
                Case "Relationship"
                    sku = part.Element("ParentSKU")?.Value
                    why = unknown(sku) & String.Concat(part.Elements("Relation").Select(Function(r) unknown(r.Element("SKU")?.Value)))
                Case "OrderFulfillment"
                    Dim order = orders.Root.Elements("Order").FirstOrDefault(Function(o) o.Element("SellerId")?.Value = merchant AndAlso o.Element("AmazonOrderId").Value = part.Element("AmazonOrderID")?.Value)
                    Dim item = part.Element("Item")?.Element("AmazonOrderItemCode")?.Value
                    If order Is Nothing Then
                        why = $"The order {part.Element("AmazonOrderID")?.Value} is not an order of this merchant. "
                    ElseIf item IsNot Nothing AndAlso Not order.Elements("OrderItem").Any(Function(i) i.Element("OrderItemId")?.Value = item) Then
                        why = $"The order has no item {item}. "
                    Else
                        order.Element("OrderStatus").Value = "Shipped"
                        order.SetElementValue("LastUpdateDate", Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ", Invariant))
                        orders.Save(Path.Combine(Folder, "orders.xml"))
                    End If
                Case Else
                    why = "The message has no part this stand-in knows. "
            End Select
            If why <> "" Then fault(n, 8560, why.Trim, If(sku, ""))
        Next
        Dim faulty = results.Select(Function(r) r.Element("MessageID").Value).Distinct.Count
        Return New XDocument(New XElement("AmazonEnvelope",
            New XElement("Header", New XElement("DocumentVersion", "1.02"), New XElement("MerchantIdentifier", merchant)),
            New XElement("MessageType", "ProcessingReport"),
            New XElement("Message", New XElement("MessageID", "1"), New XElement("ProcessingReport",
                New XElement("DocumentTransactionID", id), New XElement("StatusCode", "Complete"),
                New XElement("ProcessingSummary", New XElement("MessagesProcessed", messages.Count),
                             New XElement("MessagesSuccessful", Math.Max(0, messages.Count - faulty)), New XElement("MessagesWithError", faulty),
                             New XElement("MessagesWithWarning", 0)),
                results))))
    End Function

    ''' <summary>The SKUs of the merchant's product messages that passed, in the feeds stored so far.</summary>
    Private Function Known(merchant As String) As HashSet(Of String)
        Dim skus As New HashSet(Of String)
        For Each info In Load("feeds.xml", "Feeds").Root.Elements.Where(Function(f) f.Attribute("Merchant").Value = merchant AndAlso f.Element("FeedType").Value = "_POST_PRODUCT_DATA_")
            Dim id = info.Element("FeedSubmissionId").Value
            Dim failed = XDocument.Load(FeedFile(id, ".report")).Descendants("Result").Select(Function(r) r.Element("MessageID").Value).ToList
            Try
                For Each m In XDocument.Load(FeedFile(id)).Root.Elements("Message").Where(Function(e) Not failed.Contains(e.Element("MessageID")?.Value))
                    skus.Add(m.Element("Product")?.Element("SKU")?.Value)
                Next
            Catch ex As Xml.XmlException
            End Try
        Next
        Return skus
    End Function

    ''' <summary>A UPC of 12 digits, or an EAN of 13 or 14, whose last digit is its GTIN check digit.</summary>
    Private Shared Function ValidCode(type As String, value As String) As Boolean
        If value Is Nothing OrElse Not value.All(AddressOf Char.IsDigit) Then Return False
        If Not (type = "UPC" AndAlso value.Length = 12) AndAlso Not (type = "EAN" AndAlso (value.Length = 13 OrElse value.Length = 14)) Then Return False
        Dim sum = 0
        For i = 0 To value.Length - 2
            sum += (AscW(value(value.Length - 2 - i)) - 48) * If(i Mod 2 = 0, 3, 1)
        Next
        Return (10 - sum Mod 10) Mod 10 = AscW(value(value.Length - 1)) - 48
    End Function

    ''' <summary>The orders of the seller in orders.xml (all of them for Nothing).</summary>
    Private Function Orders(seller As String) As IEnumerable(Of XElement)
        Return Load("orders.xml", "Orders").Root.Elements("Order").Where(Function(o) seller Is Nothing OrElse o.Element("SellerId")?.Value = seller)
    End Function

    Private Function Keys() As IEnumerable(Of KeyValuePair(Of String, String))
        Dim stored = Path.Combine(Folder, "keys.txt")
        If Not File.Exists(stored) Then Return Enumerable.Empty(Of KeyValuePair(Of String, String))
        Return File.ReadAllLines(stored).Where(Function(l) l.Contains("=")).Select(Function(l) New KeyValuePair(Of String, String)(l.Split("="c)(0).Trim, l.Substring(l.IndexOf("="c) + 1).Trim))
    End Function

    Private Shared Function Param(query As SortedDictionary(Of String, String), name As String) As String
        If Not query.ContainsKey(name) Then Throw New Refusal(400, "MissingParameter", $"The parameter {name} is missing.")
        Return query(name)
    End Function

    Private Shared Function Time(text As String) As Date
        Dim value As Date
        If Not Date.TryParse(text, Invariant, DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal, value) Then
            Throw New Refusal(400, "InvalidParameterValue", $"'{text}' is not a time.")
        End If
        Return value
    End Function

    ''' <summary>RFC 3986: letters, digits and "-_.~" stay, every other UTF-8 byte becomes %XX.</summary>
    Private Shared Function Encode(s As String) As String
        Return String.Concat(Encoding.UTF8.GetBytes(s).Select(Function(b) If(Char.IsLetterOrDigit(ChrW(b)) AndAlso b < 128 OrElse "-_.~".IndexOf(ChrW(b)) >= 0, ChrW(b).ToString, "%" & b.ToString("X2"))))
    End Function

    ''' <summary>The element and its children in namespace ns, without the children named in drop and without attributes.</summary>
    Private Shared Function Copy(e As XElement, ns As XNamespace, ParamArray drop As String()) As XElement
        Return New XElement(ns + e.Name.LocalName, If(e.HasElements, e.Elements.Where(Function(c) Not drop.Contains(c.Name.LocalName)).Select(Function(c) Copy(c, ns)), CObj(e.Value)))
    End Function

    Private Shared Function Reply(ns As XNamespace, action As String, ParamArray result As Object()) As XElement
        Return New XElement(ns + (action & "Response"), New XElement(ns + (action & "Result"), result), Metadata(ns))
    End Function

    Private Shared Function Metadata(ns As XNamespace) As XElement
        Return New XElement(ns + "ResponseMetadata", New XElement(ns + "RequestId", Guid.NewGuid.ToString))
    End Function

    Private Function FeedFile(id As String, Optional kind As String = "") As String
        Return Path.Combine(Folder, "feeds", id & kind & ".xml")
    End Function

    Private Function Load(name As String, root As String) As XDocument
        Dim stored = Path.Combine(Folder, name)
        Return If(File.Exists(stored), XDocument.Load(stored), New XDocument(New XElement(root)))
    End Function
End Class
