''' <summary>
''' One product of an AliExpress list page.
''' </summary>
Public Interface INF_DetailSimple
    ReadOnly Property Title As String
    ReadOnly Property ProductId As String
    ReadOnly Property StoreName As String
    ReadOnly Property URL As String
End Interface
