''' <summary>
''' One product of a Lightinthebox list page.
''' </summary>
Public Interface INF_Product
    ReadOnly Property URL As String
    ReadOnly Property Title As String
    ReadOnly Property Price As String
End Interface
