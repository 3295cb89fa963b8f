''' <summary>
''' One product of a Jumia list page; its URL is read through Inf_Collecting.INF_DetailSimple.
''' </summary>
Public Interface INF_DetailSimple
    ReadOnly Property Price As String
    ReadOnly Property Title As String
End Interface
