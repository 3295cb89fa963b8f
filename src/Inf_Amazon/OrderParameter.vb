Imports Mod_GlobalVariables

''' <summary>
''' 拉取订单参数: the shop and the time range of an order query, and where the log lines and the
''' orders go.
''' </summary>
Public Class OrderParameter
    Public Sub New(shop As INF_ShopInfo, createAfterTime As Date, createBeforeTime As Date, current As Boolean,
                   Optional log As LogSub = Nothing, Optional upLoadServer As Action(Of String) = Nothing)
        Me.Shop = shop
        Me.CreateAfterTime = createAfterTime
        Me.CreateBeforeTime = createBeforeTime
        Me.Current = current
        Me.Log = log
        Me.UpLoadServer = upLoadServer
    End Sub

    Public ReadOnly Property Shop As INF_ShopInfo
    Public ReadOnly Property CreateAfterTime As Date
    Public ReadOnly Property CreateBeforeTime As Date
    ''' <summary>
    ''' True lists the orders updated since CreateAfterTime, False the orders created between the
    ''' two times.
    ''' </summary>
    Public ReadOnly Property Current As Boolean
    Public ReadOnly Property Log As LogSub
    ''' <summary>
    ''' Receives each order as JSON.
    ''' </summary>
    Public ReadOnly Property UpLoadServer As Action(Of String)
End Class
