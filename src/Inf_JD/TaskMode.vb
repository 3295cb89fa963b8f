''' <summary>
''' 任务模式: BigPage 列表, DetailPage 单品.
''' </summary>
Public Enum TaskMode
    BigPage
    DetailPage
End Enum
