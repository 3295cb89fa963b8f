''' <summary>
''' 任务模式: a store's (or a search's) list pages, or products imported from a file.
''' </summary>
Public Enum TaskMode
    StoreMode
    KeywordGlobalMode
End Enum
