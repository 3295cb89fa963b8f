Public Class EdtMwsReportData
    Inherits Sy.Data.JsonObject(Of EdtMwsReportData)
    Public id As Integer
    Public status As Integer
    Public data As String

    Sub New(id As Integer, states As String, data As String)
        Me.id = id
        ' CInt converts states to a number: "5" gives 5, but text like "x" throws
        ' InvalidCastException.
        status = CInt(states)
        Me.data = data
    End Sub
End Class
