Imports Inf_Amazon
Imports Inf_Collecting
Imports Sy.Data
Imports Sy.Execution
Imports Sy.Net.Http
Imports Sy.UI
Imports Sy.UI.Common
Imports Sy.Windows.Forms

Public Class UploadProductData
    Inherits JsonObject(Of UploadProductData)

    ''' <summary>
    ''' Set from the matching title-check result in the constructor, together with Tid.
    ''' </summary>
    Public Property IsRepetition As Boolean
    Public Property Tid As Integer
    Public Property PID As String
    Public Property Name As String
    Public Property Platform As String
    Public Property Products As List(Of VariantAttr)
    Public Property Category As String
    Public Property Url As String
    Public Property Keywords As List(Of String)
    Public Property Price As Integer
    Public Property Currency As String
    Public Property Images As String()
    Public Property NeedUploadImage As Boolean
    Public Property Attributes As List(Of Inf_Collecting.Attribute)
    Public Property Shopname As String
    Public Property Sketch As String
    Public Property Description As String

    Public Overrides Function [ToString]() As String

        Return Name
    End Function

    Public ImageType As ImageType
    Private ReadOnly Inf As Inf_Collecting.INF_Detail_Property
    ''' <summary>
    ''' Fills the upload record from the collected listing. Word replacement applies only when the
    ''' upload settings ask for it and the matching switch in Config_ReplaceWord is on. Every page
    ''' image and every variant image path is then swapped for its entry in ReplaceDic, so
    ''' ReplaceDic must hold a key for each of those paths.
    ''' </summary>
    Public Sub New(Inf As INF_Detail_Property, UpSetting As Frm_UploadParameter.Settings, CheckTitle As CheckTitle, AllImages As Dictionary(Of String, String), ImagesInfo As Dictionary(Of String, Integer), ReplaceDic As Dictionary(Of String, Integer))
        Me.Inf = Inf
        ' Reads UpSetting directly, so the settings object must not be Nothing even though later
        ' lines use the null-conditional form.
        ImageType = UpSetting.NeedUploadImage
        NeedUploadImage = ImageType = Erp2.ImageType.Base64Data
        IsRepetition = CheckTitle.IsRepetition
        Tid = CheckTitle.Tid
        Me.Products = Inf.Products
        Me.Images = Inf.PageImages?.ToArray
        Me.Platform = Inf.EnPlatform
        Me.Category = Inf.TaskName
        Me.Url = Inf.Url
        Me.Keywords = Inf.Keyword
        ' The loop runs only when the list exists and is non-empty, because a Nothing list makes
        ' the comparison Nothing, which counts as false. Each keyword is rewritten in place.
        If UpSetting?.NeedReplace AndAlso Config_ReplaceWord.Instance.KeyWords AndAlso Keywords?.Count <> 0 Then
            For i = 0 To Keywords.Count - 1
                Keywords(i) = ReplaceWord.Deal(Keywords(i))
            Next
        End If
        ' The nested If turns a missing setting into False, so the unaltered value is used. The
        ' same rule holds for the sketch and description below.
        Name = If(If(UpSetting?.NeedReplace, False) AndAlso Config_ReplaceWord.Instance.Title, ReplaceWord.Deal(Inf.Name), Inf.Name)
        Sketch = If(If(UpSetting?.NeedReplace, False) AndAlso Config_ReplaceWord.Instance.Stech, ReplaceWord.Deal(Inf.Sketch_Html), Inf.Sketch_Html)
        Description = If(If(UpSetting?.NeedReplace, False) AndAlso Config_ReplaceWord.Instance.Description, ReplaceWord.Deal(Inf.DescriptionNoBrand), Inf.DescriptionNoBrand)


        Price = Inf.PriceValue
        ' Gives every variant the listing's whole-number price. This runs before the variants are
        ' passed through Clone below.
        If If(UpSetting?.NeedSyncPrice, False) AndAlso Products IsNot Nothing Then
            Products.ForEach(Sub(p) p.Price = Price)
        End If
        ' A unit of Unknow falls back to USD. For example, Inf.Unit = Unknow sends "USD", and any
        ' other unit sends its own enum name.
        Currency = If(Inf.Unit = UnitEnum.Unknow, UnitEnum.USD, Inf.Unit).ToString
        Me.Attributes = Inf.Attributes
        Me.Shopname = Inf.Shopname
        Me.PID = Inf.PID
        Me.AllImages = AllImages
        Me.ImagesInfo = ImagesInfo
        ' Maps each path to the integer ReplaceDic gives it, stored as text in the result list. A
        ' path missing from ReplaceDic throws a KeyNotFoundException.
        Dim replace = Function(Source As List(Of String))
                          Dim s As New List(Of String)
                          For Each item In Source
                              s.Add(ReplaceDic(item))
                          Next
                          Return s
                      End Function
        ' Each variant goes through Clone, and the clone gets the remapped image list. The
        ' resulting list then replaces Products.
        If Products IsNot Nothing Then
            Dim list As New List(Of VariantAttr)
            For Each item In Products
                Dim copy = item.Clone()
                copy.Images = replace(copy.Images)
                list.Add(copy)
            Next
            Products = list
        End If
        If Images IsNot Nothing Then Images = replace(Images.ToList).ToArray
    End Sub

    Public Property AllImages As Dictionary(Of String, String)
    Public Property ImagesInfo As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Chooses the image route from NeedUploadImage. When it is True, the base64 routine is paired
    ''' with ubase; otherwise, the URL routine is paired with uurl. The chosen routine gets the
    ''' listing's task name and image info, and its result is passed straight back to the caller.
    ''' </summary>
    Friend Function UploadImage(ubase As Uri, uurl As Uri, UpSetting As Frm_UploadParameter.Settings) As Boolean
        Dim uploader As Func(Of String, List(Of ImageInfo), Uri, Frm_UploadParameter.Settings, Boolean)
        Dim uri_Image As Uri
        If NeedUploadImage Then
            uri_Image = ubase
            uploader = AddressOf UploadImagesBase64
        Else
            uri_Image = uurl
            uploader = AddressOf UploadImagesUrl
        End If

        If Not uploader.Invoke(Inf.TaskName, Inf.AllImagesWithInfo, uri_Image, UpSetting) Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Function UploadImagesBase64(TaskName As String, Source As List(Of ImageInfo), Uri_Image As Uri, UpSetting As Frm_UploadParameter.Settings) As Boolean

        Return True
    End Function


    Private Function UploadImagesUrl(TaskName As String, Source As List(Of ImageInfo), Uri_Image As Uri, UpSetting As Frm_UploadParameter.Settings) As Boolean
        Return True
    End Function


End Class

Public Class Response
    Inherits JsonObject(Of Response)
    Public Sub New()

    End Sub

    Private Sub New(Result As String)
        Me.Result = CInt(Result)
    End Sub
    Public Result As Integer
    Public Data As String

    ''' <summary>
    ''' Result 100 (StateCode.Analysis) is the fallback code for a reply that could not be read.
    ''' The string constructor turns the 100 back into an integer.
    ''' </summary>
    Private Shared ReadOnly Empty As New Response(StateCode.Analysis)

    ''' <summary>
    ''' Never returns Nothing. When deserialization fails, the one shared fallback instance is
    ''' returned, so callers must not modify it.
    ''' </summary>
    Public Shared Function Analysis(rsp As String) As Response
        Dim ret As Response = JsonOtherObject(Of Response).DeserializeSafety(rsp)
        If ret Is Nothing Then Return Response.Empty
        Return ret
    End Function


End Class


Public Class ShopData_Response
    Inherits JsonObject
    Implements Inf_Amazon.INF_ShopInfo

    Property id As Integer
    Property name As String
    Property org As String
    Property nation_short As String
    Property nation As String
    Property marketplace As String
    Private _seller_id As String
    Private _mws_auth_token As String
    Property aws_access_key As String
    Property secret_key As String
    ''' <summary>
    ''' The shop's display name is also what appears when the object is shown as text.
    ''' </summary>
    Public Overrides Function [ToString]() As String
        Return name
    End Function

    Public Property SellerID As String Implements INF_ShopInfo.SellerID
        Get
            Return _seller_id
        End Get
        Set(ByVal value As String)
            _seller_id = value
        End Set
    End Property

    Public Property MwsAuthToken As String Implements INF_ShopInfo.MwsAuthToken
        Get
            Return _mws_auth_token
        End Get
        Set(ByVal value As String)
            _mws_auth_token = value
        End Set
    End Property


    ''' <summary>
    ''' Builds a new marketplace object on every read from the stored marketplace id and the two
    ''' keys. Changing any of those fields changes the next result.
    ''' </summary>
    Private ReadOnly Property ShopMarketPlace As INF_MarketPlace Implements INF_ShopInfo.MarketPlace
        Get
            Return Imp_MarketPlace.GetMarketPlaceByID(marketplace, aws_access_key, secret_key)
        End Get
    End Property
End Class


Public Class ShopData_Request
    Inherits JsonObject(Of ShopData_Request)

    Sub New(type As StoreType)
        Me.type = type
    End Sub

    Public type As StoreType
End Class

#Region "TitleData"
Public Class TitleData
    Inherits JsonObject(Of TitleData)

    ''' <summary>
    ''' Missing text fields become empty strings, so none of the four text properties is ever
    ''' Nothing. The two flags are copied from the upload settings.
    ''' </summary>
    Public Sub New(inf As INF_Detail_Property, UpSetting As Frm_UploadParameter.Settings)
        Me.Name = If(inf.Name, String.Empty)
        Me.Pid = If(inf.PID, String.Empty)
        Me.TaskName = If(inf.TaskName, String.Empty)
        Me.Platform = If(inf.EnPlatform, String.Empty)
        Me.IsCheckWords = UpSetting.IsCheckWords
        Me.IsInherits = UpSetting.IsInherits
    End Sub
    Property Name As String
    Property Pid As String
    Property TaskName As String
    Property Platform As String
    Property IsInherits As Boolean
    Property IsCheckWords As Boolean
End Class
#End Region
Public Class Config_ReplaceWord
    Inherits ConfigObject(Of Config_ReplaceWord)
    ''' <summary>
    ''' Creating a ReplaceWord runs ReplaceWord's shared constructor first. That registers the
    ''' SQLite store this config also relies on.
    ''' </summary>
    Shared Sub New()
        Dim word As New ReplaceWord()
    End Sub
    ''' <summary>
    ''' By default, replacement applies only to titles. Descriptions, keywords and sketches stay
    ''' unchanged until switched on.
    ''' </summary>
    Property Title As Boolean = True
    Property Description As Boolean = False
    Property KeyWords As Boolean = False
    Property Stech As Boolean = False
End Class

Public Class ReplaceWord
    Inherits SqlObject(Of ReplaceWord)
    Shared Sub New()
        ' One SQLite file under the application's Config folder is registered for both ReplaceWord
        ' and Config_ReplaceWord, so the word table and its switches share that storage.
        Dim PathOld = IO.Path.Combine(Sy.Environment.AppPath, "Config", "ReplaceWord_V19.06.25.01.Dat")
        Dim Sql As New SQLite(AddressOf CreateSQLBuilder(Of ReplaceWord, Config_ReplaceWord).CreateSQL, PathOld)
        AddDB(Sql)
        SqlObject(Of Config_ReplaceWord).AddDB(Sql)
    End Sub
    ''' <summary>
    ''' Loads every stored pair and applies them one after another with case-sensitive
    ''' String.Replace, so later pairs see the output of earlier ones. For example, with the pairs
    ''' ("a","b") and then ("b","c"), "a" ends as "c". Text must not be Nothing when any pair
    ''' exists.
    ''' </summary>
    Public Shared Function Deal(Text As String) As String
        Dim Items = Load(Nothing)
        For Each Item In Items
            Text = Text.Replace(Item.Src, Item.Dest)
        Next
        Return Text
    End Function
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Calling this constructor saves the new pair at once through Add. The parameterless
    ''' constructor creates a row without saving it.
    ''' </summary>
    Public Sub New(src As String, dest As String)
        Me.Src = src
        Me.Dest = dest
        Me.Add()
    End Sub
    ''' <summary>
    ''' Src is the key column, given by SQLkey.Src.
    ''' </summary>
    <UIAdapter(True, True, Title:="源词组", Width:=100, TextAlign:=HorizontalAlignment.Center), SQLEnumKey(SQLkey.Src)>
    Public Src As String
    <UIAdapter(True, Title:="替换为", Width:=200, TextAlign:=HorizontalAlignment.Center)>
    Public Dest As String

    Public Enum SQLkey As Integer
        Src = 0
    End Enum

End Class

Public Class Config_AutoUpLoad
    Inherits ConfigObject(Of Config_AutoUpLoad)
    Public Opened As Boolean
End Class

#Region "TranslateProductData"
Public Class TranslateProductData
    Inherits JsonObject(Of TranslateProductData)

    Public Property TargetLang As String
    Public ID As String
    Public Name As String
    Public Desc As String
    Public Keywords As List(Of String)
    Public Sketch As List(Of String)
    Public Overrides Function [ToString]() As String
        Return Me.Name
    End Function
    ''' <summary>A copy of its own, lists included.</summary>
    Public Function Clone() As TranslateProductData
        Return Deserialize(Of TranslateProductData)(ToJson)
    End Function
End Class
Public Class TranslateProductData_Request
    Inherits JsonObject(Of TranslateProductData_Request)
    ''' <summary>
    ''' The request carries only the product ID.
    ''' </summary>
    Sub New(ID As String)
        Me.ID = ID
    End Sub
    Public ID As String
End Class
#End Region
