Imports Sy.Data

'代理设置
Public Class Config_Proxy
    Inherits ConfigObject(Of Config_Proxy)

    ''' <summary>
    ''' Token and Appkey start as Nothing, unlike Config_Api's fields, which start empty.
    ''' </summary>
    Public Token As String

    'Key
    Public Appkey As String

End Class
