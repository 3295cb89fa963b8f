''' <summary>
''' Turns the rows of an SQL query into CSV-style text and either appends it to a file or adds it to
''' a StringBuilder. Both public routines drive one private iterator, which yields the text in
''' chunks so a large export never sits in a single string. Mode lists the export and upload
''' targets, with display descriptions.
''' </summary>
Module Mod_OutPut
    Public Sub SaveFileBySQL(FileName As String, SQL As String, ParamArray args As Object())
        Using items As IEnumerator(Of String) = GetStrBySql(SQL, args)
            While items.MoveNext
                ' WriteAllText with append set to True adds each chunk to the end of the file, so an
                ' existing file is extended rather than replaced.
                My.Computer.FileSystem.WriteAllText(FileName, items.Current, True, System.Text.Encoding.Default)
            End While
        End Using
    End Sub

    Public Sub GetStrBySql(sb As System.Text.StringBuilder, SQL As String, ParamArray args As Object())
        Using items As IEnumerator(Of String) = GetStrBySql(SQL, args)
            While items.MoveNext
                sb.AppendLine(items.Current)
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Yields the accumulated text after every 501 rows (the counter must exceed 500), then one
    ''' final chunk for any leftover rows; no rows yields nothing.
    ''' </summary>
    Private Iterator Function GetStrBySql(StrSQL As String, args As Object()) As IEnumerator(Of String)
        Dim sb As New System.Text.StringBuilder

        Dim rs As SQLite.SQLiteDataReader = DB.Execute(StrSQL, args)
        Try
            Dim rowCount As Integer = 0
            While rs.Read
                For i As Integer = 0 To rs.FieldCount - 1
                    ' Each field is quoted, inner quotes are doubled, and a comma follows every field,
                    ' including the last one in a row.
                    sb.Append("""" & rs(i).ToString.Replace("""", """""") & """,") '处理英寸双引号的问题
                    ' When column 10 holds a semicolon list, an extra field is inserted right after
                    ' it. For "a/x.jpg;b\y.jpg;" with column 3 = 12, the split gives three parts, the
                    ' loop takes the first two and writes Pic\12\x.jpg;Pic\12\y.jpg; so an entry
                    ' without a trailing semicolon is left out.
                    If i = 10 AndAlso rs(10).ToString.IndexOf(";") <> -1 Then
                        Dim imgs As String() = rs(10).ToString.Split(";")
                        Dim localImgs As String = ""
                        For j As Integer = 0 To UBound(imgs) - 1
                            Dim pathParts As String() = imgs(j).Split({"/", "\"}, StringSplitOptions.None)
                            localImgs &= "Pic\" & rs(3).ToString & "\" & pathParts(UBound(pathParts)) & ";"
                        Next
                        sb.Append("""" & localImgs & """,")
                    End If
                Next
                sb.AppendLine()
                rowCount += 1
                If rowCount > 500 Then
                    Yield sb.ToString
                    sb.Clear()
                    rowCount = 0
                End If
            End While
            If rowCount <> 0 Then
                Yield sb.ToString
            End If
        Finally
            ' Closed when enumeration runs past the last chunk or stops early, on an error or when
            ' the caller disposes the enumerator, as both callers do.
            rs.Close()
        End Try

    End Function

    Public Enum Mode
        <EnumExtension.Description("上传到默认接口")>
        UpLoadToPrirezoApi

        <EnumExtension.Description("上传到OpenCart")>
        UpLoadToOpenCart

        <EnumExtension.Description("导出详情页到文件")>
        DataToFile

        <EnumExtension.Description("管理系统后台")>
        ManagerServer

        <EnumExtension.Description("上传到ZenCart")>
        ZenCart

        <EnumExtension.Description("上传到MagenTo")>
        MagenTo

        <EnumExtension.Description("上传到Shopify")>
        Shopify

        <EnumExtension.Description("上传到EcShop")>
        EcShop

        <EnumExtension.Description("上传到ShopEx")>
        ShopEx

        <EnumExtension.Description("导出扩展数据")>
        ExtDataToFile

    End Enum
End Module
