Partial Public Class AddLogisticsReport
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "logisticsreport/add"
        End Get
    End Property
    ''' <summary>
    ''' The add request takes a string id, while the edit request below takes an integer id plus a
    ''' states value.
    ''' </summary>
    Sub New(id As String, json As String)
        Data = New AddLogisticsReportData(id, json)
    End Sub
End Class
Partial Public Class EdtLogisticsReport
    Inherits AbsApi
    Public Overrides ReadOnly Property Action As String
        Get
            Return "logisticsreport/edt"
        End Get
    End Property
    ''' <summary>
    ''' All three arguments are wrapped unchanged in one EdtLogisticsReportData.
    ''' </summary>
    Sub New(id As Integer, states As Integer, json As String)
        Data = New EdtLogisticsReportData(id, states, json)
    End Sub
End Class
''' <summary>
''' Has no constructor and sets no Data, so the call carries only its Action path.
''' </summary>
Public Class GetLogisticsReport
    Inherits AbsApi

    Public Overrides ReadOnly Property Action As String
        Get
            Return "logisticsreport/get"
        End Get
    End Property

End Class
