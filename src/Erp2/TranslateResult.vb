Imports Sy
Imports Sy.Extension

''' <summary>
''' Codes 7001 to 7003 each carry their message in a Description attribute.
''' </summary>
Public Enum TranslateResult
    <EnumExtension.Description("当前产品不存在")> ProductNotExist = 7001
    <EnumExtension.Description("翻译产品数据上传失败")> ProductAddFail = 7002
    <EnumExtension.Description("当前产品未审核")> ProductNotAudit = 7003
End Enum
