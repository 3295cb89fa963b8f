''' <summary>
''' 采集任务的状态
''' </summary>
''' <remarks></remarks>
Public Enum TaskState
    ''' <summary>
    ''' The Description attributes give each state's display text; declaration order fixes the
    ''' stored numbers, from NoStart as 0 to Failed as 5.
    ''' </summary>
    <EnumExtension.Description("未开始")>
    NoStart
    <EnumExtension.Description("初始化")>
    DealListing
    <EnumExtension.Description("采集中")>
    DealDetialing
    <EnumExtension.Description("验证码")>
    Suspend_VerificationCode
    <EnumExtension.Description("完成")>
    Complete
    <EnumExtension.Description("失败")>
    Failed
End Enum

''' <summary>
''' 数据库Task字段
''' </summary>
''' <remarks></remarks>
Public Enum SQLKey
    Task
    MaxSaleValue
    UploadResult
End Enum
