Imports System.Net
Imports System.Reflection
Imports Inf_Amazon
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' The back office, behind the sign-in: each test sets what a sign-in leaves (Mod_UserInfo's address
''' and session, through reflection) and what an open back-office page leaves (Global_Frm_ErpWeb.Url).
''' </summary>
Public Class BackOfficeTests
    Friend Shared Sub SignIn(address As String, session As String)
        Dim user = GetType(Res_Login.Mod_UserInfo)
        user.GetField("_LoginAddress", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, address)
        user.GetField("_LoginSession", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, session)
    End Sub

    ''' <summary>
    ''' Auto-upload with the back-office page at the stand-in (stubs/ErpServer): a finished product
    ''' goes up through Erp_ServerV1.Upload, as tab 6's 启用 makes it, and comes back with its images
    ''' through the V2 sender (DownloadServerProduct); without a session the server refuses.
    ''' </summary>
    <Fact>
    Public Sub AutoUpload_TheProductComesBackThroughV2()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath, $"ErpServer_{Guid.NewGuid:N}")
        Dim port = ShopSite.FreePort()
        Dim server = ErpServer.Program.Start(folder, port)
        Try
            Global_Frm_ErpWeb.Url = New Uri($"http://127.0.0.1:{port}/admin/index.html?s=1")
            Assert.Same(JsObject.instance, Global_Frm_ErpWeb.Controls.OfType(Of Windows.Forms.WebBrowser).Single.ObjectForScripting)
            Dim product = ErpServerV1Tests.Lamp()

            Assert.True(New Erp_ServerV1(Nothing, Nothing, Nothing, Nothing).Upload(product))
            Assert.Equal(UploadResult.Success, product.UploadResult)

            SignIn($"http://127.0.0.1:{port}/", "s1")
            Dim fetch As New DownloadServerProduct("1")
            Assert.True(fetch.Send(), fetch.Message)
            Dim sp As IServerProduct = fetch.Response
            Assert.Equal(("Lamp", 12.0), (sp.Name, sp.Price))
            Dim stored = Function(n) $"http://127.0.0.1:{port}/upload/images/{n}.jpg"
            Assert.Equal({stored(1), stored(2)}, sp.Images.Select(Function(i) i.URL))
            Dim first = sp.Products.Single
            Assert.Equal((9.0, stored(2)), (first.Price, first.Images.Single.URL))

            SignIn($"http://127.0.0.1:{port}/", "")
            Dim refused As New DownloadServerProduct("1")
            Assert.False(refused.Send())
            Assert.Equal((StateCode.User, "用户未登陆"), (refused.State, refused.Message))
            Assert.Null(refused.Response)
        Finally
            Global_Frm_ErpWeb.Url = Nothing
            SignIn("", "")
            server.Close()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>A refused or unreadable reply: Send is False, State its code, Message the code's description, no Response.</summary>
    <Theory>
    <InlineData("{""Result"":1001,""Data"":""""}", StateCode.Version, "版本校验不通过")>
    <InlineData("<html>502 Bad Gateway</html>", StateCode.Analysis, "数据解析出错")>
    <InlineData("{""Result"":1000,""Data"":""{ID:""}", StateCode.Analysis, "数据解析出错")>
    <InlineData("{""Result"":9091,""Data"":""""}", CType(9091, StateCode), "当前产品不存在")>
    Public Sub Send_ReportsAFailedReply(reply As String, state As StateCode, message As String)
        Using page As New UploadPage(Function(action, json) reply)
            SignIn(New Uri(page.Uri, "/").ToString, "s1")
            Try
                Dim fetch As New DownloadServerProduct("7")

                Assert.False(fetch.Send())

                Assert.Equal((state, message), (fetch.State, fetch.Message))
                Assert.Null(fetch.Response)
            Finally
                SignIn("", "")
            End Try
        End Using
    End Sub
End Class
