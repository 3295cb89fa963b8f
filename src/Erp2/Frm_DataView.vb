Imports System.Reflection
Imports Inf_Collecting

''' <summary>
''' 数据管理: one task's collected products, listed through the task's adapter (Sale also shows
''' the current sales and the largest rise the monitor saw). 导出Excel writes the products with every
''' exportable field to an .xls file (ExcelProcess); 导出CSV writes the task's rows of the product
''' table to a CSV file (Mod_OutPut.SaveFileBySQL).
''' </summary>
Public Class Frm_DataView
    Inherits Form

    Public Enum ShowType
        ''' <summary> 采集数据 </summary>
        Normal
        ''' <summary> 销量监控数据 </summary>
        Sale
    End Enum

    Private Task As Model_Task
    Private Lst_Data As ListView
    Private WithEvents Btn_Excel As Button
    Private WithEvents Btn_Csv As Button
    Private SaveDialog As SaveFileDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Lst_Data = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True}
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Btn_Csv = New Button With {.Text = "导出CSV", .Width = 90}
        Btn_Excel = New Button With {.Text = "导出Excel", .Width = 90}
        bar.Controls.Add(Btn_Csv)
        bar.Controls.Add(Btn_Excel)
        SaveDialog = New SaveFileDialog With {.OverwritePrompt = True}
        Controls.Add(Lst_Data)
        Controls.Add(bar)
        ClientSize = New System.Drawing.Size(1000, 600)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary> Shows task's products, modal to owner. </summary>
    Public Overloads Function ShowDialog(owner As IWin32Window, task As Model_Task, type As ShowType) As DialogResult
        Me.Task = task
        Text = String.Format("{0}{1}", task.Name, If(type = ShowType.Sale, " - 销量监控", " - 已采集数据"))
        task.Adapter.ListviewAdapter(Lst_Data, If(type = ShowType.Sale, New List(Of String) From {NameOf(IMaxSaleValue.CurrentSaleValue), NameOf(IMaxSaleValue.MaxSaleChange)}, Nothing))
        Return ShowDialog(owner)
    End Function

    Private Function Products() As INF_Detail_Property()
        Return Task.Adapter.GetProducts.OfType(Of INF_Detail_Property).ToArray
    End Function

    ''' <summary> The file the user picks; Nothing when cancelled. </summary>
    Private Function AskFile(filter As String, ext As String) As String
        SaveDialog.Filter = filter
        SaveDialog.FileName = FileNameReplace(Task.Name) & ext
        If SaveDialog.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
        Return SaveDialog.FileName
    End Function

    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click
        Dim items = Products()
        If items.Length = 0 Then
            Sy.UI.Form.MsgBox.Show("没有可导出的数据")
            Return
        End If
        Dim file = AskFile("Excel文件|*.xls", ".xls")
        If file Is Nothing Then Return
        ' One column per exportable text field (CanExportExcel), named after it.
        Dim fields = CanExportExcel.GetPropertyInfos.Where(Function(a) a.Tag.PropertyType Is GetType(String)).GroupBy(Function(a) a.Feild).Select(Function(g) g.First).
            Select(Function(a) New Cls_Field With {.Name = a.Feild, .NoApi = a.Feild, .IsApi = True, .Api = a.Tag}).ToArray
        ' An existing file is removed first.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Sy.UI.Form.MsgBox.Show(If(New ExcelProcess(items, fields, file).ExportToExcel(), "导出完成", "导出失败"))
    End Sub

    Private Sub Btn_Csv_Click(sender As Object, e As EventArgs) Handles Btn_Csv.Click
        Dim first = Task.Adapter.GetProducts.FirstOrDefault
        If first Is Nothing Then
            Sy.UI.Form.MsgBox.Show("没有可导出的数据")
            Return
        End If
        Dim file = AskFile("CSV文件|*.csv", ".csv")
        If file Is Nothing Then Return
        ' The products' table: the TableName of their SqlObject type.
        Dim table = CStr(first.GetType.GetProperty("TableName", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy).GetValue(Nothing))
        ' SaveFileBySQL appends, so an existing file is replaced first.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        SaveFileBySQL(file, String.Format("SELECT * FROM [{0}] WHERE [Task]=@p0", table), Task.ObjectDBID)
        Sy.UI.Form.MsgBox.Show("导出完成")
    End Sub
End Class
