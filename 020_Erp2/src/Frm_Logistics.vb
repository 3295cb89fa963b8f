''' <summary>
''' 物流下单: a shipping order with a carrier for a back-office order. A placeholder until its job
''' comes: an empty window.
''' </summary>
Public Class Frm_Logistics
    Inherits Form

    ''' <summary> 后台订单号 </summary>
    Public Property Tid As Integer
    ''' <summary> 平台订单号 </summary>
    Public Property Oid As String

    Public Sub New()
        ClientSize = New System.Drawing.Size(600, 400)
        StartPosition = FormStartPosition.CenterParent
        Text = "物流下单"
    End Sub

    ''' <summary> Opens the window for back-office order tid (marketplace order oid), modal to owner. </summary>
    Public Overloads Function ShowDialog(owner As IWin32Window, tid As Integer, oid As String) As DialogResult
        Me.Tid = tid
        Me.Oid = oid
        Return ShowDialog(owner)
    End Function
End Class
