''' <summary>
''' These tests check the shared helper rules without a database. They cover image, page and log URL
''' rewriting, and how a variant's ID packs one value index per attribute. They also cover copying a
''' product once per attribute value, and the default property rules for currency unit, price
''' number, description HTML and image save paths. Each assertion pairs an input with the exact
''' string or number the helper must give.
''' </summary>
Public Class ModGlobalTests
    <Fact>
    Public Sub BigImageDropsTheThumbnailSize()
        ' The "_50x50.jpg" size suffix is cut, and a "//" start becomes https.
        Assert.Equal("https://img.example/a/x.jpg", GetBigImageUrl("//img.example/a/x.jpg_50x50.jpg"))
        ' A URL without a size suffix is left as it is, http included.
        Assert.Equal("http://img.example/a/x.jpg", GetBigImageUrl("http://img.example/a/x.jpg"))
    End Sub

    <Fact>
    Public Sub PageUrlSetsThePageParameter()
        ' With no page parameter, "&page=n" is added after a query, or "?page=n" when there is
        ' none.
        Assert.Equal("https://s.example/list?q=a&page=3", DealPageUrl("https://s.example/list?q=a", 3))
        Assert.Equal("https://s.example/list?page=2", DealPageUrl("https://s.example/list", 2))
        ' An existing parameter of the given name is replaced, with its case as given. For
        ' example, pn=1 becomes pn=5.
        Assert.Equal("https://s.example/list?q=a&PAGE=4", DealPageUrl("https://s.example/list?q=a&PAGE=1", 4, "PAGE"))
        Assert.Equal("https://s.example/list?pn=5", DealPageUrl("https://s.example/list?pn=1", 5, "pn"))
        ' AliExpress store group URLs carry the page in the path, so "9.html" becomes "9/2.html"
        ' while the query's page=1 stays.
        Assert.Equal("https://x.aliexpress.com/store/group/a/9/2.html?page=1",
                     DealPageUrl("https://x.aliexpress.com/store/group/a/9.html?page=1", 2))
    End Sub

    <Fact>
    Public Sub LogUrlKeepsTheHostAndTheEnd()
        ' The scheme and host are kept, then "..." and the last path segment. A bare host or a
        ' text with no scheme comes back unchanged.
        Assert.Equal("https://s.example...12345.html", GetLogURL("https://s.example/list/item/12345.html"))
        Assert.Equal("https://s.example", GetLogURL("https://s.example"))
        Assert.Equal("a/b", GetLogURL("a/b"))
    End Sub
End Class

Public Class VariantAttrTests
    <Fact>
    Public Sub IdCountsTheLastAttributeFastest()
        Dim atts As New List(Of Inf_Collecting.Attribute) From {
            New Inf_Collecting.Attribute(0, "Color", {"Red", "Blue", "Green"}),
            New Inf_Collecting.Attribute(1, "Size", {"S", "M", "L", "XL"})}
        ' Green is index 2 of 3 colours and M is index 1 of 4 sizes, so ID = 2 × 4 + 1 = 9.
        Dim combo = New VariantAttr("2-1", New List(Of String) From {"Green", "M"}, atts, Nothing, "9.5")
        Assert.Equal(9, combo.ID)
        ' GetIDSFromID reverses this: 9 \ 4 = 2 and 9 Mod 4 = 1.
        Assert.Equal({2, 1}, combo.GetIDSFromID(9, atts))

        Dim half = New VariantAttr("0", New List(Of String) From {"Red"}, atts, Nothing, "1")
        Dim full = half.Clone
        full.AddAttrValue(atts(1), "XL")
        ' CalcID must run after AddAttrValue. Red 0 with XL 3 gives 0 × 4 + 3 = 3.
        full.CalcID(atts)
        Assert.Equal(3, full.ID)
        ' Adding to the clone left the original's value list at "0". ToString lists the value
        ' indexes joined by commas.
        Assert.Equal("0", half.ToString)
        Assert.Equal("0,3", full.ToString)
    End Sub
End Class

Public Class AttributeHelperTests
    <Fact>
    Public Sub CloneByOneAttGivesOneCopyPerValue()
        Dim model As New TestDetail With {.PID = "P1"}
        ' The setter runs on each copy, one per value, and every copy keeps the model's PID.
        Dim copies = AttributeHelper.Instance.CloneByOneAtt(Of INF_Detail_Property)(model, {"Red", "Blue"}, Sub(o, v) o.ExportColor = v)
        Assert.Equal({"Red", "Blue"}, copies.Select(Function(c) c.ExportColor))
        Assert.All(copies, Sub(c) Assert.Equal("P1", c.PID))
        Assert.Null(model.ExportColor)
    End Sub
End Class

Public Class DefaultPropertyTests
    <Fact>
    Public Sub UnitIsFoundByNameThenSymbolElseRmb()
        Dim d = Cls_DefaultProperty.Instance
        ' The unit is found from a currency name anywhere in the text, then from a symbol such as
        ' "€". Text with neither gives RMB.
        Assert.Equal(UnitEnum.EUR, d.GetUnit("EUR"))
        Assert.Equal(UnitEnum.GBP, d.GetUnit("Price GBP 12"))
        Assert.Equal(UnitEnum.EUR, d.GetUnit("12,00 €"))
        Assert.Equal(UnitEnum.RMB, d.GetUnit("12.50"))
        Assert.Equal(UnitEnum.RMB, d.GetUnit(""))
        ' PriceValue takes the first number of a range: "US $12.50 - 15" gives "12.50".
        Assert.Equal("12.50", d.PriceValue("US $12.50 - 15"))
        ' The symbol a Canadian price is shown with.
        Assert.Equal("C$", UnitEnum.CAD.GetDescription)
    End Sub

    <Fact>
    Public Sub DescriptionWithoutBrandDropsEveryBrandKey()
        Dim model As New TestDetail With {.Description_Kv = New Dictionary(Of String, String) From {
            {"Brand", "Acme"}, {"Markenname", "Acme"}, {"Nazwa marki", "Acme"}, {"Farbe", "Rot"}}}
        ' With False, brand keys in several languages are all dropped, and each kept pair is
        ' written as "key:value<br/><br/>".
        Assert.Equal("Farbe:Rot<br/><br/>", Cls_DefaultProperty.Instance.Description_Html(model, False))
    End Sub

    <Fact>
    Public Sub ImagePathTakesTheFlaggedFolders()
        Dim model As New TestDetail With {.PID = "P1", .Task = New Model_Task With {.Name = "Shoes"}}
        Dim image As New ImageInfo("https://img.example/a/x.png", True)
        ' The file name is the MD5 of the image URL plus the URL's extension.
        Dim name = Sy.Security.MD5.Encrypt(image.Url) & ".png"
        Dim root = IO.Path.Combine(Sy.Environment.AppPath, "Pic")
        ' With all four flags set, the path nests Test, the task name, the PID and Main under Pic.
        ' With only the first flag set, it is Pic\Test. For the image made with False, with only
        ' the last flag set, it is Pic\Sub.
        Assert.Equal(IO.Path.Combine(root, "Test", "Shoes", "P1", "Main", name), model.GetImageSavePath(image, True, True, True, True))
        Assert.Equal(IO.Path.Combine(root, "Test", name), model.GetImageSavePath(image, True, False, False, False))
        Assert.Equal(IO.Path.Combine(root, "Sub", name), model.GetImageSavePath(New ImageInfo(image.Url, False), False, False, False, True))
    End Sub
End Class
