Public Class GetOrderData
    Inherits Sy.Data.JsonObject(Of OrderData)
    Public Property ID As String
    Public Property Type As OrderTypes

    ''' <summary>
    ''' Sets ID and order type with no checks, so a Nothing ID is stored unchanged.
    ''' </summary>
    Public Sub New(iD As String, type As OrderTypes)
        Me.ID = iD
        Me.Type = type
    End Sub
End Class
