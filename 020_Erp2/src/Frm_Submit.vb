''' <summary>
''' 提交产品: submitting back-office products to the marketplaces. A placeholder until its job comes:
''' an empty window.
''' </summary>
Public Class Frm_Submit
    Inherits Form

    ''' <summary> 要提交的产品 </summary>
    Public Property Ids As String

    Public Sub New()
        ClientSize = New System.Drawing.Size(600, 400)
        StartPosition = FormStartPosition.CenterParent
        Text = "提交产品"
    End Sub

    ''' <summary> Opens the window for the products ids; True when it is closed with OK. </summary>
    Public Overloads Function ShowDialog(ids As String) As Boolean
        Me.Ids = ids
        Return ShowDialog() = DialogResult.OK
    End Function
End Class
