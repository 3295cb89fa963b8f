''' <summary>
''' 上传报告: the reports of the marketplace uploads. A placeholder until its job comes: an empty
''' window.
''' </summary>
Public Class Frm_TrackReport
    Inherits Form

    Public Sub New()
        ClientSize = New System.Drawing.Size(800, 500)
        StartPosition = FormStartPosition.CenterParent
        Text = "上传报告"
    End Sub
End Class
