Partial Public Class Cls_OpenCart


    Private ReadOnly Uri As Uri

    Private ReadOnly User As String

    Private ReadOnly Pass As String

    ''' <summary>
    ''' Category ids; each is posted as a separate product_category[] value when a product is added.
    ''' </summary>
    Private ReadOnly Categorys As List(Of Integer)

    ''' <summary>
    ''' Created anew on every login attempt and passed to every later request, so they all share the
    ''' admin session.
    ''' </summary>
    Private Cookies As Sy.Net.CookieContainer

    ''' <summary>
    ''' Read from the login response and appended to every admin route URL.
    ''' </summary>
    Private user_token As String

    ''' <summary>
    ''' Only Login sets this, and once it is set, later calls reuse the first session without
    ''' posting again.
    ''' </summary>
    Private Logined As Boolean

    ''' <summary>
    ''' Login counts as successful only when the response contains both img-circle and user_token=.
    ''' The token is the text after user_token= up to the next double quote.
    ''' </summary>
    Private Function Login() As Boolean
        If Logined Then Return True
        Log("正在登录...")
        Cookies = New Sy.Net.CookieContainer
        Dim Url = $"{Uri.ToString}index.php?route=common/login"
        Dim builer = Sy.Net.Data.Factory.Get_PostDataBuilder
        builer.Add("username", User)
        builer.Add("password", Pass)
        builer.Add("redirect", Url)
        Dim html = Sy.Net.Mod_HTTP.GetHtml(Url, builer, Url, Nothing, "Mozilla/5.0 (Windows NT 10.0; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/70.0.3538.25 Safari/537.36 Core/1.70.3676.400 QQBrowser/10.4.3505.400", Nothing, "text/html,application/xhtml+xml,application/xml;q=0.9,image/webp,image/apng,*/*;q=0.8", cookies:=Cookies)
        Dim avatarMark = "img-circle"
        Dim tokenKey = "user_token="
        If html.ContainsAll({avatarMark, tokenKey}) Then
            user_token = html.Mid(tokenKey, """")
            Logined = True
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' A response containing success or already exists, in any case, counts as done, so uploading
    ''' the same product again does not fail here.
    ''' </summary>
    Private Function CreatPicDir(DirPath As String) As Boolean
        Dim UpLoadUrl = $"{Uri.ToString}index.php?route=common/filemanager/folder&user_token={user_token}&directory="
        Dim Data = $"folder={DirPath}"

        Dim html = Sy.Net.Mod_HTTP.Post(UpLoadUrl, Data, Cookies)
        Return html.ToLower.ContainsOne("success", "already exists")
    End Function

    ''' <summary>
    ''' Puts every readable local image into one multipart post under the file[] field and sends it
    ''' to the Pid_{PID} folder. Entries with a blank Url are skipped, and read errors are logged
    ''' per file and skipped. If no file was read, it returns Success without sending a request.
    ''' </summary>
    Private Function UpLoadPic(INF_Upload As Inf_Collecting.INF_Detail_Property, PicPaths As List(Of Inf_Collecting.ImageInfo)) As Result
        Dim builer = Sy.Net.Data.Factory.Get_PostDataBuilder
        Dim blIsgetPic As Boolean = False
        Dim UpLoadUrl = $"{Uri.ToString}index.php?route=common/filemanager/upload&user_token={user_token}&directory=Pid_{INF_Upload.PID}"
        For Each PicPath In PicPaths
            If PicPath.Url.Trim.Length = 0 Then Continue For
            ' The shared path settings decide where GetImageSavePath looks for the downloaded copy
            ' of each image.
            Dim picConfig = Sy.Data.SingletonSqlObject(Of Config_PicPath).Instance

            Dim LocalPicPath As String = INF_Upload.GetImageSavePath(PicPath, picConfig.Platform, picConfig.TaskName, picConfig.Pid, picConfig.Main)

            Dim strLocalPicName As String = IO.Path.GetFileName(LocalPicPath)

            Try
                Dim bytes As Byte() = IO.File.ReadAllBytes(LocalPicPath)
                builer.Add(strLocalPicName, bytes, "file[]")
                Log($"读取{LocalPicPath}成功")
                blIsgetPic = True
            Catch ex_FileNotFoundException As IO.FileNotFoundException
                Log($"读取{LocalPicPath}失败：{Result.UploadImageFail_FileNotFoundException.GetDescription}")
            Catch ex_PathError As ArgumentException
                Log($"读取{LocalPicPath}失败：{Result.UploadImageFail_PathError.GetDescription}")
            Catch ex_DirectoryNotFoundException As IO.DirectoryNotFoundException
                Log($"读取{LocalPicPath}失败：{Result.UnFoundFileOrDir.GetDescription}")
            Catch ex_IOException As IO.IOException
                Log($"读取{LocalPicPath}失败：{Result.FileOpenFail.GetDescription}")
            Catch ex_UnauthorizedAccessException As UnauthorizedAccessException
                Log($"读取{LocalPicPath}失败：{Result.FileAccessErr.GetDescription}")
            Catch ex As Exception
                Log($"读取{LocalPicPath}失败")
            End Try
        Next


        If blIsgetPic Then
            Dim RefUrl = $"{Uri.ToString}index.php?route=catalog/product/add&user_token={user_token}"

            Dim html = Sy.Net.Mod_HTTP.GetHtml(UpLoadUrl, builer, RefUrl, cookies:=Cookies)
            Dim keyResult = {"success", "has been uploaded"}
            ' Either key in the response counts as success.
            If html.ContainsOne(keyResult) Then
                Log("提交图片成功")
                Return Result.Success
            Else
                Log("提交图片失败：" & html)
                Return Result.UploadImageFail
            End If


        Else
            Log("没有图片需要提交")
            Return Result.Success
        End If
    End Function

    ''' <summary>
    ''' Logs in, creates the product's image folder and uploads its images, then posts the product
    ''' form. Only the name, description, price, categories and image paths come from the product;
    ''' the other fields are fixed values.
    ''' </summary>
    Public Function Upload(product As Object) As Result
        If Login() = False Then Return Result.LoginFail
        ' product must be an INF_Detail_Property, otherwise the cast throws.
        Dim detail = CType(product, Inf_Collecting.INF_Detail_Property)
        CreatPicDir($"Pid_{detail.PID}")

        If detail.PageImages IsNot Nothing Then
            ' A refused image upload ends here, so no product is posted with images that never
            ' arrived.
            Dim res = UpLoadPic(detail, detail.AllImagesWithInfo)
            If res <> Result.Success Then Return res
        End If
        Log("构建商品数据")
        Dim url = $"{Uri.ToString}index.php?route=catalog/product/add&user_token={user_token}"
        Dim Builder = Sy.Net.Data.Factory.Get_PostDataBuilder(System.Text.Encoding.UTF8)
        Builder.Add("product_description[1][name]", detail.Name)
        Builder.Add("product_description[1][description]", detail.Description)
        Builder.Add("product_description[1][meta_title]", detail.Name)
        Builder.Add("product_description[1][meta_description]", detail.Name)
        Builder.Add("product_description[1][meta_keyword]", detail.Name)
        Builder.Add("product_description[1][tag]", detail.Name)
        Builder.Add("model", "001")
        Builder.Add("sku", "")
        Builder.Add("upc", "")
        Builder.Add("ean", "")
        Builder.Add("jan", "")
        Builder.Add("isbn", "")
        Builder.Add("mpn", "")
        Builder.Add("location", "")
        Builder.Add("price", detail.PriceValue)
        Builder.Add("tax_class_id", "")
        Builder.Add("quantity", 1)
        Builder.Add("minimum", 1)
        Builder.Add("subtract", 1)
        Builder.Add("stock_status_id", 6)
        Builder.Add("shipping", 1)
        Builder.Add("date_available", "2018-11-23")
        Builder.Add("length", 1)
        Builder.Add("width", 1)
        Builder.Add("height", 1)
        Builder.Add("length_class_id", 1)
        Builder.Add("weight", "")
        Builder.Add("weight_class_id", 1)
        Builder.Add("status", 1)
        Builder.Add("sort_order", 1)
        Builder.Add("manufacturer", "")
        Builder.Add("manufacturer_id", 0)
        Builder.Add("category", "")
        For Each item In Categorys
            Builder.Add("product_category[]", item)
        Next
        Builder.Add("filter", "")
        Builder.Add("product_store[]", "0")
        Builder.Add("download", 1)
        Builder.Add("related", 1)
        Builder.Add("product_attribute[0][name]", "AttributeName")
        Builder.Add("product_attribute[0][attribute_id]", "")
        Builder.Add("product_attribute[0][product_attribute_description][1][text]", "AttributeValue")
        Builder.Add("option", "")

        If detail.PageImages IsNot Nothing Then

            ' A main image is set whenever there is a page image, and it is the first one.
            If detail.PageImages.Count > 0 Then
                Builder.Add("image", $"catalog/Pid_{detail.PID}/{detail.GetImageName(detail.PageImages(0))}")
            End If

            ' Each path points into catalog/Pid_{PID}/, the folder created and filled above, so
            ' the names must match what GetImageName gives for the uploaded files.
            For i As Integer = 0 To detail.PageImages.Count - 1
                Dim item = detail.PageImages(i)
                Builder.Add($"product_image[{i}][image]", $"catalog/Pid_{detail.PID}/{detail.GetImageName(item)}")
                Builder.Add($"product_image[{i}][sort_order]", "")
                Builder.Add($"product_image[{i}][is_rotator]", 1)
            Next
        End If

        Builder.Add("product_reward[1][points]", "")
        Builder.Add("product_seo_url[0][1]", "")
        Builder.Add("product_layout[0]", 1)
        Dim html = Sy.Net.Mod_HTTP.GetHtml(url, Builder, url, cookies:=Cookies)
        ' An empty response, or one that still shows the Add Product form, is treated as a failed
        ' post. The logged reason is cut from the text after the first "alert marker, between </i>
        ' and the next <.
        If html.Length = 0 OrElse html.Contains("Add Product") Then
            Dim keyAlert = """alert"
            Dim errReson = "Unkown"
            If html.Contains(keyAlert) Then
                errReson = html.SplitEx(keyAlert, 1).Mid("</i>", "<", vbLf)
            End If
            Log($"提交商品数据失败：{errReson}")
            Return Result.UploadProductFail
        Else
            Log($"提交商品[{detail.Name}]成功")
            Return Result.Success
        End If
    End Function

    ''' <summary>
    ''' Outcomes of an upload; the descriptions are the texts written to the log when reading a
    ''' local image fails.
    ''' </summary>
    Public Enum Result
        <EnumExtension.Description("提交成功")>
        Success
        <EnumExtension.Description("登陆失败")>
        LoginFail
        <EnumExtension.Description("文件未不存在")>
        UploadImageFail_FileNotFoundException
        <EnumExtension.Description("文件未不存在")>
        UploadImageFail_PathError
        <EnumExtension.Description("读取上传图片出错")>
        UploadImageFail
        <EnumExtension.Description("找不到文件或目录")>
        UnFoundFileOrDir
        <EnumExtension.Description("文件打开出错")>
        FileOpenFail
        <EnumExtension.Description("错误或指定类型的安全错误而拒绝访问")>
        FileAccessErr
        <EnumExtension.Description("提交商品数据失败")>
        UploadProductFail
    End Enum

End Class
