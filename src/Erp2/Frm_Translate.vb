''' <summary>
''' 翻译产品: the back-office products Ids (comma separated) are fetched from the back office
''' (DownloadTranslateProduct), and their name, description, keywords and sketch translated into the
''' target language (Lang, or the one picked in the window when none is given) through
''' Sy.Net.Google.Translate and listed for a look, the chosen one in full below. 提交 sends each
''' translation back (UploadTranslateProduct) and closes the window with OK once all went. A product
''' the back office does not give, or a translation it refuses, shows why in the 状态 column.
''' </summary>
Public Class Frm_Translate
    Inherits Form

    ''' <summary> The languages the window offers (the translate service's codes). </summary>
    Private Shared ReadOnly Langs As String() = {"en", "de", "fr", "es", "it", "ja", "nl", "pt"}

    ''' <summary> 目标语言 </summary>
    Public Property Lang As String
    ''' <summary> 要翻译的产品 </summary>
    Public Property Ids As String

    Friend WithEvents Cmb_Lang As ComboBox
    Friend WithEvents Lst_Products As ListView
    Friend Txt_Text As TextBox
    Friend WithEvents Btn_Submit As Button
    ''' <summary> The rows of the products the back office gave, with their texts as given; each row's Tag is the translation. </summary>
    Private ReadOnly Sources As New Dictionary(Of ListViewItem, TranslateProductData)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        bar.Controls.Add(New Label With {.Text = "目标语言", .AutoSize = True, .Margin = New Padding(3, 8, 3, 3)})
        Cmb_Lang = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 80}
        Cmb_Lang.Items.AddRange(Langs)
        Btn_Submit = New Button With {.Text = "提交", .Width = 80}
        bar.Controls.Add(Cmb_Lang)
        bar.Controls.Add(Btn_Submit)
        Lst_Products = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True, .MultiSelect = False}
        For Each title In {"ID", "状态", "名称", "描述", "关键词", "卖点"}
            Lst_Products.Columns.Add(title, 120)
        Next
        Txt_Text = New TextBox With {.Dock = DockStyle.Bottom, .Height = 160, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
        Controls.Add(Lst_Products)
        Controls.Add(Txt_Text)
        Controls.Add(bar)
        ClientSize = New System.Drawing.Size(800, 500)
        StartPosition = FormStartPosition.CenterParent
        Text = "翻译产品"
    End Sub

    ''' <summary> Opens the window for the products guids into lang; True when it is closed with OK. </summary>
    Public Overloads Function ShowDialog(lang As String, guids As String) As Boolean
        Me.Lang = lang
        Ids = guids
        Sources.Clear()
        If lang IsNot Nothing AndAlso Not Cmb_Lang.Items.Contains(lang) Then Cmb_Lang.Items.Add(lang)
        Cmb_Lang.SelectedItem = If(lang, If(Cmb_Lang.SelectedItem, Langs(0)))
        Cmb_Lang.Enabled = lang Is Nothing
        DialogResult = DialogResult.None ' Mono keeps the last close's result for a form shown again
        Fetch()
        Return ShowDialog() = DialogResult.OK
    End Function

    ''' <summary> Opens the window for the products ids; True when it is closed with OK. </summary>
    Public Overloads Function ShowDialog(ids As String) As Boolean
        Return ShowDialog(Nothing, ids)
    End Function

    ''' <summary> One row per product of Ids: its texts from the back office, translated, or why there are none. </summary>
    Private Sub Fetch()
        Lst_Products.Items.Clear()
        Txt_Text.Clear()
        For Each id In If(Ids, "").Split(","c).Select(Function(s) s.Trim).Where(Function(s) s.Length > 0)
            Dim row = Lst_Products.Items.Add(New ListViewItem({id, "", "", "", "", ""}))
            Dim download As New DownloadTranslateProduct(id)
            If download.Send() Then
                Sources.Add(row, download.Response)
            Else
                row.SubItems(1).Text = download.Message
            End If
        Next
        If Lst_Products.Items.Count > 0 Then Lst_Products.Items(0).Selected = True
        TranslateAll()
    End Sub

    ''' <summary> Translates each product's texts as given into the chosen language. </summary>
    Private Sub TranslateAll()
        Dim target = CStr(Cmb_Lang.SelectedItem)
        Dim google = SingletonOtherObject(Of Sy.Net.Google.Translate).Instance
        For Each source In Sources
            Dim t = source.Value.Clone
            t.TargetLang = target
            t.Name = google.Deal(t.Name, target)
            t.Desc = google.Deal(t.Desc, target)
            t.Keywords = t.Keywords?.Select(Function(k) google.Deal(k, target)).ToList
            t.Sketch = t.Sketch?.Select(Function(k) google.Deal(k, target)).ToList
            Dim row = source.Key
            row.Tag = t
            row.SubItems(1).Text = "待提交"
            row.SubItems(2).Text = t.Name
            row.SubItems(3).Text = t.Desc
            row.SubItems(4).Text = Listed(t.Keywords)
            row.SubItems(5).Text = Listed(t.Sketch)
        Next
        ShowChosen()
    End Sub

    Private Shared Function Listed(texts As List(Of String)) As String
        Return If(texts Is Nothing, "", String.Join(" | ", texts))
    End Function

    ''' <summary> Sends each translation back; True when there was one and the back office took each. </summary>
    Friend Function Submit() As Boolean
        Dim done = Sources.Count > 0
        For Each row In Sources.Keys
            Dim upload As New UploadTranslateProduct(row.Tag)
            Dim sent = upload.Send()
            row.SubItems(1).Text = If(sent, "已提交", upload.Message)
            done = done AndAlso sent
        Next
        Return done
    End Function

    Private Sub Btn_Submit_Click(sender As Object, e As EventArgs) Handles Btn_Submit.Click
        If Submit() Then DialogResult = DialogResult.OK
    End Sub

    Private Sub Cmb_Lang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Lang.SelectedIndexChanged
        TranslateAll()
    End Sub

    Private Sub Lst_Products_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst_Products.SelectedIndexChanged
        ShowChosen()
    End Sub

    ''' <summary> The chosen product's translation in full. </summary>
    Private Sub ShowChosen()
        Dim t = TryCast(Lst_Products.SelectedItems.Cast(Of ListViewItem).FirstOrDefault?.Tag, TranslateProductData)
        Txt_Text.Text = If(t Is Nothing, "", String.Join(vbCrLf, {t.Name, t.Desc, Listed(t.Keywords), Listed(t.Sketch)}))
    End Sub
End Class
