Imports Inf_Collecting

''' <summary>
''' Makes a product from a detail page already fetched.
''' </summary>
Public Class DetailSlover
    Inherits SingletonObject(Of DetailSlover)
    Implements INF_DetailSlover

    ''' <summary>
    ''' The product is stored on construction, then filled from the page (Deal parses DomHtml)
    ''' and stored again.
    ''' </summary>
    Public Function GetDetailFromHtml(Task As Model_Task, URL As String, Html As String, DomHtml As String, Optional UILog As Action(Of String) = Nothing) As INF_Detail_Function Implements INF_DetailSlover.GetDetailFromHtml
        Dim product As New Detail(Task, URL)
        product.Deal(Html, DomHtml)
        Return product
    End Function
End Class
