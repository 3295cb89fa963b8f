Imports Sy
Imports Sy.Extension

''' <summary>
''' Has no constructor or Data, and exposes its result as a list of SenderInfoData through the
''' settable Response.
''' </summary>
Public Class GetSenderInfo
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "sender/get"
        End Get
    End Property
    Private _Response As List(Of SenderInfoData)
    Public Property Response As List(Of SenderInfoData)
        Get
            Return _Response
        End Get
        Set
            _Response = Value
        End Set
    End Property
End Class


Partial Public Class DownloadServerProduct
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "product/getUploadProduct"
        End Get
    End Property
    ''' <summary>
    ''' The product id is wrapped in a ServerProduct_Request, which becomes the request's Data.
    ''' </summary>
    Sub New(id As String)
        Data = New ServerProduct_Request(id)
    End Sub
    ''' <summary>
    ''' True as soon as any non-Nothing Response is present, so it does not check whether the
    ''' response reports one of the ServerProductResult codes below.
    ''' </summary>
    Friend ReadOnly Property Success As Boolean
        Get
            Return Response IsNot Nothing
        End Get
    End Property
End Class

''' <summary>
''' Each member's Description holds the message for that code, grouped by hundreds: 9001 to 9007
''' general review outcomes, 9019 to 9022 other reasons and pricing, 9030s images, 9040s
''' descriptions, 9050s bullet points, 9060s keywords, 9070s categories, 9080s titles, 9091 and 9092
''' existence and access. Changing a value changes which code maps to that member.
''' </summary>
Public Enum ServerProductResult
    <EnumExtension.Description("当前产品未审核")> NotAudit = 9001
    <EnumExtension.Description("当前产品由于侵权审核未通过")> Tort = 9003
    <EnumExtension.Description("当前产品由于重复产品审核未通过")> RepeatProduct = 9004
    <EnumExtension.Description("当前产品被审核为违禁产品")> BadProduct = 9005
    <EnumExtension.Description("当前产品由于款式陈旧审核未通过")> StyleOLD = 9006
    <EnumExtension.Description("当前产品由于进货困难审核未通过")> ImportDifficulties = 9007
    <EnumExtension.Description("其他原因")> OtherReason = 9019
    <EnumExtension.Description("当前产品由于价格不合理审核未通过")> BadPrice = 9020
    <EnumExtension.Description("当前产品由于价格偏高审核未通过")> HighPrice = 9021
    <EnumExtension.Description("当前产品由于价格偏低审核未通过")> LowPrice = 9022
    <EnumExtension.Description("当前产品由于带有水印图片审核未通过")> WaterMarkPicture = 9030
    <EnumExtension.Description("当前产品由于图片破损或不符审核未通过")> BadPicture = 9031
    <EnumExtension.Description("当前产品由于图片重复审核未通过")> RepeatPicture = 9032
    <EnumExtension.Description("当前产品由于描述为空审核未通过")> NullDescription = 9040
    <EnumExtension.Description("当前产品由于描述不符审核未通过")> BadDescription = 9041
    <EnumExtension.Description("当前产品由于卖点为空审核未通过")> NullBulletPoint = 9050
    <EnumExtension.Description("当前产品由于卖点不符审核未通过")> BadBulletPoint = 9051
    <EnumExtension.Description("当前产品由于关键词为空审核未通过")> NullKeywords = 9060
    <EnumExtension.Description("当前产品由于关键词不符审核未通过")> BadKeywords = 9061
    <EnumExtension.Description("当前产品由于分类为空审核未通过")> NullCategory = 9070
    <EnumExtension.Description("当前产品由于分类不符审核未通过")> BadCategory = 9071
    <EnumExtension.Description("当前产品由于标题为空审核未通过")> NullTitle = 9080
    <EnumExtension.Description("当前产品由于标题不符审核未通过")> BadTitle = 9081
    <EnumExtension.Description("当前产品不存在")> NotExist = 9091
    <EnumExtension.Description("当前用户无权访问该商品")> NoAuthority = 9092
End Enum

Partial Public Class AddMwsReport
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "report/add"
        End Get
    End Property
    Sub New(id As String, json As String)
        Data = New AddMwsReportData(id, json)
    End Sub
End Class


Partial Public Class DelMwsReport
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "report/del"
        End Get
    End Property
    ''' <summary>
    ''' Omitting Ids, or passing Nothing, builds a DELALL request; any array, even an empty one,
    ''' builds DelByID with that array, so an empty array does not mean delete all.
    ''' </summary>
    Public Sub New(Optional ByVal Ids As Integer() = Nothing)
        If Ids Is Nothing Then
            Data = New DelMwsReportData(DelMwsReportData.EnumType.DELALL, Nothing)
        Else
            Data = New DelMwsReportData(DelMwsReportData.EnumType.DelByID, Ids)
        End If
    End Sub
End Class

Partial Public Class EdtMwsReport
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "report/edt"
        End Get
    End Property
    ''' <summary>
    ''' The id is an Integer here, unlike AddMwsReport, whose id is a String.
    ''' </summary>
    Sub New(id As Integer, states As Integer, json As String)
        Data = New EdtMwsReportData(id, states, json)
    End Sub
End Class
Partial Public Class GetMwsReport
    Inherits AbsApi

    Public Overrides ReadOnly Property Action As String
        Get
            Return "report/get"
        End Get
    End Property


    ''' <summary>
    ''' Same test as DownloadServerProduct.Success: it reports only that Response is not Nothing.
    ''' </summary>
    Friend ReadOnly Property Success As Boolean
        Get
            Return Response IsNot Nothing
        End Get
    End Property
End Class
