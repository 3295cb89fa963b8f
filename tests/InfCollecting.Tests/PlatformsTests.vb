''' <summary>A collector that takes the URLs of one host.</summary>
Public Class HostCollecte
    Implements INF_Collecte
    ''' <summary>
    ''' The host is compared with URLs that arrive already lower-cased, so it must itself be lower
    ''' case.
    ''' </summary>
    Private ReadOnly Host As String
    Public ReadOnly Property Platform As Platform Implements INF_Collecte.Platform
    Public Sub New(platform As Platform, host As String)
        Me.Platform = platform
        Me.Host = host
    End Sub
    Public Function CheckFormURL(LowerUrl As String) As Boolean Implements INF_Collecte.CheckFormURL
        Return LowerUrl.Contains(Host)
    End Function
    Public ReadOnly Property CreateSQL As String Implements INF_Collecte.CreateSQL
        Get
            ' The statement names the host, so the test can find each collector's part in the
            ' joined CreateSQL.
            Return "CREATE TABLE " & Host & ";"
        End Get
    End Property
    ''' <summary>
    ''' The solvers and ID names stay Nothing. Only the platform, the URL check and CreateSQL are
    ''' used by these tests.
    ''' </summary>
    Public ReadOnly Property ListPageSlover As INF_ListPageSlover Implements INF_Collecte.ListPageSlover
    Public ReadOnly Property DetailSlover As INF_DetailSlover Implements INF_Collecte.DetailSlover
    Public ReadOnly Property PidName As String Implements INF_Collecte.PidName
    Public ReadOnly Property PidAbbreviation As String Implements INF_Collecte.PidAbbreviation
    Public Function GetPageTypeFormUrl(LowerUrl As String) As PageType Implements INF_Collecte.GetPageTypeFormUrl
        Return PageType.List
    End Function
    Public Function GetPageTypeTaskMode(TaskMode As Sy.Enum.Item) As PageType Implements INF_Collecte.GetPageTypeTaskMode
        Return PageType.List
    End Function
    Public Function GetSupportedTaskMode() As Sy.Enum.Item() Implements INF_Collecte.GetSupportedTaskMode
        Return Nothing
    End Function
    Public Function GetAllCountry() As Sy.Enum.Item() Implements INF_Collecte.GetAllCountry
        Return Nothing
    End Function
    Public Function GetDomainFromCountry(item As Sy.Enum.Item) As String Implements INF_Collecte.GetDomainFromCountry
        Return Nothing
    End Function
    Public Function ImportDetail(task As Model_Task, str As String, uILog As Mod_GlobalVariables.LogSub) As Boolean Implements INF_Collecte.ImportDetail
        Return False
    End Function
    Public Function ConvertUrl(targetUrl As Sy.String, ByRef tempURL As String) As Boolean Implements INF_Collecte.ConvertUrl
        Return False
    End Function
End Class

Public Class PlatformsTests
    <Fact>
    Public Sub UrlFindsTheRegisteredCollector()
        ' A fresh Platforms, not the shared Shop registration, so each test starts with none
        ' registered.
        Dim platforms As New Platforms
        Dim jd = New HostCollecte(Platform.JD, "jd.com")
        platforms.Reg(Nothing, jd)
        platforms.Reg(Nothing, New HostCollecte(Platform.Jumia, "jumia.com"))

        Assert.Equal(2, platforms.Count)
        ' Assert.Same checks that the registered instance itself is returned.
        Assert.Same(jd, platforms.GetRegInfo("https://LIST.JD.COM/list.html").Collecte)
        ' GetPlatform returns a tuple whose first item is the platform.
        Assert.Equal(Platform.Jumia, platforms.GetPlatform("https://www.jumia.com.ng/x").Item1)
        ' Items come in registration order, and JD's shown name is Chinese.
        Assert.Equal({"京东", "Jumia"}, platforms.GetPlatformItems.Select(Function(i) i.ToString))
        Assert.Contains("CREATE TABLE jd.com;", platforms.CreateSQL)
    End Sub

    <Fact>
    Public Sub PlatformRegistersOnce()
        Dim platforms As New Platforms
        platforms.Reg(Nothing, New HostCollecte(Platform.JD, "jd.com"))
        ' A second collector for the same Platform throws, even with another host, so registration
        ' is keyed by the platform value.
        Assert.Throws(Of ArgumentException)(Sub() platforms.Reg(Nothing, New HostCollecte(Platform.JD, "jd.hk")))
    End Sub

    <Fact>
    Public Sub UrlNoCollectorTakes()
        Dim platforms As New Platforms
        platforms.Reg(Nothing, New HostCollecte(Platform.JD, "jd.com"))
        ' When no collector accepts the URL, GetRegInfo throws NotSupportedException while
        ' GetPlatform returns Nothing.
        Assert.Throws(Of NotSupportedException)(Function() platforms.GetRegInfo("https://shop.example/"))
        Assert.Null(platforms.GetPlatform("https://shop.example/"))
    End Sub
End Class
