''' <summary>
''' 获取订单: pulling the marketplace orders into the back office. A placeholder until its job comes:
''' an empty window.
''' </summary>
Public Class Frm_GetOrder
    Inherits Form

    Public Sub New()
        ClientSize = New System.Drawing.Size(600, 400)
        StartPosition = FormStartPosition.CenterParent
        Text = "获取订单"
    End Sub
End Class
