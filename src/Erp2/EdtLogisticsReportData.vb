Public Class EdtLogisticsReportData
    Inherits Sy.Data.JsonObject(Of EdtLogisticsReportData)
    Public id As Integer
    Public status As Integer
    Public data As String

    Sub New(id As Integer, states As String, data As String)
        Me.id = id
        ' CInt parses states as a number: "2" gives 2, while non-numeric text such as "abc" throws
        ' InvalidCastException.
        status = CInt(states)
        Me.data = data
    End Sub
End Class
