Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' Writes products to a single-sheet .xls workbook, with one column per template field, a header
''' row and one row per product.
''' </summary>
Public Class ExcelProcess
    Public Property SaveFilePath As String
    ''' <summary>
    ''' Column names come from each field's Name, so two fields with the same Name make Columns.Add
    ''' throw. Every cell is that field's trimmed value for the product (empty for Nothing). An
    ''' empty product array returns Nothing.
    ''' </summary>
    Public Function GetDataTable(models() As Inf_Collecting.INF_Detail_Property) As System.Data.DataTable
        Dim dt As New System.Data.DataTable
        If models.Length <= 0 Then Return Nothing
        If Cols.Count > 0 Then
            For i As Integer = 0 To Cols.Length - 1
                dt.Columns.Add(Cols(i).Name, GetType(String))
            Next
        End If

        For j As Integer = 0 To models.Count - 1
            Dim model = models(j)
            Dim values As New List(Of String)
            For l As Integer = 0 To Cols.Length - 1
                values.Add(If(Cols(l).GetValue(model), "").Trim)
            Next
            dt.Rows.Add(values.ToArray)
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns False for a null or empty table, and also when any step throws. Otherwise it writes
    ''' the header, the data rows, the column widths and a frozen header row to SaveFilePath.
    ''' </summary>
    Public Function DataTableToExcel(dt As DataTable) As Boolean
        Dim blsuccess As Boolean = False
        Dim workbook As IWorkbook = Nothing
        Dim fs As IO.FileStream = Nothing
        Dim row As IRow = Nothing
        Dim sheet As ISheet = Nothing
        Dim cell As ICell = Nothing
        Try

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                workbook = New HSSFWorkbook()
                sheet = workbook.CreateSheet("Sheet0")

                Dim rowCount As Integer = dt.Rows.Count
                Dim columCount As Integer = dt.Columns.Count
                ' SetColumWidth reads this to know how many columns to size.
                CellColumns = columCount
                row = sheet.CreateRow(0)
                Dim defaultStyle As ICellStyle = SetColumCellStyle(workbook)
                For i As Integer = 0 To columCount - 1
                    cell = row.CreateCell(i)
                    cell.SetCellValue(dt.Columns(i).ColumnName)
                    ' This header-only sizing is replaced later by SetColumWidth, which also
                    ' measures the data rows.
                    sheet.AutoSizeColumn(i)
                    cell.CellStyle = defaultStyle
                Next

                ' One style object is created and shared by every data cell, instead of a new
                ' style for each cell.
                defaultStyle = SetCellStyle(workbook)

                For x As Integer = 0 To rowCount - 1
                    row = sheet.CreateRow(x + 1)
                    For y As Integer = 0 To columCount - 1
                        cell = row.CreateCell(y)
                        cell.SetCellValue(dt.Rows(x)(y).ToString())

                        cell.CellStyle = defaultStyle
                    Next
                Next

                SetColumWidth(sheet)
                ' Freezes the first row so the header stays visible while scrolling.
                sheet.CreateFreezePane(0, 1, 0, 1)

                ' Create empties an existing file, so no bytes of an older, longer one remain.
                fs = IO.File.Create(SaveFilePath)

                ' The Using block closes the stream after the write; the Catch closes it if an
                ' earlier step threw.
                Using fs
                    workbook.Write(fs)
                    blsuccess = True
                End Using
            End If

            Return blsuccess
        Catch ex As Exception
            If fs IsNot Nothing Then
                fs.Close()
            End If
            Return False
        End Try
    End Function

    Public Property CellColumns As Integer
    ''' <summary>
    ''' Starts from the autosized width in characters and widens it to the byte length, in the
    ''' system default encoding, of the longest data cell; the header row is not measured. Example:
    ''' autosize 2560 units gives 10, and a 30-byte cell gives 30 * 256 = 7680 units. Anything over
    ''' 255 is capped at 255 * 256.
    ''' </summary>
    Private Sub SetColumWidth(sheet As ISheet)

        For i As Integer = 0 To CellColumns - 1
            sheet.AutoSizeColumn(i)
            ' Column widths are in 1/256 of a character, so dividing by 256 gives characters,
            ' rounded when stored in an Integer.
            Dim columnWidth As Integer = sheet.GetColumnWidth(i) / 256
            For j As Integer = 1 To sheet.LastRowNum
                Dim currentRow As IRow

                ' Missing rows are created as empty rows so GetCell can be called on every row.
                If sheet.GetRow(j) Is Nothing Then
                    currentRow = sheet.CreateRow(j)
                Else
                    currentRow = sheet.GetRow(j)
                End If

                If currentRow.GetCell(i) IsNot Nothing Then
                    Dim currentCell As ICell = currentRow.GetCell(i)
                    Dim length As Integer = System.Text.Encoding.Default.GetBytes(currentCell.ToString()).Length
                    If columnWidth < length Then
                        columnWidth = length
                    End If
                End If
            Next
            If columnWidth > 255 Then
                sheet.SetColumnWidth(i, 255 * 256)
            Else
                sheet.SetColumnWidth(i, columnWidth * 256)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Header style: centered text in a 9-point font, with fill colour indexes set on the style.
    ''' </summary>
    Public Function SetColumCellStyle(workbook As IWorkbook) As ICellStyle
        Dim cellStyle As ICellStyle = workbook.CreateCellStyle()
        cellStyle.FillBackgroundColor = NPOI.HSSF.Util.HSSFColor.Gold.Index
        cellStyle.FillForegroundColor = NPOI.HSSF.Util.HSSFColor.Black.Index
        cellStyle.Alignment = HorizontalAlignment.Center

        cellStyle.FillBackgroundColor = NPOI.HSSF.Util.HSSFColor.Yellow.Index
        Dim font As IFont = workbook.CreateFont()

        font.FontHeightInPoints = 9
        font.FontName = "微软雅黑"
        cellStyle.SetFont(font)

        Return cellStyle
    End Function


    ''' <summary>
    ''' Data style: centered both ways and wrapped, so long values grow the row height instead of
    ''' overflowing.
    ''' </summary>
    Public Function SetCellStyle(workbook As IWorkbook) As ICellStyle
        Dim cellStyle As ICellStyle = workbook.CreateCellStyle()

        cellStyle.Alignment = HorizontalAlignment.Center
        cellStyle.VerticalAlignment = VerticalAlignment.Center
        cellStyle.WrapText = True

        Dim font As IFont = workbook.CreateFont()

        font.FontHeightInPoints = 9
        font.Boldweight = FontBoldWeight.Normal
        font.FontName = "微软雅黑"
        cellStyle.SetFont(font)

        Return cellStyle
    End Function

    ''' <summary>
    ''' Products passed to the constructor; ExportToExcel turns them into rows.
    ''' </summary>
    Private ReadOnly products() As Inf_Collecting.INF_Detail_Property
    Public Sub New(ByVal products() As Inf_Collecting.INF_Detail_Property, options() As Cls_Field, ByVal filePath As String)
        Me.products = products
        Me.Cols = options
        SaveFilePath = filePath
    End Sub

    ''' <summary>
    ''' Builds the table from the stored products with Cols and writes it to SaveFilePath; False
    ''' when nothing was written.
    ''' </summary>
    Public Function ExportToExcel() As Boolean
        Return DataTableToExcel(GetDataTable(products))
    End Function

    ''' <summary>
    ''' Field definitions that give the column names and, through GetValue, the cell values.
    ''' </summary>
    Public Property Cols() As Cls_Field()

End Class
