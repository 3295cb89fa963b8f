Imports Sy.Data

''' <summary>
''' Login credentials for the external platform, held as plain String fields.
''' </summary>
Public Class Config_CodingPlatform
    Inherits ConfigObject(Of Config_CodingPlatform)

    '平台帐号
    Public UserName As String
    '平台密码
    Public Password As String
End Class
