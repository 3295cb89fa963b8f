Imports Inf_Collecting
Imports Sy.Data

Namespace Global.Logistics
    ''' <summary>
    ''' Reads a logistics report's data (the JSON of a Report) back into its Report.
    ''' </summary>
    Public Class TarckReport
        Implements INF_TarckReport

        ''' <summary> Nothing when Json is empty or unreadable. </summary>
        Public Function Analysis(Json As String) As INF_Report Implements INF_TarckReport.Analysis
            Return JsonObject.DeserializeSafety(Of Report)(Json)
        End Function
    End Class

    ''' <summary>
    ''' 物流报告: a shipping order booked with a carrier for a back-office order, kept as the data of
    ''' the order's logistics report (logisticsreport/add). Update asks the carrier for its tracking
    ''' and hands the report back to be stored.
    ''' </summary>
    Public Class Report
        Inherits JsonObject(Of Report)
        Implements INF_Report

        ''' <summary> 物流商 </summary>
        Public Platform As Platforms
        ''' <summary> 物流参数 (LogisticsParameter.ID and CustomizeName) </summary>
        Public LogisticsID As Integer
        Public LogisticsName As String
        ''' <summary> 平台订单号 </summary>
        Public OrderNo As String
        ''' <summary> 物流商订单号, as Send gave it </summary>
        Public OrderCode As String
        ''' <summary> 订单金额 with its currency </summary>
        Public Price As String
        ''' <summary> 下单时间 </summary>
        Public Time As Date
        ''' <summary> 物流轨迹: the carrier's last tracking message; Nothing until asked </summary>
        Public Track As String
        ''' <summary> The carrier account's data (LogisticsParameter.Data) for GetTrackData; not stored. </summary>
        <NonJson>
        Public Parameter As String

        Private ReadOnly Property ReportTitle As String Implements INF_Report.Title
            Get
                Return $"{OrderNo} {LogisticsName} {OrderCode}"
            End Get
        End Property

        Private ReadOnly Property ReportPrice As String Implements INF_Report.Price
            Get
                Return Price
            End Get
        End Property

        Private ReadOnly Property ReportTime As Date Implements INF_Report.Time
            Get
                Return Time
            End Get
        End Property

        Private ReadOnly Property UIresult As String Implements INF_Report.UIresult
            Get
                Return If(String.IsNullOrEmpty(Track), "已下单", Track)
            End Get
        End Property

        Private ReadOnly Property ProgressValue As Integer Implements INF_Report.ProgressValue
            Get
                Return If(String.IsNullOrEmpty(Track), 50, 100)
            End Get
        End Property

        ''' <summary> The tracking can always be asked again. </summary>
        Private ReadOnly Property NeedUpdate As Boolean Implements INF_Report.NeedUpdate
            Get
                Return True
            End Get
        End Property

        Private ReadOnly Property Color As StateColor Implements INF_Report.Color
            Get
                Return If(String.IsNullOrEmpty(Track), StateColor.Yellow, StateColor.Green)
            End Get
        End Property

        ''' <summary>
        ''' Asks the carrier for the order's tracking and hands the report (status 1, tracked) to
        ''' EditServerData; False, with the reason in Log, when the carrier is not registered.
        ''' </summary>
        Public Function Update(Log As Global.Mod_GlobalVariables.LogSub, EditServerData As Func(Of String, Integer, Boolean)) As Boolean Implements INF_Report.Update
            Dim carrier = SingletonOtherObject(Of Factory).Instance.Get(Platform)
            If carrier Is Nothing Then
                Log?.Invoke($"物流 {Platform} 未注册")
                Return False
            End If
            Track = carrier.GetTrackData(OrderCode, OrderNo, Parameter)
            Return EditServerData(ToJson(), 1)
        End Function
    End Class
End Namespace
