''' <summary>
''' 任务模式: list pages, or detail pages imported from a file.
''' </summary>
Public Enum TaskMode
    ProductList
    DetailPage
End Enum
