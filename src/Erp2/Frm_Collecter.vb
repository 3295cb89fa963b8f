''' <summary>
''' 浏览器采集: the window of browser collect mode. GetHtml gives a page's HTML for the collectors,
''' fetched through the program's HTTP layer (Global_Fun.GetHtml, with the global cookies; a
''' WebBrowser renders nothing under Mono), one page at a time, and shows the address and the
''' page's source. Closing the window by hand leaves browser mode: the main window goes back to
''' slow mode.
''' </summary>
Public Class Frm_Collecter
    Inherits Form

    Private Txt_Url As TextBox
    Private Txt_Html As TextBox
    Private ReadOnly Lock As New Object

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Txt_Url = New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}
        Txt_Html = New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
        Controls.Add(Txt_Html)
        Controls.Add(Txt_Url)
        ClientSize = New System.Drawing.Size(800, 600)
        Text = "浏览器采集"
    End Sub

    ''' <summary> 页面的HTML;获取失败时为空 </summary>
    Public Function GetHtml(url As String) As String
        SyncLock Lock
            Dim html = Global_Fun.GetHtml(url)
            If IsHandleCreated AndAlso Not IsDisposed Then
                BeginInvoke(New PlainAction(Sub()
                                                Txt_Url.Text = url
                                                Txt_Html.Text = html
                                            End Sub))
            End If
            Return html
        End SyncLock
    End Function

    ''' <summary>
    ''' Hides the window; with NeedSetOther the main window also leaves browser mode (the user
    ''' closed the window), without it the main window has already left.
    ''' </summary>
    Public Sub CloseByUser(NeedSetOther As Boolean)
        Hide()
        If NeedSetOther Then Global_Frm_Main?.ExitWebCollectMode(True)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            CloseByUser(True)
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
