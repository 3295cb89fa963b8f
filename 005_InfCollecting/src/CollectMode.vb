''' <summary>
''' Unknow is 0, the value of an unset CollectMode.
''' </summary>
Public Enum CollectMode
    Unknow
    Browser
    Slow
    Fast
    ''' <summary>
    ''' 停止: collecting was asked to pause.
    ''' </summary>
    [Stop]
End Enum
