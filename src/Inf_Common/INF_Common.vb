''' <summary>
''' Shared page helpers of the collectors (VELVERO.Imp_Common).
''' </summary>
Public Interface INF_Common
    ''' <summary>The keywords of the page's meta keywords; Nothing when the page has none.</summary>
    Function GetKeywordsFromHtmlPage(html As String) As List(Of String)
    ''' <summary>The product's kind from its description table; the title when there is none.</summary>
    Function GetCategoryDetail(Description As Dictionary(Of String, String), Title As String) As String
End Interface
