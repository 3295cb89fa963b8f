Imports Inf_Collecting

''' <summary>
''' 1688详情: a product page already fetched (Html, and DomHtml as the browser shows it) becomes a
''' stored Detail.
''' </summary>
Public Class DetailSlover
    Inherits SingletonObject(Of DetailSlover)
    Implements INF_DetailSlover

    ''' <summary>
    ''' The Detail is stored on construction, then filled from the pages (Deal parses DomHtml).
    ''' </summary>
    Public Function GetDetailFromHtml(Task As Model_Task, URL As String, Html As String, DomHtml As String, Optional UILog As Action(Of String) = Nothing) As INF_Detail_Function Implements INF_DetailSlover.GetDetailFromHtml
        Dim model As New Detail(Task, URL)
        model.Deal(Html, DomHtml, UILog)
        Return model
    End Function
End Class
