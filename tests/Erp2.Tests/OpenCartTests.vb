Imports System.Net
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' Cls_OpenCart.Upload of a collected product to a shop whose admin the test plays on 127.0.0.1:
''' it signs in admin/pw (handing out the token tok1), makes picture folders, takes pictures, and
''' answers the product form with Answer.
''' </summary>
Public Class OpenCartTests
    Implements IDisposable
    ''' <summary>
    ''' The admin site the test plays; Serve answers on it for the whole test and Dispose closes it.
    ''' </summary>
    Private ReadOnly Admin As New HttpListener
    Private ReadOnly Shop As Uri
    ''' <summary>
    ''' Each request in arrival order, as its route query value, its user_token query value and its
    ''' raw body. Serve runs on listener callback threads, so it adds under SyncLock.
    ''' </summary>
    Private ReadOnly Requests As New List(Of (Route As String, Token As String, Body As String))
    Private ReadOnly Logged As New List(Of String)
    Private ReadOnly Pictures As New List(Of String)
    ''' <summary>
    ''' The page for every route other than login and the two file manager routes, such as
    ''' catalog/product/add. The first test swaps it for a page carrying the shop's alert.
    ''' </summary>
    Private Answer As String = "<h3>Product List</h3>"

    Public Sub New()
        TestDatabase.Use()
        ' ShopSite.FreePort picks the port, so the prefix is known before the listener starts.
        Shop = New Uri($"http://127.0.0.1:{ShopSite.FreePort()}/")
        Admin.Prefixes.Add(Shop.ToString)
        Admin.Start()
        ' Only this first receive is started here; each Serve call starts the next.
        Admin.BeginGetContext(AddressOf Serve, Nothing)
    End Sub

    Private Sub Serve(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ' Once Dispose closes the listener, the pending receive ends here with an exception,
            ' and Serve returns without starting another.
            ctx = Admin.EndGetContext(ar)
        Catch ex As Exception
            Return
        End Try
        ' The next receive is started before this request is handled, so a request arriving
        ' meanwhile is still accepted.
        Admin.BeginGetContext(AddressOf Serve, Nothing)
        Dim body As String
        Using r As New IO.StreamReader(ctx.Request.InputStream, Text.Encoding.UTF8)
            body = r.ReadToEnd
        End Using
        Dim route = ctx.Request.QueryString("route")
        SyncLock Requests
            Requests.Add((route, ctx.Request.QueryString("user_token"), body))
        End SyncLock
        Dim form = ReadForm(body)
        Dim page As String
        Select Case route
            Case "common/login"
                ' admin/pw gets a page with the avatar image and a dashboard link carrying
                ' user_token=tok1. Any other pair gets the shop's login alert.
                page = If(form("username") = "admin" AndAlso form("password") = "pw",
                          "<img class=""img-circle"" /><a href=""index.php?route=common/dashboard&user_token=tok1"">",
                          "<div class=""alert alert-danger""><i></i> No match for Username and/or Password.</div>")
            Case "common/filemanager/folder" : page = "{""success"":""Success: Directory created!""}"
            Case "common/filemanager/upload" : page = "{""success"":""Success: Your file has been uploaded!""}"
            Case Else : page = Answer
        End Select
        Dim bytes = Text.Encoding.UTF8.GetBytes(page)
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ' Closing the response sends the page to the client.
        ctx.Response.Close()
    End Sub

    ''' <summary>A collected lamp with two pictures, stored where the collector saves them.</summary>
    ''' <summary>
    ''' A posted form, read without System.Web: under Mono its HttpUtility puts ASP.NET's configuration
    ''' in place of the process's own, which holds the carriers' endpoints the logistics tests use.
    ''' </summary>
    Private Shared Function ReadForm(body As String) As Specialized.NameValueCollection
        Dim form As New Specialized.NameValueCollection
        ' Each pair splits at its first "=" only, so "a=b=c" gives key "a" and value "b=c". A pair
        ' with an empty key, such as the one an empty body gives, is skipped.
        For Each pair In body.Split("&"c).Select(Function(p) p.Split({"="c}, 2))
            If pair(0) <> "" Then form.Add(WebUtility.UrlDecode(pair(0)), WebUtility.UrlDecode(If(pair.Length > 1, pair(1), "")))
        Next
        Return form
    End Function

    ''' <summary>
    ''' Lamp writes every picture as a file at the path the product saves it to under the
    ''' Config_PicPath settings. Pictures keeps each path so that Dispose can delete it.
    ''' </summary>
    Private Function Lamp() As TestProduct
        Dim a = "http://shop.test/a.jpg", b = "http://shop.test/b.jpg"
        Dim product As New TestProduct With {
            .Name = "Lamp", .PID = "p1", .PriceValue = "23.5", .EnPlatform = "Test", .Description = "<p>A bright lamp</p>",
            .PageImages = New List(Of String) From {a, b},
            .AllImagesWithInfo = New List(Of ImageInfo) From {New ImageInfo(a, True), New ImageInfo(b, False)}}
        Dim c = Sy.Data.SingletonSqlObject(Of Config_PicPath).Instance
        For Each image In product.AllImagesWithInfo
            Dim file = product.GetImageSavePath(image, c.Platform, c.TaskName, c.Pid, c.Main)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            ' The content is "picture " and the picture's URL, which the upload body is checked
            ' for below.
            IO.File.WriteAllText(file, "picture " & image.Url)
            Pictures.Add(file)
        Next
        Return product
    End Function

    <Fact>
    Public Sub Upload_PostsTheProductWithItsPictures()
        ' The product goes into categories 3 and 5, and every log line the cart writes goes into
        ' Logged.
        Dim cart As New Cls_OpenCart(Shop, "admin", "pw", New List(Of Integer) From {3, 5}, AddressOf Logged.Add)
        Dim product = Lamp()
        ' Each picture is expected under catalog/Pid_p1, the folder the upload makes from the
        ' product's PID.
        Dim names = product.PageImages.Select(Function(u) $"catalog/Pid_p1/{product.GetImageName(u)}").ToArray

        Assert.Equal(Cls_OpenCart.Result.Success, cart.Upload(product))

        ' One folder request and one upload request carry both pictures, so exactly four requests
        ' come in.
        Assert.Equal({"common/login", "common/filemanager/folder", "common/filemanager/upload", "catalog/product/add"}, Requests.Select(Function(r) r.Route))
        ' Every request after the login carries the token that the login page's dashboard link
        ' handed out.
        Assert.All(Requests.Skip(1), Sub(r) Assert.Equal("tok1", r.Token))
        Assert.Equal("folder=Pid_p1", Requests(1).Body)
        For Each image In product.PageImages
            Assert.Contains($"filename=""{product.GetImageName(image)}""{vbCrLf}Content-Type: application/octet-stream{vbCrLf}{vbCrLf}picture {image}", Requests(2).Body)
        Next
        Dim form = ReadForm(Requests(3).Body)
        Assert.Equal(("Lamp", "<p>A bright lamp</p>"), (form("product_description[1][name]"), form("product_description[1][description]")))
        Assert.Equal("23.5", form("price"))
        Assert.Equal({"3", "5"}, form.GetValues("product_category[]"))
        ' The first picture, the one marked True in ImageInfo, becomes the main image.
        Assert.Equal(names(0), form("image"))
        Assert.Equal(names, {form("product_image[0][image]"), form("product_image[1][image]")})

        ' A product form that comes back with the shop's alert is a failed upload.
        Answer = "<h1>Add Product</h1><div class=""alert alert-danger""><i class=""fa""></i> Warning: Please check the form carefully!<button>"
        ' The same cart uploads again. The product page now has the alert, so the result is a
        ' failure and the alert's text goes to the log.
        Assert.Equal(Cls_OpenCart.Result.UploadProductFail, cart.Upload(product))
        Assert.Contains("提交商品数据失败： Warning: Please check the form carefully!", Logged)
    End Sub

    <Fact>
    Public Sub Upload_StopsWhenTheLoginIsRefused()
        ' A wrong password gets the login alert page.
        Dim cart As New Cls_OpenCart(Shop, "admin", "wrong", New List(Of Integer) From {3}, AddressOf Logged.Add)

        Assert.Equal(Cls_OpenCart.Result.LoginFail, cart.Upload(Lamp()))

        ' After the refused login, no folder, upload or product request is made.
        Assert.Equal({"common/login"}, Requests.Select(Function(r) r.Route))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener ends the pending receive, so Serve returns without starting
        ' another.
        Admin.Close()
        ' This deletes the picture files that Lamp wrote.
        Pictures.ForEach(AddressOf IO.File.Delete)
    End Sub
End Class
