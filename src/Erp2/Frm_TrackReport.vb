Imports System.Reflection
Imports Sy.UI.Common

''' <summary>
''' 上传报告: the back office's reports of the Amazon uploads (GetMwsReport), one row each in the
''' columns MwsReport marks with UIAdapter and the back colour of its Color member. 更新 brings each
''' pending report up to date with MWS (Report.Update: feed status, then its result) and writes it
''' back (EdtMwsReport); 删除 deletes the selected reports and 全部删除 all of them (DelMwsReport).
''' </summary>
Public Class Frm_TrackReport
    Inherits Form

    Friend Lst_Reports As ListView
    Friend WithEvents Btn_Update As Button
    Friend WithEvents Btn_Delete As Button
    Friend WithEvents Btn_DeleteAll As Button
    Friend Txt_Log As Sy.UI.Control.TextBox
    ''' <summary> MwsReport's shown members, in column order (Sort first). </summary>
    Private ReadOnly Columns As PropertyInfo() = GetType(MwsReport).GetProperties.
        Where(Function(p) If(p.GetCustomAttribute(Of UIAdapterAttribute)?.Show, False)).
        OrderBy(Function(p) If(p.GetCustomAttribute(Of UIAdapterAttribute).Sort < 0, Integer.MaxValue, p.GetCustomAttribute(Of UIAdapterAttribute).Sort)).ToArray
    Private ReadOnly RowColor As PropertyInfo = GetType(MwsReport).GetProperties.FirstOrDefault(Function(p) If(p.GetCustomAttribute(Of ColorAttribute)?.IsBackColor, False))

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Lst_Reports = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True}
        For Each c In Columns
            Dim ui = c.GetCustomAttribute(Of UIAdapterAttribute)
            Lst_Reports.Columns.Add(If(ui.Title, c.Name), ui.Width, ui.TextAlign)
        Next
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        Btn_Update = New Button With {.Text = "更新", .Width = 90}
        Btn_Delete = New Button With {.Text = "删除", .Width = 90}
        Btn_DeleteAll = New Button With {.Text = "全部删除", .Width = 90}
        bar.Controls.AddRange({Btn_Update, Btn_Delete, Btn_DeleteAll})
        Txt_Log = New Sy.UI.Control.TextBox With {.Dock = DockStyle.Bottom, .Height = 120, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Controls.Add(Lst_Reports)
        Controls.Add(bar)
        Controls.Add(Txt_Log)
        ClientSize = New System.Drawing.Size(800, 500)
        StartPosition = FormStartPosition.CenterParent
        Text = "上传报告"
    End Sub

    ''' <summary> Lists the reports, then shows the window modal to owner. </summary>
    Public Overloads Function ShowDialog(owner As IWin32Window) As DialogResult
        Txt_Log.Clear()
        LoadReports()
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub Log(m As String)
        Txt_Log.AppendLogOnThread(m)
    End Sub

    Private Sub LoadReports()
        Lst_Reports.Items.Clear()
        Dim reports As New GetMwsReport
        If Not reports.Send() Then
            Log("报告获取失败:" & reports.Message)
            Return
        End If
        For Each report In reports.Response
            report.Analysis()
            Dim row As New ListViewItem(Columns.Select(Function(c) Convert.ToString(c.GetValue(report))).ToArray) With {.Tag = report}
            If RowColor IsNot Nothing Then row.BackColor = CType(RowColor.GetValue(report), Color)
            Lst_Reports.Items.Add(row)
        Next
    End Sub

    Private Sub Btn_Update_Click(sender As Object, e As EventArgs) Handles Btn_Update.Click
        Dim pending = Lst_Reports.Items.Cast(Of ListViewItem).Select(Function(r) DirectCast(r.Tag, MwsReport)).Where(Function(r) CBool(r.NeedUpdate)).ToList
        Btn_Update.Enabled = False
        Dim worker As New Threading.Thread(
            Sub()
                For Each report In pending
                    Try
                        ' The report as TarckReport reads it; Update asks MWS stage by stage and hands the new
                        ' JSON and state to the write-back once the state moved.
                        SingletonOtherObject(Of Imp_Amazon.TarckReport).Instance.Analysis(report.data).Update(
                            AddressOf Log,
                            Function(json, state)
                                Dim edit As New EdtMwsReport(CInt(report.id), state, json)
                                If Not edit.Send() Then Log("报告保存失败:" & edit.Message)
                                Return edit.State = StateCode.Success
                            End Function)
                    Catch ex As Exception
                        Log("更新出错:" & ex.Message)
                    End Try
                Next
                Log("更新结束")
                BeginInvoke(New PlainAction(Sub()
                                                LoadReports()
                                                Btn_Update.Enabled = True
                                            End Sub))
            End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim ids = Lst_Reports.SelectedItems.Cast(Of ListViewItem).Select(Function(r) CInt(DirectCast(r.Tag, MwsReport).id)).ToArray
        If ids.Length > 0 Then Delete(New DelMwsReport(ids))
    End Sub

    Private Sub Btn_DeleteAll_Click(sender As Object, e As EventArgs) Handles Btn_DeleteAll.Click
        Delete(New DelMwsReport())
    End Sub

    Private Sub Delete(request As DelMwsReport)
        If Not request.Send() Then Log("删除失败:" & request.Message)
        LoadReports()
    End Sub
End Class
