Imports Sy
Imports Sy.Extension

Public Module Mod_Proxy
    ''' <summary>
    ''' None is 0, the enum's default, so an unset ProxyType reads as None.
    ''' </summary>
    Public Enum ProxyType
        <EnumExtension.Description("未设置代理")> None = 0
        <EnumExtension.Description("芝麻代理")> ZhiMa = 1
        <EnumExtension.Description("极光代理")> JiGuang = 2
    End Enum

End Module
