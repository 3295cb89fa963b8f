''' <summary>
''' 浏览器: a general browser window: an address box and the page it opens (a WebBrowser, which
''' shows nothing under Mono).
''' </summary>
Public Class Frm_Browser
    Inherits Form

    Private WithEvents Txt_Address As TextBox
    Private WithEvents Btn_Go As Button
    Private Web As WebBrowser

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim bar As New Panel With {.Dock = DockStyle.Top, .Height = 26}
        Txt_Address = New TextBox With {.Dock = DockStyle.Fill}
        Btn_Go = New Button With {.Dock = DockStyle.Right, .Text = "转到", .Width = 60}
        bar.Controls.Add(Txt_Address)
        bar.Controls.Add(Btn_Go)
        Web = New WebBrowser With {.Dock = DockStyle.Fill}
        Controls.Add(Web)
        Controls.Add(bar)
        AcceptButton = Btn_Go
        ClientSize = New System.Drawing.Size(1024, 700)
        Text = "浏览器"
    End Sub

    Private Sub Btn_Go_Click(sender As Object, e As EventArgs) Handles Btn_Go.Click
        Dim address = Txt_Address.Text.Trim
        If address.Length = 0 Then Return
        If Not address.Contains("://") Then address = "http://" & address
        Try
            Web.Navigate(New Uri(address))
            Text = address
        Catch ex As Exception
            Sy.UI.Form.MsgBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary> Closing by hand only hides the window, which JsObject keeps in Global_Frm_Browser. </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
