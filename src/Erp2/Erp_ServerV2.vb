Imports System.Net
Public Class ServerProduct
   Inherits Sy.Data.JsonObject(Of ServerProduct)
    Implements Inf_Amazon.IServerProduct
    ''' <summary>
    ''' Wraps one image URL so product and variant image lists can be returned through the image
    ''' interface; the URL is set once in the constructor and never changes.
    ''' </summary>
    Public Class Cls_imgs
        Implements Inf_Amazon.IImage


        Public Sub New(URL As String)
            Me.URL = URL
        End Sub

        Public ReadOnly Property URL As String Implements Inf_Amazon.IImage.URL
    End Class

    ''' <summary>
    ''' One sellable variant of a ServerProduct; its attribute text and images are looked up through
    ''' Parent, so Parent must be set before those are read.
    ''' </summary>
    Public Class Product
        Implements Inf_Amazon.IVaritantProduct
        Public Parent As ServerProduct


        ''' <summary>
        ''' Each entry is an option index, and its position picks the attribute it belongs to.
        ''' </summary>
        Public Values As List(Of Integer)

        ''' <summary>
        ''' Turns the option indexes into option text joined by commas. For each position i it takes
        ''' the i-th attribute's option list from Parent.Attribute and picks entry Values(i).
        ''' Example: Attribute {Color: [Red, Blue], Size: [S, M]} with Values [1, 0] gives "Blue,S".
        ''' </summary>
        Private Readonly Property IVaritantProduct_Values As String Implements Inf_Amazon.IVaritantProduct.Values
            Get
                Try
                    Return String.Join(",", Values?.Select(
                                     Function(o, index)
                                         Return Parent.Attribute.Values.ToList(index)(o)
                                     End Function).ToList)

                Catch ex As Exception
                    Dim e As New Exception($"服务器返回错误数据,请联系客服或管理员。错误代码[ProductID={Parent.ID}]")
                    Throw New InvalidOperationException(e.Message, ex)
                End Try
            End Get

        End Property


        Public Property Price As Double

        Public SalePrice As Double
        ''' <summary>
        ''' A SalePrice of zero counts as no sale. Example: Price 20 with SalePrice 0 gives 20, and
        ''' SalePrice 15 gives 15.
        ''' </summary>
        Private ReadOnly Property IVaritantProduct_Price As Double Implements Inf_Amazon.IVaritantProduct.Price
            Get
                Return If(SalePrice = 0, Price, SalePrice)
            End Get

        End Property
        Public Property Quantity As Integer Implements Inf_Amazon.IVaritantProduct.Quantity

        Public Overloads Property Skucode As String Implements Inf_Amazon.IVaritantProduct.SkuCode

        ''' <summary>
        ''' Depends only on the code type, so it can be true while ProduceCode is empty.
        ''' </summary>
        Public ReadOnly Property HasProduceCode As Boolean Implements Inf_Amazon.IVaritantProduct.HasProduceCode
            Get
                Return ProduceCodeType <> Inf_Amazon.CodeType.NullType
            End Get

        End Property
        Public Property ProduceCode As String Implements Inf_Amazon.IVaritantProduct.ProduceCode

        Public Property ProduceCodeType As Inf_Amazon.CodeType Implements Inf_Amazon.IVaritantProduct.ProduceCodeType

        Public Property Images As List(Of String)
        ''' <summary>
        ''' Keeps the distinct image keys that exist in the parent's AllImgs and wraps the URL each
        ''' key maps to. Keys missing from AllImgs are dropped, and if AllImgs is Nothing every key
        ''' is dropped.
        ''' </summary>
        Private Readonly Property IVaritantProduct_Images As List(Of Inf_Amazon.IImage) Implements Inf_Amazon.IVaritantProduct.Images
            Get
                Return Images?.Distinct.Where(Function(o)
                                                  Return Parent.AllImgs?.ContainsKey(o)
                                              End Function).Select(
                                                 Function(o)
                                                     Return New Cls_imgs(Parent.AllImgs(o))
                                                 End Function).Cast(Of Inf_Amazon.IImage).ToList

            End Get

        End Property
    End Class


    Public ID As Int32
    Public Property Name As String Implements Inf_Amazon.IServerProduct.Name

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Property price As Double

    Public saleprice As Double
    ''' <summary>
    ''' Same rule as the variant price: a zero saleprice falls back to price.
    ''' </summary>
    Private ReadOnly Property IServerProduct_Price As Double Implements Inf_Amazon.IServerProduct.Price
        Get
            Return If(saleprice = 0, price, saleprice)
        End Get

    End Property

    ''' <summary>
    ''' Converts the Currency text to a unit through the shared default-property instance.
    ''' </summary>
    Private ReadOnly Property CurrencyEnum_Unit As Inf_Collecting.UnitEnum Implements Inf_Amazon.IServerProduct.Currency
        Get
            Return SingletonOtherObject(Of Inf_Collecting.Cls_DefaultProperty).Instance.GetUnit(Currency)
        End Get

    End Property
    Public Currency As String

    Public Attribute As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Gives the attribute names joined by commas, or an empty string when there are no attributes.
    ''' </summary>
    ReadOnly Property AllAttributeText As String Implements Inf_Amazon.IServerProduct.AllAttributeText
        Get
            If Attribute Is Nothing Then Return String.Empty
            Return String.Join(",", Attribute.Keys.ToArray)
        End Get
    End Property
    Public Property Description As String Implements Inf_Amazon.IServerProduct.Description

    Public Overloads Property Skucode As String Implements Inf_Amazon.IServerProduct.Skucode

    ''' <summary>
    ''' Makes a new GUID on every read, so two reads never give the same value.
    ''' </summary>
    ReadOnly Property NewSku As String Implements Inf_Amazon.IServerProduct.NewSku
        Get
            Return System.Guid.NewGuid.ToString
        End Get

    End Property
    Public Property Category As String Implements Inf_Amazon.IServerProduct.Category

    Public Property keywords As List(Of String)

    ''' <summary>
    ''' Drops null and blank keywords. If keywords is Nothing, the result is Nothing, not an empty
    ''' list.
    ''' </summary>
    Public ReadOnly Property SearchTerms As List(Of String) Implements Inf_Amazon.IServerProduct.SearchTerms
        Get
            Return keywords?.Where(Function(o)
                                       Return Not String.IsNullOrWhiteSpace(o)
                                   End Function).ToList
        End Get
    End Property

    Public Property Quantity As Integer Implements Inf_Amazon.IServerProduct.Quantity

    Public Property BulletPoint As List(Of String)
    Private Readonly Property IServerProduct_BulletPoint As List(Of String) Implements Inf_Amazon.IServerProduct.BulletPoint
        Get
            Return BulletPoint?.Where(Function(o)
                                          Return Not String.IsNullOrWhiteSpace(o)
                                      End Function).ToList
        End Get

    End Property

    Public fromurl As String
    Public platform As String
    Public shopname As String
    ''' <summary>
    ''' Exposes the guid field under another name.
    ''' </summary>
    Public ReadOnly Property Sid As String
        Get
            Return guid
        End Get

    End Property


    Public title As String
    Public audit As Int32
    Public to_sell As Int32
    Public upload As Int32
    Public source As Int32
    Public cost As Int32

    Public guid As String
    ReadOnly Property HasProduceCode As Boolean Implements Inf_Amazon.IServerProduct.HasProduceCode
        Get
            Return ProduceCodeType <> Inf_Amazon.CodeType.NullType
        End Get

    End Property
    Public Property ProduceCode As String Implements Inf_Amazon.IServerProduct.ProduceCode

    Public Property ProduceCodeType As Inf_Amazon.CodeType Implements Inf_Amazon.IServerProduct.ProduceCodeType

    Public updatetime As String

    Public timestamp As Int32

    Public upc As String

    Public tmd5 As String

    Public ean As String

    Public repeat As Integer
    Public fanyi As String

    Public Property AllImgs As Dictionary(Of String, String)

    Public Property Images As List(Of String)
    ''' <summary>
    ''' Keeps the distinct image keys found in AllImgs and wraps the URL each key maps to, as the
    ''' variants do.
    ''' </summary>
    Private Readonly Property IServerProduct_Images As List(Of Inf_Amazon.IImage) Implements Inf_Amazon.IServerProduct.Images
        Get
            Return Images?.Distinct.Where(Function(o)
                                              Return AllImgs?.ContainsKey(o)
                                          End Function).Select(
                                              Function(o)
                                                  Return New Cls_imgs(AllImgs(o))
                                              End Function).Cast(Of Inf_Amazon.IImage).ToList

        End Get

    End Property

    Public Products As List(Of Product)
    ''' <summary>
    ''' Starts True and is set to False after the first ExecuteOnce call.
    ''' </summary>
    Private OnceFlag As Boolean = True

    ''' <summary>
    ''' Runs the action on the first call only; later calls do nothing.
    ''' </summary>
    Private Sub ExecuteOnce(act As Action)
        If OnceFlag Then
            act.Invoke()
            OnceFlag = False
        End If
    End Sub

    ''' <summary>
    ''' On the first read, every variant's Parent is set to this product, which the variant
    ''' attribute text and image lookups need. Later reads return the same variants as the interface
    ''' type without setting Parent again.
    ''' </summary>
    Private ReadOnly Property IServerProduct_Products As List(Of Inf_Amazon.IVaritantProduct) Implements Inf_Amazon.IServerProduct.Products
        Get
            ExecuteOnce(Sub()
                            Products?.ForEach(Sub(o) o.Parent = Me)
                        End Sub)


            Return Products?.Cast(Of Inf_Amazon.IVaritantProduct).ToList
        End Get

    End Property

End Class


''' <summary>
''' Request body that carries a product ID as text.
''' </summary>
Public Class ServerProduct_Request
    Inherits Sy.Data.JsonObject(Of ServerProduct_Request)
    Public ID As String

    Public Sub New(ID As String)
        Me.ID = ID
    End Sub
End Class
''' <summary>
''' Sends requests to the logged-in server, taking the address and session from the current login
''' state on each call.
''' </summary>
Public Class Erp_ServerV2
    Inherits SingletonObject(Of Erp_ServerV2)

    Private Const FieldName As String = "data" '提交数据字段
    Private Const Version = "20190718171819"
    Public ReadOnly Property ServerAddress As String

        Get
            Return Mod_UserInfo.LoginAddress
        End Get
    End Property
    Public ReadOnly Property ServerSession As String
        Get
            Return Mod_UserInfo.LoginSession
        End Get
    End Property


    Public Function PostData(Action As String, JsonObject As Sy.Data.JsonObject) As String
        ' The address is joined directly to "api/", so LoginAddress must already end with a slash.
        ' The timestamp changes the query string on each call.
        Dim url As String = $"{ServerAddress}api/{Action}?version={Version}&t={Mod_GlobalFunction.GetTimeStamp(Mod_GlobalFunction.TimestampMode.Timestamp)}"
        ' A Nothing object is sent as the JSON literal null.
        Dim json = If(JsonObject Is Nothing, "null", JsonObject.ToJson)
        ' The JSON is URL-encoded and sent as a single form field named by FieldName, giving a
        ' body such as data=%7B...%7D.
        Dim body As String = $"{FieldName}={Sy.Text.Encode.Url_Encode(json, Nothing)}"
        ' Returns whatever text TryGetHtml returns for the posted request.
        Return Sy.Net.Mod_HTTP.TryGetHtml(url, Sy.Net.Data.Factory.Get_PostDataBuilder().Add(body),
                        Nothing,
                        Nothing,
                        "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400",
                        Nothing,
                        "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8",
                        False,
                        True,
                        Nothing,
                        Nothing,
                        Sub(r)
                            ' Attaches the login session as the PHPSESSID cookie on each request,
                            ' through the callback run on the request object.
                            r.Headers.Set("Cookie", $"PHPSESSID={ServerSession};")
                        End Sub,
                        Nothing,
                        Nothing,
                        Nothing,
                        3
                        )

    End Function
    Sub Test()

    End Sub
End Class


''' <summary>
''' Image request body; DataType tells how the image is given, and Base64Data is empty unless image
''' bytes are sent.
''' </summary>
Public Class ImageData
    Inherits Sy.Data.JsonObject(Of ImageData)
    Const DefaultFormat = "jpg"
    Public Property Url As String
    Public DataType As ImageType
    Public Property Base64Data As String = ""


    Public Sub New(url As String, DataType As ImageType, Optional Base64Data As String = "")
        Me.Url = url
        Me.DataType = DataType
        Me.Base64Data = Base64Data
    End Sub


    ''' <summary>
    ''' Defaults to the jpg format unless set after construction.
    ''' </summary>
    Public Property Extension As String = $"{DefaultFormat}"
End Class
''' <summary>
''' Image record parsed from a server response.
''' </summary>
Public Class ImageResponse
    Inherits Sy.Data.JsonObject(Of ImageResponse)
    Public ID As Integer
    Public ImgURL As String
    Public Size As Integer

End Class
''' <summary>
''' Base for API types; each subclass supplies its Action name.
''' </summary>
Public MustInherit Class AbsApi
    Implements IApi
    Public MustOverride ReadOnly Property Action As String Implements IApi.Action
    ''' <summary>请求数据: the object posted as data=JSON with the Action.</summary>
    Public Property Data As Sy.Data.JsonObject

    ''' <summary>The code of the last reply (Success once sent and read); Analysis for an unreadable one.</summary>
    Public Property State As StateCode

    ''' <summary>What State means: the description of its code.</summary>
    Public ReadOnly Property Message As String
        Get
            For Each codes In {GetType(StateCode), GetType(TranslateResult), GetType(ServerProductResult)}
                If [Enum].IsDefined(codes, CInt(State)) Then Return CType([Enum].ToObject(codes, State), [Enum]).GetDescription
            Next
            Return StateCode.Unknow.GetDescription
        End Get
    End Property

    ''' <summary>
    ''' Posts Data to Action through Erp_ServerV2.PostData and reads the reply. On Success its Data is
    ''' read into the request's Response member, where the request has one (Analysis when it cannot
    ''' be); otherwise Response is Nothing. True when State is Success; else Message tells why.
    ''' </summary>
    Public Function Send() As Boolean
        Dim rsp = Response.Analysis(Erp_ServerV2.Instance.PostData(Action, Data))
        State = rsp.Result
        Dim responseProperty = Me.GetType.GetProperty("Response")
        Dim value As Object = Nothing
        If State = StateCode.Success AndAlso responseProperty IsNot Nothing Then
            Try
                value = Sy.Data.JsonObject.Deserialize(rsp.Data, responseProperty.PropertyType)
            Catch ex As Exception
            End Try
            If value Is Nothing Then State = StateCode.Analysis
        End If
        responseProperty?.SetValue(Me, value)
        Return State = StateCode.Success
    End Function

End Class
''' <summary>
''' Order request body that pairs a numeric Sid with the order details as text.
''' </summary>
Public Class OrderData
    Inherits Sy.Data.JsonObject(Of OrderData)
    Public Sid As Int32
    Public OrderInfo As String
    Sub New(Sid As Integer, orderInfo As String)
        Me.Sid = Sid
        Me.OrderInfo = orderInfo
    End Sub
End Class
