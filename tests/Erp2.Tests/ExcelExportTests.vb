Imports System.Windows.Forms
Imports Inf_Collecting

''' <summary>
''' 查看任务数据 (tab 1) opens the chosen task's data view; its 导出Excel writes the products to the
''' .xls file picked in the save dialog, one column per exportable field, and tells the outcome.
''' </summary>
Public Class ExcelExportTests
    <Fact>
    Public Sub Export_WritesAProductWithALongTitle()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, $"cups_{Guid.NewGuid:N}.xls")
        Dim main = MainWindow.Start()
        Try
            Dim task As New Model_Task("cups", TaskState.Complete, "https://www.amazon.com/s?k=cup", 1, 1, True, 0, False, False)
            task.Add()
            ' An Amazon title of 239 characters.
            Dim title = String.Join(" ", Enumerable.Repeat("Glass Cup 300ml", 15))
            Dim cup As New Imp_Amazon.Detail(task, "B0001", "$12.99", "Cup Store", title)
            ' The list as adding a task reloads it, and the task's row chosen.
            main.LoadTaskView()
            main.Lst_Task.Items.Cast(Of ListViewItem).Single(Function(r) DirectCast(r.Tag, Model_Task).ObjectDBID = task.ObjectDBID).Selected = True

            Dim clicked As Boolean, message As String = Nothing
            Using MainWindow.Answer(Sub(window)
                                        If TypeOf window Is Frm_DataView Then
                                            If message IsNot Nothing Then
                                                window.Close()
                                            ElseIf Not clicked Then
                                                clicked = True
                                                window.BeginInvoke(Sub() MainWindow.Descendants(window).OfType(Of Button).Single(Function(b) b.Text = "导出Excel").PerformClick())
                                            End If
                                        ElseIf TypeOf window Is Sy.UI.Form.MsgBox Then
                                            message = MainWindow.Descendants(window).OfType(Of Label).Single.Text
                                            window.Close()
                                        ElseIf window.AcceptButton IsNot Nothing Then
                                            ' The save dialog: the file name typed, then 保存.
                                            MainWindow.Descendants(window).OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                            window.AcceptButton.PerformClick()
                                        End If
                                    End Sub)
                main.But_ShowTaskData.PerformClick()
            End Using

            Assert.Equal("导出完成", message)
            Using stream = IO.File.OpenRead(file)
                Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
                Dim column = sheet.GetRow(0).Cells.Single(Function(c) c.StringCellValue = "产品名称").ColumnIndex
                Assert.Equal(title, sheet.GetRow(1).GetCell(column).StringCellValue)
                Assert.Equal(1, sheet.LastRowNum)
            End Using
        Finally
            main.Close()
            IO.File.Delete(file)
        End Try
    End Sub
End Class
