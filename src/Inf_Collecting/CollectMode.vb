''' <summary>
''' Collection modes; Unknow is member zero, the default value.
''' </summary>
Public Enum CollectMode
    Unknow
    Browser
    Slow
    Fast
End Enum
