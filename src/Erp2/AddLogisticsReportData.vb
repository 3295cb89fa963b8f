Public Class AddLogisticsReportData
    Inherits Sy.Data.JsonObject(Of AddLogisticsReportData)
    Public pid As String
    Public data As String

    ''' <summary>
    ''' Stores id as pid and data unchanged; nothing is checked, so Nothing passes through.
    ''' </summary>
    Sub New(id As String, data As String)
        pid = id
        Me.data = data
    End Sub
End Class
