' Derives display and export values for any INF_Detail_Property passed in: image lists and their
' JSON or delimited forms, description and selling-point HTML, image file names and save paths,
' price text and number, currency unit and an upload-state color. The fields hold no per-model
' state, so one instance serves every model. The HTML members share ReplaceToHtml, and the price
' members share ValReg through the PriceValue overloads.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' 默认属性
''' </summary>
''' <remarks></remarks>
Public Class Cls_DefaultProperty
    Inherits SingletonObject(Of Cls_DefaultProperty)

    ''' <summary>
    ''' Matches a run of form feed, newline, carriage return, tab or vertical tab characters.
    ''' ReplaceToHtml turns each whole run into one Target, so "a\r\n\r\nb" becomes "a&lt;br/&gt;b".
    ''' </summary>
    Private Shared ReadOnly RegHtml As New Regex("[\f\n\r\t\v]+")
    ''' <summary>
    ''' Matches two breaks separated only by spaces. Matches do not overlap, so three adjacent
    ''' breaks collapse to two, not one.
    ''' </summary>
    Private Shared ReadOnly RegBr As New Regex("<br/> *<br/>")
    ''' <summary>
    ''' Matches the first run of digits and dots, with its thousands commas. "US $12.50 - 15" yields
    ''' "12.50"; "1,299.00" yields "1,299.00", which PriceValue gives without the commas.
    ''' </summary>
    Private Shared ReadOnly ValReg As New Regex("[\d\.]+(?:,\d{3}[\d\.]*)*")
    ''' <summary>
    '''  只要带有Brand的属性都过滤掉。反五洲亚欧澳南北美洲的方言出现的Brand关键字
    ''' </summary>
    Private ReadOnly BrandFilter() As String = {"brand", "유명 상표", "бренд",
                                "marca", "la marque", "שם מותג",
                                "nazwa marki", "اسم العلامة التجارية",
                                "markenname", "marka adı",
                                "nama merek", "銘柄", "nhãn hiệu",
                                "naam van het merk", "ब्रांड नाम"}
    ''' <summary>
    ''' This is the default indexed property, so instance(model) gives the JSON of the model's
    ''' PageImages.
    ''' </summary>
    Default Public ReadOnly Property [Image_Json](Model As INF_Detail_Property) As String
        Get
            Return Sy.Data.JsonObject.ToJson(Model.PageImages)
        End Get
    End Property

    ''' <summary>
    ''' ["a.jpg","b.jpg"] gives "a.jpg|b.jpg", and a Nothing list gives "". ImagesComma and
    ''' ImagesSemicolon differ only in the separator.
    ''' </summary>
    ReadOnly Property ImagesVerticalLine(Model As INF_Detail_Property) As String
        Get
            If Model.PageImages Is Nothing Then
                Return ""
            Else
                Return String.Join("|", Model.PageImages.ToArray)
            End If
        End Get
    End Property
    ReadOnly Property ImagesComma(Model As INF_Detail_Property) As String
        Get
            If Model.PageImages Is Nothing Then
                Return ""
            Else
                Return String.Join(",", Model.PageImages.ToArray)
            End If
        End Get
    End Property
    ReadOnly Property ImagesSemicolon(Model As INF_Detail_Property) As String
        Get
            If Model.PageImages Is Nothing Then
                Return ""
            Else
                Return String.Join(";", Model.PageImages.ToArray)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Text is trimmed first, so control characters at either end add no break, and Nothing text
    ''' throws at Trim. Passing Target "" deletes the runs instead of converting them.
    ''' </summary>
    Public ReadOnly Property ReplaceToHtml(Text As String, Optional Target As String = "<br/>") As String
        Get
            Return RegBr.Replace(RegHtml.Replace((Text).Trim, Target), "<br/>")
        End Get
    End Property

    ''' <summary>
    ''' Writes one "key:value&lt;br/&gt;" line per Description_Kv entry, then "&lt;br/&gt;" and
    ''' Description_Text. For example, {Color: Red, Size: L} with text "Hi" gives
    ''' "Color:Red&lt;br/&gt;Size:L&lt;br/&gt;&lt;br/&gt;Hi". A Nothing dictionary returns "" and
    ''' drops Description_Text too; an empty one gives "&lt;br/&gt;" followed by the text.
    ''' </summary>
    ReadOnly Property Description_Html(Model As INF_Detail_Property, Optional HasBrand As Boolean = True) As String
        Get
            If Model.Description_Kv Is Nothing Then Return String.Empty
            Dim sb As New StringBuilder
            For Each kv In Model.Description_Kv
                Dim kvKey As Sy.String = kv.Key
                ' With HasBrand False, a key that ContainsOne matches against BrandFilter is
                ' skipped; the key is lowercased before the check, as the filter entries are.
                If HasBrand OrElse Not kvKey.ToLower.ContainsOne(BrandFilter) Then
                    sb.Append(String.Format("{0}:{1}<br/>", kv.Key, kv.Value))
                End If
            Next
            ' Target "" removes newlines inside keys or values rather than turning them into extra
            ' breaks.
            Dim Desc = ReplaceToHtml(sb.ToString.Trim, "")
            Return String.Format("{0}<br/>{1}", Desc, Model.Description_Text)
        End Get
    End Property

    ''' <summary>
    ''' 获取卖点Html
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Sketch_Html(model As INF_Detail_Property) As String
        Get
            If model.Sketch Is Nothing Then Return ""
            Return ReplaceToHtml(model.Sketch)
        End Get
    End Property

    ''' <summary>
    ''' 所有图片集合
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AllImagesWithInfo(model As INF_Detail_Property) As List(Of ImageInfo)
        Get
            Dim lst As New List(Of ImageInfo)
            Dim IsMainImage As Boolean = True
            ' The closure shares IsMainImage with this property, so resetting the flag before a
            ' ConvertAll marks only that call's first URL as main.
            Dim ConvertFunc As Converter(Of String, ImageInfo) = Function(u)
                                                                     If IsMainImage Then
                                                                         'IsMain只第一个为True
                                                                         IsMainImage = False
                                                                         Return New ImageInfo(u, True)
                                                                     Else
                                                                         Return New ImageInfo(u, False)
                                                                     End If
                                                                 End Function
            ' Product images come first, then page images, with repeats kept. Products [x,y] and
            ' [z] with page images [p,q] give x, z and p as main, and y and q as sub.
            If model.Products IsNot Nothing Then
                For Each product In model.Products
                    Dim images = product.Images
                    If images IsNot Nothing Then
                        IsMainImage = True
                        lst.AddRange(images.ConvertAll(ConvertFunc))
                    End If
                Next
            End If

            If model.PageImages IsNot Nothing Then
                IsMainImage = True
                lst.AddRange(model.PageImages.ConvertAll(ConvertFunc))
            End If
            Return lst
        End Get
    End Property

    ''' <summary>
    ''' 所有图片集合
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property AllImage(model As INF_Detail_Property) As List(Of String)
        Get
            Dim lst As New List(Of String)
            If model.Products IsNot Nothing Then
                For Each product In model.Products
                    Dim images = product.Images
                    If images IsNot Nothing Then
                        lst.AddRange(images)
                    End If
                Next
            End If
            If model.PageImages IsNot Nothing Then
                lst.AddRange(model.PageImages)
            End If
            Return lst
        End Get
    End Property
    ReadOnly Property AllImage_Json(model As INF_Detail_Property) As String
        Get
            Return Sy.Data.JsonObject.ToJson(model.AllImages)
        End Get
    End Property

    ReadOnly Property Description_Json(model As INF_Detail_Property) As String
        Get
            Return Sy.Data.JsonObject.ToJson(model.Description_Kv)
        End Get
    End Property
    ''' <summary>
    ''' The name is the Sy.Security.MD5.Encrypt result of the whole URL plus the text after the last
    ''' dot of its file name. So "pic.large.png" keeps "png", and a file name without a dot gets
    ''' "jpg".
    ''' </summary>
    Public Function GetImageName(model As INF_Detail_Property, uRL As String) As String
        Dim fileName = IO.Path.GetFileName(uRL)
        Dim ext As String = "jpg"
        If fileName.Contains(".") Then
            Dim parts() = Split(fileName, ".")
            ext = parts(parts.Length - 1)
        End If
        Return Sy.Security.MD5.Encrypt(uRL) & "." & ext
    End Function

    ''' <summary>
    ''' Builds AppPath\Pic\EnPlatform\Task.Name\PID\Main-or-Sub\file name, with p, t, i and m each
    ''' enabling one level. Path.Combine skips the empty string of a disabled level, so with only p
    ''' and m set a main image lands in Pic\&lt;EnPlatform&gt;\Main. The file name comes from the
    ''' model's GetImageName.
    ''' </summary>
    Public Function GetImageSavePath(model As INF_Detail_Property, imageinfo As ImageInfo, p As Boolean, t As Boolean, i As Boolean, m As Boolean) As String
        Return IO.Path.Combine(Sy.Environment.AppPath _
                                              , "Pic" _
                                              , If(p, model.EnPlatform, "") _
                                              , If(t, model.Task.Name, "") _
                                              , If(i, model.PID, "") _
                                              , If(m, If(imageinfo.IsMain, "Main", "Sub"), "") _
                                              , model.GetImageName(imageinfo.Url))

    End Function
    ReadOnly Property Price(model As INF_Detail_Property) As String
        Get
            Return String.Format("{0} {1}", model.Unit_Str, model.PriceValue)
        End Get
    End Property
    ReadOnly Property GetColor(model As INF_Detail_Property) As Color
        Get
            ' Any result other than Nop, Success or Unknow gives light red (255, 128, 128).
            Select Case model.UploadResult
                Case UploadResult.Nop
                    Return Color.White

                Case UploadResult.Success
                    Return Color.LimeGreen
                Case UploadResult.Unknow
                    Return Color.Yellow
                Case Else
                    Return Color.FromArgb(255, 128, 128)
            End Select
        End Get
    End Property

    ReadOnly Property PriceValue(model As INF_Detail_Property) As String
        Get
            Return PriceValue(model.Price)
        End Get
    End Property

    ReadOnly Property PriceValue(texts As List(Of String)) As String
        Get
            ' VB Join separates with one space, so ["US $", "1,299.00"] becomes "US $ 1,299.00"
            ' and yields "1299.00".
            Return PriceValue(Join(texts.ToArray))
        End Get
    End Property
    ReadOnly Property PriceValue(text As String) As String
        Get
            ' With no digit or dot in the text, the match is empty and "" is returned; Nothing
            ' text makes Regex.Match throw.
            Return ValReg.Match(text).Value.Replace(",", "")
        End Get
    End Property

    ''' <summary>
    ''' Items stay in Sy.Enum.GetItems order, which decides the winner when several units match one
    ''' text.
    ''' </summary>
    Public ReadOnly UnitLst As List(Of Sy.Enum.Item(Of UnitEnum)) = Sy.Enum.GetItems(Of UnitEnum)().ToList
    Public Function GetUnit(texts As List(Of String)) As UnitEnum
        Return GetUnit(Join(texts.ToArray))
    End Function

    Public Function GetUnit(model As INF_Detail_Property) As UnitEnum
        Return GetUnit(model.Price)
    End Function
    ''' <summary>
    ''' Tries the whole text as an enum name first; Enum.TryParse also accepts numeric text, so a
    ''' digits-only price is read as that numeric UnitEnum value. Otherwise the first member whose
    ''' name occurs in the text wins, then the first whose description does, both compared
    ''' case-sensitively. Blank or Nothing text, or no match, gives RMB.
    ''' </summary>
    Public Function GetUnit(Price As String) As UnitEnum
        Dim parsed As UnitEnum
        If [Enum].TryParse(Price, parsed) Then
            Return parsed
        Else
            If Price IsNot Nothing AndAlso Price.Trim.Length > 0 Then
                For Each item In UnitLst
                    If Price.Contains(item.Enum.ToString) Then
                        Return item.Value
                    End If
                Next
                For Each item In UnitLst
                    Dim Desc = item.GetDescription
                    If Desc IsNot Nothing AndAlso Desc.Length > 0 Then
                        If Price.Contains(Desc) Then
                            Return item.Value
                        End If
                    End If
                Next
            End If
            Return UnitEnum.RMB
        End If
    End Function
End Class
