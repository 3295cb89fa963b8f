Imports System.Windows.Forms

''' <summary>
''' 连接采集和软件的适配器
''' </summary>
Public Interface IAdapter

    ''' <summary>
    ''' 配置ListView索要显示的内容
    ''' </summary>
    ''' <param name="ltv_Commodity"></param>
    ''' <param name="mustLst"></param>
    ''' <remarks></remarks>
    Sub ListviewAdapter(ltv_Commodity As ListView, mustLst As List(Of String))

    ''' <summary>
    ''' 获取产品数据（缓存 和 数据库）
    ''' </summary>
    ''' <returns></returns>
    Function GetProducts() As Object()

    Function GetProductsCount() As Integer

    ''' <summary>
    ''' Loads only the stored products that match a SqlCondition, instead of all of them.
    ''' </summary>
    Function GetProductsByCondition(condition As Sy.Data.SqlCondition) As Object()

    ''' <summary>
    ''' 清理所有错误的缓存数据
    ''' </summary>
    ''' <remarks></remarks>
    Sub Clear()

    ''' <summary>
    ''' 更新所有缓存结束的时间
    ''' </summary>
    ''' <remarks></remarks>
    Sub EdtCollectTime()

    ''' <summary>
    ''' 处理列表页时，外部系统可能存在处理，返回是否继续采集
    ''' </summary>
    ''' <param name="CallBackView">回调显示热度Url列表</param>
    ''' <param name="list"></param>
    ''' <remarks></remarks>
    Function DealListPage(CallBackView As Action(Of String, Boolean), UIlog As Action(Of String), list As Object) As Boolean

    ''' <summary>
    ''' 处理单品页时
    ''' </summary>
    ''' <param name="commodity"></param>
    ''' <remarks></remarks>
    Sub Deal(commodity As INF_Detail_Function)

    ''' <summary>
    ''' 多线程采集
    ''' </summary>
    ''' <returns></returns>
    Function Clone() As IAdapter

    ''' <summary>
    ''' Clone exists for multithreaded collecting, so each thread works through its own adapter and
    ''' its own list page solver.
    ''' </summary>
    Property ListPageSolver As INF_ListPageSlover

    Sub SetTask(model_Task As Model_Task)

End Interface
