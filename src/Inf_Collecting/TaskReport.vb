''' <summary>
''' INF_TarckReport.Analysis parses JSON into an INF_Report. The report exposes display values, a
''' progress number, a StateColor and a time, and its Update receives a log callback and a Func(Of
''' String, Integer, Boolean).
''' </summary>
Public Interface INF_TarckReport
    Function Analysis(Json As String) As INF_Report
End Interface
Public Interface INF_Report
    ReadOnly Property Title As String
    ReadOnly Property Price As String
    ReadOnly Property UIresult As String
    ReadOnly Property ProgressValue As Integer
    ReadOnly Property NeedUpdate As Boolean
    ReadOnly Property Color As StateColor
    ReadOnly Property Time As Date
    ''' <summary>
    ''' 更新数据
    ''' </summary>
    ''' <param name="Log"></param>
    ''' <param name="EditServerData"></param>
    ''' <returns></returns>
    Function Update(Log As Mod_GlobalVariables.LogSub, EditServerData As Func(Of String, Integer, Boolean)) As Boolean
End Interface
