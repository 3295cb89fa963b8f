Partial Public Class Erp_ServerV1
    ''' <summary>
    ''' 日志: where every instance (and its nested request classes) writes its progress; set by the
    ''' main window to its UILog. Nothing writes nowhere (the Log?.Invoke calls).
    ''' </summary>
    Public Shared Log As Global.Mod_GlobalVariables.LogSub
End Class
