Imports Inf_Collecting
Imports Inf_AliExpress
Imports Sy.Data

''' <summary>
''' 速卖通列表页: each page of the task is fetched (through the proxy when Config.AliExpress_List is
''' set) and handed to Api; every product it finds is stored as a Detail of the task.
''' </summary>
Public Class ListPageSlover
    Inherits SingletonObject(Of ListPageSlover)
    Implements INF_ListPageSlover

    ''' <summary>
    ''' Pages PageStart to PageEnd, both inclusive, with the page number in the "page" parameter.
    ''' A page without page data (a login or verification page) ends the run with False.
    ''' </summary>
    ''' <param name="lst">not used: the products are stored as they are found</param>
    Public Function DealListPage(Task As Model_Task, UILog As Action(Of String), Process As Action(Of String), Optional lst As Object = Nothing) As Boolean Implements INF_ListPageSlover.DealListPage
        Nop(lst)
        For Page = Task.PageStart To Task.PageEnd
            Dim url = DealPageUrl(Task.IsUrl, Page)
            Sy.Threading.MultiThread.SetSafePoint()
            Dim html As String
            If SingletonSqlObject(Of Config).Instance.AliExpress_List Then
                html = GetHtml(url, Nothing, Nothing)
            Else
                html = GetHtmlWithoutProxy(url, Nothing, Nothing)
            End If
            If GetProducts(Task, html, "", UILog) < 0 Then
                Sy.Debug.PrintHtmltoFile("AliExpress:GetListProductError", html, url)
                Return False
            End If
            ' Integer percentage of the pages done: pages 1 to 4, after page 2, give "50".
            Process(((Page - Task.PageStart + 1) * 100 \ (Task.PageEnd - Task.PageStart + 1)).ToString)
        Next
        Return True
    End Function

    Public Sub DealListPage(Task As Model_Task, Html As String, DomHtml As String, UILog As Action(Of String)) Implements INF_ListPageSlover.DealListPage
        GetProducts(Task, Html, DomHtml, UILog)
    End Sub

    ''' <summary>
    ''' Stores the products of one page and returns their number; -1 when the page holds no page
    ''' data.
    ''' </summary>
    Private Function GetProducts(Task As Model_Task, Html As String, DomHtml As String, UILog As Action(Of String)) As Integer
        Dim parser As IApi = SingletonOtherObject(Of Api).Instance
        Dim Products = parser.GetProductsFromListPage(If(Html, ""), DomHtml)
        If Products Is Nothing Then Return -1
        For Each p In Products
            Dim model As New Detail(Task, p)
        Next
        If Products.Count > 0 Then UILog?.Invoke(String.Format("{0}共采集了{1}个产品", Task.Name, Products.Count))
        Return Products.Count
    End Function
End Class
