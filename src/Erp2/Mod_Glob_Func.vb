''' <summary>
''' Returns page HTML from the collector browser window in browser collect mode, otherwise from the
''' caller's fetch delegate.
''' </summary>
Public Module Mod_Glob_Func

    Public Function BrowserCollect(url As String, Normal As Func(Of String)) As String
        If Global_Frm_Main.CurCollectMode = Inf_Collecting.CollectMode.Browser Then
            Return Global_Frm_Collecter.GetHtml(url)
        Else
            Return Normal.Invoke
        End If
    End Function
End Module
