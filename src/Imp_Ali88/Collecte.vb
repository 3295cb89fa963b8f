Imports Inf_Collecting
Imports Inf_Ali88

''' <summary>
''' 1688平台入口: list pages go through ListPageSlover (Api parses them), detail pages
''' through Detail itself (desktop page, or the mobile one).
''' </summary>
Public Class Collecte
    Inherits SingletonObject(Of Collecte)
    Implements INF_Collecte

    Public ReadOnly Property ListPageSlover As INF_ListPageSlover Implements INF_Collecte.ListPageSlover
        Get
            Return SingletonOtherObject(Of ListPageSlover).Instance
        End Get
    End Property

    Public ReadOnly Property DetailSlover As INF_DetailSlover Implements INF_Collecte.DetailSlover
        Get
            Return SingletonOtherObject(Of DetailSlover).Instance
        End Get
    End Property

    Public ReadOnly Property PidName As String Implements INF_Collecte.PidName
        Get
            Return "offerId"
        End Get
    End Property

    Public ReadOnly Property PidAbbreviation As String Implements INF_Collecte.PidAbbreviation
        Get
            Return "offerId"
        End Get
    End Property

    Public ReadOnly Property Platform As Platform Implements INF_Collecte.Platform
        Get
            Return Inf_Collecting.Platform.Ali88
        End Get
    End Property

    Public ReadOnly Property CreateSQL As String Implements INF_Collecte.CreateSQL
        Get
            Return Sy.Data.SqlObject(Of Detail).GetCreateSQL()
        End Get
    End Property

    ''' <summary>
    ''' Expects an already lowercased URL; every host of 1688.com passes (www, detail, m, ...).
    ''' </summary>
    Public Function CheckFormURL(LowerUrl As String) As Boolean Implements INF_Collecte.CheckFormURL
        Return LowerUrl.Contains("1688.com")
    End Function

    ''' <summary>
    ''' detail.1688.com/offer/{offerId}.html is a product page, a page of m.1688.com the mobile
    ''' product page (Detail fetches it as a phone does); every other URL is a list page.
    ''' </summary>
    Public Function GetPageTypeFormUrl(LowerUrl As String) As PageType Implements INF_Collecte.GetPageTypeFormUrl
        If LowerUrl.Contains("detail.1688.com/offer/") Then
            Return PageType.Detail
        ElseIf LowerUrl.Contains("m.1688.com") Then
            Return PageType.MobileDetail
        Else
            Return PageType.List
        End If
    End Function

    Public Function GetSupportedTaskMode() As Sy.Enum.Item() Implements INF_Collecte.GetSupportedTaskMode
        Return Sy.Enum.GetItems(Of TaskMode)()
    End Function

    Public Function GetPageTypeTaskMode(item As Sy.Enum.Item) As PageType Implements INF_Collecte.GetPageTypeTaskMode
        Select Case DirectCast(item, Sy.Enum.Item(Of TaskMode)).Enum
            Case TaskMode.List
                Return PageType.List
            Case TaskMode.Detail
                Return PageType.Detail
            Case Else
                Throw New NotSupportedException("本平台不支持的任务模式")
        End Select
    End Function

    Public Function GetAllCountry() As Sy.Enum.Item() Implements INF_Collecte.GetAllCountry
        Return Sy.Enum.GetItems(Of Country)()
    End Function

    Public Function GetDomainFromCountry(item As Sy.Enum.Item) As String Implements INF_Collecte.GetDomainFromCountry
        Dim countryItem = DirectCast(item, Sy.Enum.Item(Of Country))
        Return "https://" & countryItem.Enum.ToString.Replace("_", ".") & "/"
    End Function

    ''' <summary>
    ''' A line of the ID file: an offerId, or a product page URL of 1688 (desktop or mobile).
    ''' </summary>
    Public Function ImportDetail(task As Model_Task, str As String, uILog As Mod_GlobalVariables.LogSub) As Boolean Implements INF_Collecte.ImportDetail
        If Not str.ToLower.Contains("http") Then
            str = String.Format("https://detail.1688.com/offer/{0}.html", str.Trim)
        ElseIf Not CheckFormURL(str.ToLower) OrElse GetPageTypeFormUrl(str.ToLower) = PageType.List Then
            uILog("平台校验不通过" & str)
            Return False
        End If
        ' The constructor stores the product itself.
        Dim model As New Detail(task, str)
        Return True
    End Function

    ''' <summary>
    ''' No conversion is done: the URL is copied through unchanged and False is returned.
    ''' </summary>
    Public Function ConvertUrl(targetUrl As Sy.String, ByRef tempURL As String) As Boolean Implements INF_Collecte.ConvertUrl
        tempURL = targetUrl
        Return False
    End Function
End Class
