''' <summary>An image of a product, by its address.</summary>
Public Interface IImage
    ReadOnly Property URL As String
End Interface
