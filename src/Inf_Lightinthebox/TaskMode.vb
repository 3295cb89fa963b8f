''' <summary>
''' 任务模式.
''' </summary>
Public Enum TaskMode
    按分类采集
    按关键字采集
End Enum
