Public Interface INF_ListPageSlover

    ''' <summary>
    ''' 处理列表页，返回是否需要下一页
    ''' </summary>
    ''' <param name="Task"></param>
    ''' <param name="UILog"></param>
    ''' <param name="Process"></param>
    ''' <param name="lst">不为Nothing时相当于替代URL，Adapter填充URL时可以Cast这个参数</param>
    ''' <returns></returns>
    Function DealListPage(Task As Model_Task, UILog As Action(Of String), Process As Action(Of String), Optional lst As Object = Nothing) As Boolean

    ''' <summary>
    ''' Overload for page source that was already fetched (Html and DomHtml); it returns nothing, so
    ''' it gives no next-page decision.
    ''' </summary>
    Sub DealListPage(Task As Model_Task, Html As String, DomHtml As String, UILog As Action(Of String))
End Interface
