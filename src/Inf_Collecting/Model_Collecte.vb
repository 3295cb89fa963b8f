''' <summary>
''' Description texts give the display names that PlatformRegInfo.ToString shows. Each value keys
''' one registration in Platforms.
''' </summary>
Public Enum Platform
    <EnumExtension.Description("未知")>
    Unknow
    <EnumExtension.Description("Amazon")>
    Amazon
    <EnumExtension.Description("Alibaba")>
    Alibaba
    <EnumExtension.Description("1688")>
    Ali88
    <EnumExtension.Description("AliExpress")>
    AliExpress
    <EnumExtension.Description("EBay")>
    EBay
    <EnumExtension.Description("京东")>
    JD
    <EnumExtension.Description("Globalsources")>
    Globalsources
    <EnumExtension.Description("Lightinthebox")>
    Lightinthebox
    <EnumExtension.Description("Flipkart")>
    Flipkart
    <EnumExtension.Description("Jumia")>
    Jumia
End Enum
''' <summary>
''' 任务数据的可能范围
''' </summary>
''' <remarks></remarks>
Public Enum TaskScope
    ''' <summary>
    ''' 正常的采集信息
    ''' </summary>
    ''' <remarks></remarks>
    NormalCollect
    ''' <summary>
    ''' 需要浏览器操作
    ''' </summary>
    ''' <remarks></remarks>
    Browser
    ''' <summary>
    ''' 未清除的任务: the tasks the task list shows
    ''' </summary>
    UnClear
End Enum
''' <summary>
''' 页面类型
''' </summary>
''' <remarks></remarks>
Public Enum PageType
    ''' <summary>
    ''' Page kinds a collector reports for a URL or task mode.
    ''' </summary>
    List
    Detail
    MobileList
    MobileDetail
    Login
End Enum
