''' <summary>
''' One product of a 1688 list page.
''' </summary>
Public Interface INF_Product
    ReadOnly Property Title As String
    ReadOnly Property Price As String
    ReadOnly Property Url As String
End Interface
