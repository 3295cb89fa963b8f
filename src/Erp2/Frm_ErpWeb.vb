''' <summary>
''' 后台: the back-office (ERP) window. It shows the back-office page at Url; HasWeb is True once a
''' page is open, and Erp_ServerV1 builds its API addresses on Url's host and query (the session).
''' WebLog writes to the window's log box; the 帮助 button opens HelpUri. Closing the window only
''' hides it, so Global_Frm_ErpWeb stays usable.
''' </summary>
Public Class Frm_ErpWeb
    Inherits Form

    Private WithEvents Web As WebBrowser
    Private Txt_Log As Sy.UI.Control.TextBox
    Private WithEvents Btn_Help As Button
    Private _Url As Uri

    ''' <summary> 帮助页地址 </summary>
    Public Property HelpUri As String

    ''' <summary> 后台日志,写入本窗口的日志框(可在任意线程调用) </summary>
    Public WebLog As Global.Mod_GlobalVariables.LogSub = AddressOf AppendLog

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ' The page's script drives the program through JsObject (window.external).
        Web = New WebBrowser With {.Dock = DockStyle.Fill, .ObjectForScripting = JsObject.instance}
        Txt_Log = New Sy.UI.Control.TextBox With {.Dock = DockStyle.Bottom, .Height = 90, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Btn_Help = New Button With {.Dock = DockStyle.Top, .Text = "帮助", .Height = 26}
        Controls.Add(Web)
        Controls.Add(Txt_Log)
        Controls.Add(Btn_Help)
        ClientSize = New System.Drawing.Size(1024, 700)
        StartPosition = FormStartPosition.CenterScreen
        Text = "后台"
    End Sub

    ''' <summary> 当前显示的后台页面;设置即打开该页 </summary>
    Public Property Url As Uri
        Get
            Return _Url
        End Get
        Set(value As Uri)
            _Url = value
            If value Is Nothing Then Return
            Try
                Web.Navigate(value)
            Catch ex As Exception
                AppendLog(String.Format("页面打开失败:{0} {1}", value, ex.Message))
            End Try
        End Set
    End Property

    ''' <summary> 是否已打开后台页面 </summary>
    Public ReadOnly Property HasWeb As Boolean
        Get
            Return _Url IsNot Nothing
        End Get
    End Property

    Private Sub AppendLog(m As String)
        Txt_Log.AppendLogOnThread(m)
    End Sub

    Private Sub Web_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles Web.Navigated
        ' The page the back office ended on (after a login redirect it carries the session).
        If e.Url IsNot Nothing AndAlso (e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps) Then _Url = e.Url
    End Sub

    Private Sub Btn_Help_Click(sender As Object, e As EventArgs) Handles Btn_Help.Click
        If String.IsNullOrEmpty(HelpUri) Then Return
        Try
            Process.Start(HelpUri)
        Catch ex As Exception
            AppendLog(String.Format("无法打开帮助:{0}", ex.Message))
        End Try
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
