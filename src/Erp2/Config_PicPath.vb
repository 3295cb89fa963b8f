Imports Sy.Data

''' <summary>
''' Each Boolean flag decides whether its column is shown in the data table.
''' </summary>
Public Class Config_PicPath
    Inherits ConfigObject(Of Config_PicPath)
    '数据表分栏名称
    Public TaskName As Boolean '任务名
    Public Pid As Boolean '平台子ID
    Public Main As Boolean '主账号
    Public Platform As Boolean '平台
End Class
