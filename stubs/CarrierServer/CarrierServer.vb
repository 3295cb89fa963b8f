' Stand-in for the carriers' logistics service: the ShipRate SOAP contract of Logistics' generated client
' (namespace http://www.example.org/ShipRate/), its two operations addOrder and getOrders, at one
' endpoint per carrier: http://127.0.0.1:<port>/SELRINIA and http://127.0.0.1:<port>/FENNEVEX (the
' client endpoints of that name in Erp2.exe.config). Each endpoint keeps its own orders, in memory
' until the process ends.
'
' Start:   mono stubs/CarrierServer/bin/Debug/CarrierServer.exe [port]   (default port 10198)
'          Listens on 127.0.0.1 only.
' Request: SOAP 1.1, POST <endpoint>, Content-Type text/xml; charset=utf-8,
'          SOAPAction "http://www.example.org/ShipRate/<operation>"; the body element is the operation,
'          in the ShipRate namespace, its children unqualified:
'   <addOrder><HeaderRequest>userId, appKey, token</HeaderRequest><addOrderRequestInfo>shipperName,
'     shipperEmail, shipperAddress, shipperZipCode, shippingMethod, shipperAddressType, recipientName,
'     recipientState, recipientCity, recipientAddress, recipientZipCode, recipientPhone, recipientEmail,
'     goodsDescription, goodsQuantity, goodsDeclareWorth, goodsDetails* {detailDescription,
'     detailQuantity, detailWorth, detailCustomLabel, detailDescriptionCN}</addOrderRequestInfo></addOrder>
'   <getOrders><HeaderRequest/><getOrdersRequestInfo>customerOrderNo, orderCode</getOrdersRequestInfo></getOrders>
' Answer:  200, text/xml; charset=utf-8, the answer element in the ShipRate namespace, children unqualified:
'   <addOrderResponse>orderCode, customerOrderNo, operatingTime, orderActionStatus, exceptionCode, note,
'     trackingNumber</addOrderResponse>
'     Y: the order is stored under a new order code (<carrier>-<n>) and tracking number.
'     N: nothing is stored; exceptionCode names the first field refused and note says why. Required:
'     shipperName, shipperAddress, recipientName, recipientAddress, recipientCity, recipientZipCode,
'     goodsDescription, a detailDescription in each goods detail; goodsQuantity a whole number above 0,
'     goodsDeclareWorth a number.
'   <RESULTS>orderInfo* {orderCode, trackingNumber, recipientName, status}, ask, message, systime,
'     haveNext, currentPage, pageSize</RESULTS>                                  (getOrders)
'     ask Success and the stored order of that orderCode, message "<trackingNumber> <status> <time>"
'     (a stored order's status is 已下单, booked, as nothing ships here); ask Failure, message
'     订单不存在 and no orderInfo for an unknown code.
'   Another path, operation or an unreadable body: 500 with a SOAP fault.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Linq

Public Module Program
    Public Const DefaultPort As Integer = 10198
    ''' <summary>The carriers served, each at /name.</summary>
    Public ReadOnly Carriers As String() = {"SELRINIA", "FENNEVEX"}
    ''' <summary>The addOrderRequestInfo of each order booked at any endpoint, in order.</summary>
    Public ReadOnly Booked As New List(Of XElement)

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), DefaultPort)
        Start(port)
        Console.WriteLine($"Carrier service stand-in on http://127.0.0.1:{port}/ ({String.Join(", ", Carriers.Select(Function(c) "/" & c))})")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Serves the carriers on 127.0.0.1:port in the background; Stop the listener to end it.</summary>
    Public Function Start(port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        Dim books = Carriers.ToDictionary(Function(c) "/" & c, Function(c) New Carrier(c), StringComparer.OrdinalIgnoreCase)
        Dim worker As New Thread(Sub() Serve(listener, books)) With {.IsBackground = True}
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener, books As Dictionary(Of String, Carrier))
        Do
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception When TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                Return
            End Try
            Dim answer As XElement
            Try
                Dim book As Carrier = Nothing
                If Not books.TryGetValue(ctx.Request.Url.AbsolutePath.TrimEnd("/"c), book) Then Throw New InvalidDataException("no such endpoint: " & ctx.Request.Url.AbsolutePath)
                Dim body As String
                Using reader As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    body = reader.ReadToEnd
                End Using
                Dim operation = XDocument.Parse(body).Root.Element(Soap + "Body").Elements.First
                answer = book.Answer(operation)
            Catch ex As Exception When TypeOf ex Is XmlException OrElse TypeOf ex Is InvalidDataException OrElse TypeOf ex Is NullReferenceException OrElse TypeOf ex Is InvalidOperationException
                ctx.Response.StatusCode = 500
                answer = New XElement(Soap + "Fault", New XElement("faultcode", "s:Client"), New XElement("faultstring", ex.Message))
            End Try
            Try
                Dim envelope As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "s", Soap.NamespaceName), New XElement(Soap + "Body", answer))
                Dim bytes = Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting))
                Console.WriteLine($"{ctx.Request.Url.AbsolutePath} {answer.Name.LocalName}")
                ctx.Response.ContentType = "text/xml; charset=utf-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString)
            Finally
                ctx.Response.Close()
            End Try
        Loop
    End Sub

    Friend ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
End Module

''' <summary>One carrier's endpoint: its orders and its answers to addOrder and getOrders.</summary>
Friend Class Carrier
    Private Shared ReadOnly Ns As XNamespace = "http://www.example.org/ShipRate/"
    Private Shared ReadOnly Required As String() = {"shipperName", "shipperAddress", "recipientName", "recipientAddress", "recipientCity", "recipientZipCode", "goodsDescription"}
    Private ReadOnly Name As String
    ''' <summary>The stored orders by order code: the request's fields plus trackingNumber, status, operatingTime.</summary>
    Private ReadOnly Orders As New Dictionary(Of String, XElement)

    Public Sub New(name As String)
        Me.Name = name
    End Sub

    Public Function Answer(operation As XElement) As XElement
        If operation.Name = Ns + "addOrder" Then Return AddOrder(operation.Element("addOrderRequestInfo"))
        If operation.Name = Ns + "getOrders" Then Return GetOrders(operation.Element("getOrdersRequestInfo"))
        Throw New InvalidDataException("unknown operation: " & operation.Name.ToString)
    End Function

    Private Function AddOrder(info As XElement) As XElement
        If info Is Nothing Then Throw New InvalidDataException("addOrderRequestInfo missing")
        Dim refused = Refusal(info)
        Dim time = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Dim reply As New XElement(Ns + "addOrderResponse")
        If refused IsNot Nothing Then
            reply.Add(New XElement("operatingTime", time), New XElement("orderActionStatus", "N"),
                      New XElement("exceptionCode", refused.Item1), New XElement("note", refused.Item2))
            Return reply
        End If
        Dim n = Orders.Count + 1
        Dim code = $"{Name}-{n}", tracking = $"{Name.Substring(0, 2)}{n:D9}CN"
        Dim order As New XElement(info)
        order.Add(New XElement("orderCode", code), New XElement("trackingNumber", tracking), New XElement("status", "已下单"), New XElement("operatingTime", time))
        Orders(code) = order
        Booked.Add(info)
        reply.Add(New XElement("orderCode", code), New XElement("customerOrderNo", ""), New XElement("operatingTime", time),
                  New XElement("orderActionStatus", "Y"), New XElement("trackingNumber", tracking))
        Return reply
    End Function

    ''' <summary>The first field refused and why; Nothing when the order can be booked.</summary>
    Private Shared Function Refusal(info As XElement) As Tuple(Of String, String)
        For Each field In Required
            If String.IsNullOrWhiteSpace(CStr(info.Element(field))) Then Return Tuple.Create(field, $"缺少必填字段 {field}")
        Next
        Dim quantity As Integer
        If Not Integer.TryParse(CStr(info.Element("goodsQuantity")), NumberStyles.Integer, CultureInfo.InvariantCulture, quantity) OrElse quantity <= 0 Then
            Return Tuple.Create("goodsQuantity", "goodsQuantity 须为大于 0 的整数")
        End If
        Dim worth As Double
        If Not Double.TryParse(CStr(info.Element("goodsDeclareWorth")), NumberStyles.Float, CultureInfo.InvariantCulture, worth) Then
            Return Tuple.Create("goodsDeclareWorth", "goodsDeclareWorth 须为数字")
        End If
        If info.Elements("goodsDetails").Any(Function(d) String.IsNullOrWhiteSpace(CStr(d.Element("detailDescription")))) Then
            Return Tuple.Create("detailDescription", "缺少必填字段 detailDescription")
        End If
        Return Nothing
    End Function

    Private Function GetOrders(info As XElement) As XElement
        If info Is Nothing Then Throw New InvalidDataException("getOrdersRequestInfo missing")
        Dim order As XElement = Nothing
        Orders.TryGetValue(If(CStr(info.Element("orderCode")), ""), order)
        Dim reply As New XElement(Ns + "RESULTS")
        If order IsNot Nothing Then
            reply.Add(New XElement("orderInfo", {"orderCode", "trackingNumber", "recipientName", "status"}.Select(Function(f) New XElement(order.Element(f)))))
        End If
        reply.Add(New XElement("ask", If(order Is Nothing, "Failure", "Success")),
                  New XElement("message", If(order Is Nothing, "订单不存在", $"{CStr(order.Element("trackingNumber"))} {CStr(order.Element("status"))} {CStr(order.Element("operatingTime"))}")),
                  New XElement("systime", Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)),
                  New XElement("haveNext", "false"), New XElement("currentPage", 1), New XElement("pageSize", 1))
        Return reply
    End Function
End Class
