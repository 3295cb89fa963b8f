Imports System.Net
Imports Newtonsoft.Json.Linq
Imports TestSupport

''' <summary>
''' Product translation behind the sign-in (as in BackOfficeTests): the window JsObject.Translate and
''' Translate2 open fetches the products from the back-office stand-in (stubs/ErpServer), translates
''' them through the translate stand-in (stubs/TranslateServer, where the translate setting points)
''' and sends them back with 提交.
''' </summary>
Public Class TranslateTests
    Implements IDisposable
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath, $"ErpServer_{Guid.NewGuid:N}")
    Private ReadOnly Office, Translator As HttpListener
    Private ReadOnly Setting As String = Sy.Net.Google.TranslateSettings.Default.Server
    Private ReadOnly Proxy As Sy.Net.ProxyService = Sy.Global_Fun.Proxy

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        IO.File.WriteAllText(Products, "[{""ID"":1,""Name"":""台灯"",""Description"":""<p>明亮</p>"",""keywords"":[""灯"",""台灯""],""BulletPoint"":[""节能""]}]")
        Dim port = ShopSite.FreePort()
        Office = ErpServer.Program.Start(Folder, port)
        BackOfficeTests.SignIn($"http://127.0.0.1:{port}/", "s1")
        port = ShopSite.FreePort()
        Translator = TranslateServer.Program.Start(port)
        Sy.Net.Google.TranslateSettings.Default.Server = $"http://127.0.0.1:{port}/"
        ' As the main window's start leaves it: the windows of earlier tests keep showing it.
        Sy.Global_Fun.Proxy = New Sy.Net.ProxyService(Mod_Proxy.ProxyType.None.GetDescription, Nothing, Nothing)
    End Sub

    Private ReadOnly Property Products As String
        Get
            Return IO.Path.Combine(Folder, "products.json")
        End Get
    End Property

    Private Shared Function Cells(row As Windows.Forms.ListViewItem) As String()
        Return row.SubItems.Cast(Of Windows.Forms.ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToArray
    End Function

    ''' <summary>
    ''' Translate2: the window offers English first; picked French, the product's texts as the back
    ''' office gave them are translated again (not the English ones), and 提交 stores them there.
    ''' </summary>
    <Fact>
    Public Sub Translate_StoresTheTextsInThePickedLanguage()
        Dim form As New Frm_Translate
        Dim english, french As String()
        AddHandler form.Shown, Sub()
                                   english = Cells(form.Lst_Products.Items(0))
                                   form.Cmb_Lang.SelectedItem = "fr"
                                   french = Cells(form.Lst_Products.Items(0))
                                   form.Btn_Submit.PerformClick()
                               End Sub

        Assert.True(form.ShowDialog("1"))

        Assert.Equal({"1", "待提交", "[en] 台灯", "[en] <p>明亮</p>", "[en] 灯 | [en] 台灯", "[en] 节能"}, english)
        Assert.Equal("[fr] 台灯", french(2))
        Assert.Equal({"1", "已提交"}, Cells(form.Lst_Products.Items(0)).Take(2))
        Dim stored = JArray.Parse(IO.File.ReadAllText(Products)).Single
        Assert.Equal("台灯", CStr(stored("Name")))
        Assert.Equal("{""fr"":{""Name"":""[fr] 台灯"",""Desc"":""[fr] <p>明亮</p>"",""Keywords"":[""[fr] 灯"",""[fr] 台灯""],""Sketch"":[""[fr] 节能""]}}",
                     stored("Translations").ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    ''' <summary>A product the back office does not hold shows why; 提交 has nothing to send and the window stays open.</summary>
    <Fact>
    Public Sub Translate_ShowsWhyAProductIsMissing()
        Dim form As New Frm_Translate
        Dim row As String() = Nothing
        AddHandler form.Shown, Sub()
                                   form.Btn_Submit.PerformClick()
                                   row = Cells(form.Lst_Products.Items(0))
                                   form.Close()
                               End Sub

        Assert.False(form.ShowDialog("de", "9"))

        Assert.Equal({"9", "当前产品不存在", "", "", "", ""}, row)
        Assert.Null(JArray.Parse(IO.File.ReadAllText(Products)).Single()("Translations"))
    End Sub

    ''' <summary>
    ''' JsObject.Translate, as the page calls it, opens the one shared window: True once its products
    ''' are sent with 提交, False when it is opened again and closed without 提交.
    ''' </summary>
    <Fact>
    Public Sub Translate_TellsThePageWhetherProductsWereSent()
        Dim before = Global_Frm_Main, main As New Frm_Main
        main.Tmr_Proxy.Enabled = False
        Assert.NotEqual(IntPtr.Zero, main.Handle) ' JsObject opens its windows through the main window's Invoke
        Global_Frm_Main = main
        Dim sent As Boolean
        Try
            Opened(Of Frm_Translate)(Sub() sent = JsObject.instance.Translate("fr", "1"), Sub(form) form.Btn_Submit.PerformClick())
            Assert.True(sent)
            Opened(Of Frm_Translate)(Sub() sent = JsObject.instance.Translate("fr", "9"), Sub(form) Return) ' closed without 提交
            Assert.False(sent)
        Finally
            Global_Frm_Main = before
            main.Dispose()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sy.Net.Google.TranslateSettings.Default.Server = Setting
        Sy.Global_Fun.Proxy = Proxy
        BackOfficeTests.SignIn("", "")
        Office.Close()
        Translator.Close()
        IO.Directory.Delete(Folder, True)
    End Sub
End Class
