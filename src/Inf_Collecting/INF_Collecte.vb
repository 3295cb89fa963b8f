''' <summary>
''' One implementation per shop. Platforms registers it under its Platform value.
''' </summary>
Public Interface INF_Collecte
    ''' <summary>
    ''' 采集列表页工具
    ''' </summary>
    ReadOnly Property ListPageSlover As INF_ListPageSlover
    ''' <summary>
    ''' 采集详情页工具
    ''' </summary>
    ReadOnly Property DetailSlover As INF_DetailSlover
    ''' <summary>
    ''' 创建仍处于采集线程的数据表
    ''' </summary>
    ReadOnly Property CreateSQL As String
    ''' <summary>
    ''' 检查是否符合这个平台的InputUrl
    ''' </summary>
    ''' <param name="LowerUrl">小写的Url</param>
    ''' <returns></returns>
    Function CheckFormURL(LowerUrl As String) As Boolean

    ''' <summary>
    ''' 根据任务模式返回页面类型
    ''' list detail
    ''' mobilelist mobiledetail
    ''' login
    ''' </summary>
    ''' <param name="LowerUrl"></param>
    ''' <returns></returns>
    Function GetPageTypeFormUrl(LowerUrl As String) As PageType

    ''' <summary>
    ''' 根据任务模式返回页面类型 list detail
    ''' </summary>
    ''' <param name="TaskMode"></param>
    ''' <returns></returns>
    Function GetPageTypeTaskMode(TaskMode As Sy.Enum.Item) As PageType

    ''' <summary>
    ''' 支持的任务模式
    ''' </summary>
    ''' <returns></returns>
    Function GetSupportedTaskMode() As Sy.Enum.Item()
    ''' <summary>
    ''' 获取支持的所有国家
    ''' </summary>
    ''' <returns></returns>
    Function GetAllCountry() As Sy.Enum.Item()
    ''' <summary>
    ''' 根据Country获取域名
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns></returns>
    Function GetDomainFromCountry(item As Sy.Enum.Item) As String
    ReadOnly Property PidName As String
    ReadOnly Property PidAbbreviation As String
    ''' <summary>
    ''' Registration key in Platforms.Reg; a second collector with the same value makes Reg throw.
    ''' </summary>
    ReadOnly Property Platform As Platform


    Function ImportDetail(task As Model_Task, str As String, uILog As Mod_GlobalVariables.LogSub) As Boolean

    ''' <summary>
    ''' 尝试将一个URL转换为标准Url（单品页 或 搜索页）
    ''' 兜底方式是：有同类Url存在于LowerUrl总则不转换
    ''' </summary>
    ''' <param name="targetUrl"></param>
    ''' <param name="tempURL"></param>
    ''' <returns></returns>
    Function ConvertUrl(targetUrl As Sy.String, ByRef tempURL As String) As Boolean
End Interface
