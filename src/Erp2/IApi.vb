Imports Sy
Imports Sy.Extension

''' <summary>
''' 该接口用于抽象并封装应用服务API
''' </summary>
Public Interface IApi

    ''' <summary>
    ''' Every request class overrides this with its relative server path, for example order/get for
    ''' GetOrderInfo.
    ''' </summary>
    ReadOnly Property Action As String

End Interface

''' <summary>
''' Each Description attribute holds the message for its code; Success is 1000, while Analysis, at
''' 100, sits outside the 1000-series.
''' </summary>
Public Enum StateCode
    <EnumExtension.Description("数据解析出错")> Analysis = 100
    <EnumExtension.Description("成功")> Success = 1000
    <EnumExtension.Description("版本校验不通过")> Version = 1001
    <EnumExtension.Description("字段不合法")> Field = 1002
    <EnumExtension.Description("参数有误")> Parameter = 1003
    <EnumExtension.Description("用户未登陆")> User = 1004
    <EnumExtension.Description("未知错误")> Unknow = 9999
End Enum
