''' <summary>
''' Tracks a current sales value and the largest rise seen between two consecutive assignments of
''' it, with IMaxSaleValue as the shared contract.
''' </summary>
Public Interface IMaxSaleValue
    Property CurrentSaleValue As Integer
    Property MaxSaleChange As Integer
End Interface
Public Class Cls_MaxSaleValue
    Implements IMaxSaleValue
    Private _CurrentSaleValue As Integer
    Public Property CurrentSaleValue As Integer Implements IMaxSaleValue.CurrentSaleValue
        Get
            Return Me._CurrentSaleValue
        End Get
        Set(value As Integer)
            ' Starting from 0, setting 100 resets the change to 0; then 130 gives 30, 120 keeps
            ' 30, and 180 gives 60.
            If Me._CurrentSaleValue = 0 Then
                MaxSaleChange = 0
            Else
                If value - Me._CurrentSaleValue > MaxSaleChange Then
                    MaxSaleChange = value - Me._CurrentSaleValue
                End If
            End If
            Me._CurrentSaleValue = value
        End Set
    End Property

    Public Property MaxSaleChange As Integer Implements IMaxSaleValue.MaxSaleChange
End Class
