''' <summary>
''' One page of fitment rows (the vehicles a part fits).
''' </summary>
Public Interface IFitmentData
    ReadOnly Property Data As List(Of ICls_data)
    ReadOnly Property TotalPageCount As Integer
    ReadOnly Property PageRecordCount As Integer

    ''' <summary>One vehicle.</summary>
    Interface ICls_data
        ReadOnly Property Trim As String
        ReadOnly Property Engine As String
        ReadOnly Property FitmentComments As String
        ReadOnly Property Model As String
        ReadOnly Property Year As String
        ReadOnly Property Make As String
    End Interface
End Interface
