''' <summary>
''' 定义解析数据需要实现的方法
''' </summary>
''' <remarks></remarks>
Public Interface INF_DetailSlover
    ''' <summary>
    ''' Builds a detail object for the task from one page's URL, raw Html and DomHtml.
    ''' </summary>
    Function GetDetailFromHtml(Task As Model_Task, URL As String, Html As String, DomHtml As String, Optional UILog As Action(Of String) = Nothing) As INF_Detail_Function
End Interface

''' <summary>
''' 新的Detail接口
''' </summary>
Public Interface INF_Detail_Function
    ''' <summary>
    ''' The Deal overloads take no page, the raw page, or both pages; DealDom takes only the DOM
    ''' page.
    ''' </summary>
    Sub Deal(Optional UILog As Action(Of String) = Nothing)
    Sub Deal(Page As String, Optional UILog As Action(Of String) = Nothing)
    Sub DealDom(Page As String, Optional UILog As Action(Of String) = Nothing)
    Sub Deal(Page As String, DomPage As String, Optional UILog As Action(Of String) = Nothing)
End Interface

Public Interface INF_DetailSimple
    ReadOnly Property URL As String
End Interface
