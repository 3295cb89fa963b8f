''' <summary>
''' Three status colors; INF_Report.Color returns one of them.
''' </summary>
Public Enum StateColor
    Red
    Yellow
    Green
End Enum
