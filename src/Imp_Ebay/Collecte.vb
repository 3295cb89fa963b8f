Imports Inf_Collecting
Imports Inf_Ebay
Imports Sy.Data

''' <summary>
''' 平台入口: eBay's collector. List and detail pages go to the two solver singletons; the
''' detail table comes with the fitment table its products fill.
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

    ''' <summary>
    ''' The item number: the 10 to 13 digits after a "/" in an item URL (Detail.PID), sent as
    ''' item= to the fitment lookup.
    ''' </summary>
    Public ReadOnly Property PidName As String Implements INF_Collecte.PidName
        Get
            Return "ItemID"
        End Get
    End Property

    Public ReadOnly Property PidAbbreviation As String Implements INF_Collecte.PidAbbreviation
        Get
            Return "ItemID"
        End Get
    End Property

    Public ReadOnly Property Platform As Platform Implements INF_Collecte.Platform
        Get
            Return Platform.EBay
        End Get
    End Property

    Public ReadOnly Property CreateSQL As String Implements INF_Collecte.CreateSQL
        Get
            Return CreateSQLBuilder(Of Detail, Fitment).CreateSQL()
        End Get
    End Property

    ''' <summary>
    ''' Expects an already lowercased URL; every eBay site (ebay.com, ebay.co.uk, ebay.com.au,
    ''' ebay.com.hk, ...) passes.
    ''' </summary>
    Public Function CheckFormURL(LowerUrl As String) As Boolean Implements INF_Collecte.CheckFormURL
        Return LowerUrl.Contains("ebay.")
    End Function

    ''' <summary>An item page (/itm/) is a detail page; search, category and other pages are lists.</summary>
    Public Function GetPageTypeFormUrl(LowerUrl As String) As PageType Implements INF_Collecte.GetPageTypeFormUrl
        If LowerUrl.Contains("/itm/") Then
            Return PageType.Detail
        Else
            Return PageType.List
        End If
    End Function

    Public Function GetPageTypeTaskMode(TaskMode As Sy.Enum.Item) As PageType Implements INF_Collecte.GetPageTypeTaskMode
        Select Case DirectCast(TaskMode, Sy.Enum.Item(Of TaskMode)).Enum
            Case Inf_Ebay.TaskMode.List
                Return PageType.List
            Case Inf_Ebay.TaskMode.Detail
                Return PageType.Detail
            Case Else
                Throw New NotSupportedException("本平台不支持的任务模式")
        End Select
    End Function

    Public Function GetSupportedTaskMode() As Sy.Enum.Item() Implements INF_Collecte.GetSupportedTaskMode
        Return Sy.Enum.GetItems(Of TaskMode)()
    End Function

    Public Function GetAllCountry() As Sy.Enum.Item() Implements INF_Collecte.GetAllCountry
        Return Sy.Enum.GetItems(Of Country)()
    End Function

    Public Function GetDomainFromCountry(item As Sy.Enum.Item) As String Implements INF_Collecte.GetDomainFromCountry
        Dim countryItem = DirectCast(item, Sy.Enum.Item(Of Country))
        Return "https://" & countryItem.Enum.ToString.Replace("_", ".") & "/"
    End Function

    ''' <summary>
    ''' A line of an ID file: an item number, made into an item URL on the task's site (its
    ''' IsUrl is the site's domain), or an item URL, which must be eBay's and carry an item number.
    ''' </summary>
    Public Function ImportDetail(task As Model_Task, str As String, uILog As LogSub) As Boolean Implements INF_Collecte.ImportDetail
        If Not str.ToLower.Contains("http") Then
            str = New Uri(task.IsUrl).GetLeftPart(UriPartial.Authority) & "/itm/" & str.Trim
        ElseIf Not CheckFormURL(str.ToLower) OrElse Not Detail.ItemNumReg.IsMatch(str) Then
            uILog("平台校验不通过" & str)
            Return False
        End If
        ' The constructor stores the product itself.
        Dim model As New Detail(task, str)
        Return True
    End Function

    ''' <summary>
    ''' No conversion: the URL is copied through (Detail.Deal fetches what this gives) and False
    ''' is returned.
    ''' </summary>
    Public Function ConvertUrl(targetUrl As Sy.String, ByRef tempURL As String) As Boolean Implements INF_Collecte.ConvertUrl
        tempURL = targetUrl
        Return False
    End Function
End Class
