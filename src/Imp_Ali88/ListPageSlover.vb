Imports Inf_Collecting
Imports Inf_Ali88

''' <summary>
''' 1688列表页: each page of the task is fetched and handed to Api; every product it finds is
''' stored as a Detail of the task, with the list page's title and price.
''' </summary>
Public Class ListPageSlover
    Inherits SingletonObject(Of ListPageSlover)
    Implements INF_ListPageSlover

    ''' <summary>
    ''' Pages PageStart to PageEnd, both inclusive, with the page number in the "beginpage"
    ''' parameter (1688's paging parameter, as Api asks for its list data). The 1688 login prompt ends
    ''' the run with False.
    ''' </summary>
    ''' <param name="lst">not used: the products are stored as they are found</param>
    Public Function DealListPage(Task As Model_Task, UILog As Action(Of String), Process As Action(Of String), Optional lst As Object = Nothing) As Boolean Implements INF_ListPageSlover.DealListPage
        Nop(lst)
        For Page = Task.PageStart To Task.PageEnd
            Dim url = DealPageUrl(Task.IsUrl, Page, "beginpage")
            Sy.Threading.MultiThread.SetSafePoint()
            Dim html = GetHtml(url, Nothing, Nothing)
            If html.Contains("1688/淘宝会员（仅限会员名）请在此登录") Then
                UILog?.Invoke("1688列表页采集受到限制,需要登录.")
                Return False
            End If
            DealListPage(Task, html, "", UILog)
            ' Integer percentage of the pages done: pages 1 to 4, after page 2, give "50".
            Process(((Page - Task.PageStart + 1) * 100 \ (Task.PageEnd - Task.PageStart + 1)).ToString)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Stores the products of one page; DomHtml, when given, is read instead of Html.
    ''' </summary>
    Public Sub DealListPage(Task As Model_Task, Html As String, DomHtml As String, UILog As Action(Of String)) Implements INF_ListPageSlover.DealListPage
        Dim Api As IApi = SingletonOtherObject(Of Api).Instance
        Dim Products = Api.GetProductsFromListPage(If(Html, ""), DomHtml)
        For Each p In Products
            Dim model As New Detail(Task, p.Url, New List(Of String) From {p.Price}, p.Title)
        Next
        If Products.Count > 0 Then UILog?.Invoke(String.Format("{0}共采集了{1}个产品", Task.Name, Products.Count))
    End Sub
End Class
