''' <summary>
''' 任务列表的列: the sub-item index of a task row's columns, in the order LoadTaskView builds them.
''' </summary>
Public Enum UITaskCol
    ''' <summary> 状态 </summary>
    State = 6
    ''' <summary> 完成进度 </summary>
    Progress = 7
End Enum
