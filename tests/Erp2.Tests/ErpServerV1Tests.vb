Imports System.Net
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' The ERP server's upload page (upload.html?u=...&amp;action=...) on 127.0.0.1: it keeps each
''' request's action and posted JSON (data=...) and answers with what Reply gives for them.
''' </summary>
Friend Class UploadPage
    Implements IDisposable
    Private ReadOnly Listener As New HttpListener
    ''' <summary>
    ''' Takes the request's action and its decoded JSON and returns the reply body; it is called on
    ''' the listener's callback thread.
    ''' </summary>
    Private ReadOnly Reply As Func(Of String, String, String)
    ''' <summary>
    ''' Action and posted JSON of each request, in arrival order; callbacks and the test thread
    ''' share it, so Actions and Serve lock on the list itself.
    ''' </summary>
    Public ReadOnly Requests As New List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' The upload page address handed to Erp_ServerV1 as its server.
    ''' </summary>
    Public ReadOnly Uri As Uri

    ''' <summary>
    ''' Arms one asynchronous accept; each Serve call arms the next, so requests keep being taken
    ''' until the listener closes.
    ''' </summary>
    Public Sub New(reply As Func(Of String, String, String))
        Me.Reply = reply
        Dim port = ShopSite.FreePort()
        Uri = New Uri($"http://127.0.0.1:{port}/api/product/upload.html")
        Listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        Listener.Start()
        Listener.BeginGetContext(AddressOf Serve, Nothing)
    End Sub

    ''' <summary>{"State":state,"Content":content}, as the server answers.</summary>
    Public Shared Function Answer(state As String, Optional content As String = "") As String
        ' State and content go in unescaped, so neither may hold a quote or backslash:
        ' Answer("ImgOK", "/up/a.jpg") gives {"State":"ImgOK","Content":"/up/a.jpg"}.
        Return $"{{""State"":""{state}"",""Content"":""{content}""}}"
    End Function

    ''' <summary>
    ''' A copy taken under the lock, so a test can compare it while later callbacks still add to the
    ''' list.
    ''' </summary>
    Public Function Actions() As String()
        SyncLock Requests
            Return Requests.Select(Function(r) r.Key).ToArray
        End SyncLock
    End Function

    Private Sub Serve(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ' Once Dispose has closed the listener, the pending accept completes here and throws;
            ' any exception ends the chain without re-arming.
            ctx = Listener.EndGetContext(ar)
        Catch ex As Exception
            Return
        End Try
        ' Re-armed before this request is handled, so a next request can be accepted while this
        ' one is still being answered.
        Listener.BeginGetContext(AddressOf Serve, Nothing)
        Dim body As String
        Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
            body = r.ReadToEnd
        End Using
        ' Nothing when the URL has no action; Server then answers it as a product post.
        Dim action = ctx.Request.QueryString("action")
        ' The body is a form such as "data=%7B%7D", and everything after its first "=" is decoded,
        ' giving "{}"; with no "=", IndexOf is -1 and the whole body is decoded.
        Dim json = WebUtility.UrlDecode(body.Substring(body.IndexOf("="c) + 1))
        SyncLock Requests
            Requests.Add(New KeyValuePair(Of String, String)(action, json))
        End SyncLock
        ' Reply runs outside the lock, so a slow reply does not hold up Actions.
        Dim bytes = Text.Encoding.UTF8.GetBytes(Reply(action, json))
        ctx.Response.ContentType = "application/json; charset=utf-8"
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ' Close ends the response; no length is set before it.
        ctx.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops listening; the outstanding BeginGetContext then completes into Serve, which
        ' returns.
        Listener.Close()
    End Sub
End Class

''' <summary>The product fields of the posted JSON that the tests read.</summary>
Public Class PostedProduct
    Public Proname As String
    Public ServerState As String
    Public Images As String()
    Public Products As List(Of VariantAttr)
    Public Version As String
End Class

''' <summary>
''' Erp_ServerV1.Upload, as the main window runs it for each collected product: title check, image
''' upload, product post, and the reading of each reply into the product's UploadResult.
''' </summary>
Public Class ErpServerV1Tests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with an empty list.
    ''' </summary>
    Private ReadOnly Logged As New List(Of String)

    Public Sub New()
        ' Log is a shared hook; the tests run one at a time, so each constructor can point it at
        ' its own list.
        Erp_ServerV1.Log = Sub(m) Logged.Add(m)
    End Sub

    ''' <summary>
    ''' Image a is the main image and b the second; the single variant uses b at price 9, so after
    ''' upload it should carry b's server path.
    ''' </summary>
    Friend Shared Function Lamp() As TestProduct
        Dim a = "http://shop.test/a.jpg", b = "http://shop.test/b.jpg"
        Return New TestProduct With {
            .Name = "Lamp", .PID = "p1", .TaskName = "T1", .EnPlatform = "Test", .PriceValue = "12",
            .PageImages = New List(Of String) From {a, b},
            .AllImagesWithInfo = New List(Of ImageInfo) From {New ImageInfo(a, True), New ImageInfo(b, False)},
            .Products = New List(Of VariantAttr) From {New VariantAttr("0", New List(Of String) From {"Red"}, New List(Of Integer) From {0}, New List(Of String) From {b}, "9")}}
    End Function

    ''' <summary>Title OK, each image URL answered with a server path, the product accepted unless productState says otherwise.</summary>
    Private Shared Function Server(Optional checkState As String = "TitleOK", Optional productState As String = "Ok", Optional imageState As String = "ImgOK") As Func(Of String, String, String)
        ' An imageurl request whose JSON names a.jpg gets /up/a.jpg, every other one /up/b.jpg.
        Return Function(action, json)
                   Select Case action
                       Case "check" : Return UploadPage.Answer(checkState)
                       Case "imageurl" : Return UploadPage.Answer(imageState, If(json.Contains("a.jpg"), "/up/a.jpg", "/up/b.jpg"))
                       ' Any action but check and imageurl, the product post included, gets
                       ' productState.
                       Case Else : Return UploadPage.Answer(productState)
                   End Select
               End Function
    End Function

    Private Shared Function Posted(page As UploadPage) As PostedProduct
        ' Single throws unless exactly one product post was made.
        Dim json = page.Requests.Single(Function(r) r.Key = "product").Value
        Return Sy.Data.JsonObject.Deserialize(Of PostedProduct)(json)
    End Function

    <Fact>
    Public Sub Upload_PostsTheProductWithTheImagePathsTheServerGave()
        Using page As New UploadPage(Server())
            Dim erp As New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings)
            Dim product = Lamp()

            Assert.True(erp.Upload(product))

            Assert.Equal(UploadResult.Success, product.UploadResult)
            ' One check, one imageurl for each of the two page images, then the product post.
            Assert.Equal({"check", "imageurl", "imageurl", "product"}, page.Actions)
            Dim sent = Posted(page)
            Assert.Equal("Lamp", sent.Proname)
            Assert.Equal("TitleOK", sent.ServerState)
            Assert.Equal({"/up/a.jpg", "/up/b.jpg"}, sent.Images)
            ' The variant's image b is sent as the path the server gave for b.
            Assert.Equal({"/up/b.jpg"}, sent.Products.Single.Images)
            Assert.Equal("20190307115800", sent.Version)
        End Using
    End Sub

    ''' <summary>A refused product post is read from the product reply, not from the title check.</summary>
    <Fact>
    Public Sub Upload_TakesTheFailureFromTheProductReply()
        ' Only the product reply refuses, so the result and the log line must come from it.
        Using page As New UploadPage(Server(productState:="UnField"))
            Dim product = Lamp()
            Call New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings).Upload(product)

            Assert.Equal(UploadResult.UnField, product.UploadResult)
            Assert.Contains("提交结果:字段不合法", Logged)
        End Using
    End Sub

    ''' <summary>
    ''' Prohibited words stop the upload even when repetition is allowed; a repeated title stops it
    ''' unless AllowRepetition, and then the product is posted and succeeds. Upload returns True
    ''' each time, so the batch goes on.
    ''' </summary>
    <Theory>
    <InlineData("TitleProhibitedWords", True, UploadResult.TitleProhibitedWords, False)>
    <InlineData("TitleRepetition", False, UploadResult.TitleRepetition, False)>
    <InlineData("TitleRepetition", True, UploadResult.Success, True)>
    Public Sub Upload_FollowsTheTitleCheck(state As String, allowRepetition As Boolean, expected As UploadResult, posted As Boolean)
        Using page As New UploadPage(Server(checkState:=state))
            Dim product = Lamp()
            Dim erp As New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings With {.AllowRepetition = allowRepetition})

            Assert.True(erp.Upload(product))

            Assert.Equal(expected, product.UploadResult)
            Assert.Equal(posted, page.Actions.Contains("product"))
        End Using
    End Sub

    <Fact>
    Public Sub Upload_GivesUpAfterFiveRefusalsOfAnImage()
        Using page As New UploadPage(Server(imageState:="UnImage"))
            Dim product = Lamp()
            Call New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings).Upload(product)

            Assert.Equal(UploadResult.Image, product.UploadResult)
            ' Five imageurl requests in all: the refusals of the first image end the upload before
            ' the second image is asked for.
            Assert.Equal(5, page.Actions.Count(Function(a) a = "imageurl"))
            Assert.DoesNotContain("product", page.Actions)
        End Using
    End Sub

    ''' <summary>An image refused for the version is not taken as uploaded: no product is posted, and the batch stops.</summary>
    <Fact>
    Public Sub Upload_StopsAtAnImageRefusedForTheVersion()
        Using page As New UploadPage(Server(imageState:="UnVersion"))
            Dim erp As New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings)
            Dim product = Lamp()

            Assert.True(erp.Upload(product))
            ' The second Upload sends nothing, which is why the actions still show only the first
            ' product's check and single imageurl.
            Assert.False(erp.Upload(Lamp()))

            Assert.Equal(UploadResult.Image, product.UploadResult)
            ' One imageurl only: UnVersion is not retried as UnImage is.
            Assert.Equal({"check", "imageurl"}, page.Actions)
        End Using
    End Sub

    ''' <summary>A full server space stops the batch: the next Upload sends nothing and returns False.</summary>
    <Fact>
    Public Sub Upload_StopsOnceTheServerSpaceIsFull()
        Using page As New UploadPage(Server(checkState:="UnSize"))
            Dim erp As New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings)

            Assert.True(erp.Upload(Lamp()))
            ' After UnSize the second call returns False without a request, so the actions hold a
            ' single check.
            Assert.False(erp.Upload(Lamp()))
            Assert.Equal({"check"}, page.Actions)
        End Using
    End Sub

    ''' <summary>State is an enum name in any case or its number; an unreadable reply is FailAnalysis.</summary>
    <Fact>
    Public Sub ResponseAnalysis_ReadsTheState()
        ' Port 9 is never contacted; the instance is only needed to read each analysed reply
        ' through img(erp).
        Dim erp As New Erp_ServerV1(New Uri("http://127.0.0.1:9/"), "tester", Nothing, Nothing)

        Dim img = Erp_ServerV1.Response.Analysis(UploadPage.Answer("imgok", "/up/x.jpg"))
        Assert.Equal(Erp_ServerV1.Response.ResultEnum.ImgOK, img(erp))
        Assert.Equal("/up/x.jpg", img.Content)
        ' A state given as the number "7" maps to UnVersion; "imgok" above shows names match in
        ' any case.
        Assert.Equal(Erp_ServerV1.Response.ResultEnum.UnVersion, Erp_ServerV1.Response.Analysis(UploadPage.Answer("7"))(erp))
        Assert.Equal(Erp_ServerV1.Response.ResultEnum.FailAnalysis, Erp_ServerV1.Response.Analysis("<html>502</html>")(erp))
    End Sub

    ''' <summary>With NeedReplace the posted title goes through the stored word pairs (Config_ReplaceWord.Title is on by default).</summary>
    <Fact>
    Public Sub Upload_ReplacesTitleWordsWhenAsked()
        ' Cleared before, and again after the page is closed, so no stored pair reaches other
        ' tests.
        ReplaceWordTests.ClearWords()
        Dim pair As New ReplaceWord("Lamp", "Light")
        Using page As New UploadPage(Server())
            Dim erp As New Erp_ServerV1(page.Uri, "tester", Nothing, New Frm_UploadParameter.Settings With {.NeedReplace = True})

            ' Upload's return value is not checked here; only the posted title matters.
            erp.Upload(Lamp())

            Assert.Equal("Light", Posted(page).Proname)
        End Using
        ReplaceWordTests.ClearWords()
    End Sub
End Class
