Public Class GetOrderInfo
    Inherits AbsApi

    ''' <summary>
    ''' Backing store for Response, assigned from outside through the public setter.
    ''' </summary>
    Private _Response As OrderInfoData
    Private _Data As GetOrderData

    Public Property Response As OrderInfoData
        Get
            Return _Response
        End Get
        Set
            _Response = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, so the request payload is fixed once the constructor has run.
    ''' </summary>
    ReadOnly Property Data As GetOrderData
        Get
            Return _Data
        End Get
    End Property

    Public Overrides ReadOnly Property Action As String
        Get
            Return "order/get"
        End Get
    End Property
    ''' <summary>
    ''' Both arguments go straight into one GetOrderData, and OrderTypes currently has a single
    ''' member, value 1.
    ''' </summary>
    Public Sub New(iD As String, type As OrderTypes)
        _Data = New GetOrderData(iD, type)
        ' What AbsApi.Send posts.
        MyBase.Data = _Data
    End Sub

End Class

Public Enum OrderTypes
    Amazon = 1
End Enum
