Imports Inf_Collecting
Imports Inf_Alibaba
Imports Sy.Data

''' <summary>
''' 平台入口: Alibaba's collector. List and detail pages go to the two solver singletons.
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
    ''' Products are imported by their URL: the product number (Detail.PID) alone gives no URL.
    ''' </summary>
    Public ReadOnly Property PidName As String Implements INF_Collecte.PidName
        Get
            Return "URL"
        End Get
    End Property

    Public ReadOnly Property PidAbbreviation As String Implements INF_Collecte.PidAbbreviation
        Get
            Return "URL"
        End Get
    End Property

    Public ReadOnly Property Platform As Platform Implements INF_Collecte.Platform
        Get
            Return Platform.Alibaba
        End Get
    End Property

    Public ReadOnly Property CreateSQL As String Implements INF_Collecte.CreateSQL
        Get
            Return SqlObject(Of Detail).GetCreateSQL()
        End Get
    End Property

    ''' <summary>
    ''' Expects an already lowercased URL; www.alibaba.com, hebrew.alibaba.com and the other
    ''' alibaba.com sites pass.
    ''' </summary>
    Public Function CheckFormURL(LowerUrl As String) As Boolean Implements INF_Collecte.CheckFormURL
        Return LowerUrl.Contains("alibaba.com")
    End Function

    ''' <summary>A URL that carries a product number (Detail.PID) is a product page; any other is a list.</summary>
    Public Function GetPageTypeFormUrl(LowerUrl As String) As PageType Implements INF_Collecte.GetPageTypeFormUrl
        If Detail.ItemNumReg.IsMatch(LowerUrl) Then
            Return PageType.Detail
        Else
            Return PageType.List
        End If
    End Function

    Public Function GetPageTypeTaskMode(TaskMode As Sy.Enum.Item) As PageType Implements INF_Collecte.GetPageTypeTaskMode
        Select Case DirectCast(TaskMode, Sy.Enum.Item(Of TaskMode)).Enum
            Case Inf_Alibaba.TaskMode.List
                Return PageType.List
            Case Inf_Alibaba.TaskMode.Detail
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

    ''' <summary>A line of a URL file: an Alibaba product URL.</summary>
    Public Function ImportDetail(task As Model_Task, str As String, uILog As Mod_GlobalVariables.LogSub) As Boolean Implements INF_Collecte.ImportDetail
        If Not str.ToLower.Contains("http") OrElse Not CheckFormURL(str.ToLower) Then
            uILog("平台校验不通过" & str)
            Return False
        End If
        ' The constructor stores the product itself.
        Dim model As New Detail(task, str)
        Return True
    End Function

    ''' <summary>No conversion: the URL is copied through and False is returned.</summary>
    Public Function ConvertUrl(targetUrl As Sy.String, ByRef tempURL As String) As Boolean Implements INF_Collecte.ConvertUrl
        tempURL = targetUrl
        Return False
    End Function
End Class
