Imports System.Net
Imports System.Reflection
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' Mod_Proxy.ProxyType as the main window uses it: the proxy combo lists the types by their
''' descriptions, and the dialog a provider choice opens confirms (stores the key and Neek, the
''' provider becomes Global_Fun.Proxy) or goes back to editing. The provider's service is its
''' stand-in (stubs/ProxyProvider) on 127.0.0.1, where the provider's setting points, and a shop's
''' list page is a listener on 127.0.0.1 that keeps the Via header of each request.
''' </summary>
Public Class ProxyTests
    Implements IDisposable

    Private ReadOnly Main As Frm_Main
    Private ReadOnly Choice As Frm_Main.ProxyChoiceContext
    Private ReadOnly Provider As ProxyProvider.Provider
    Private ReadOnly Shop As New HttpListener
    Private ReadOnly ShopUrl As String
    ''' <summary>The Via header of each request the shop got; "" where it had none.</summary>
    Private ReadOnly Via As New List(Of String)
    ''' <summary>The provider an earlier window's start-up set, which the windows' proxy timers show.</summary>
    Private ReadOnly Before As Sy.Net.ProxyService = Sy.Global_Fun.Proxy

    Public Sub New()
        TestDatabase.Use()
        Main = New Frm_Main
        Main.Tmr_Proxy.Stop() ' the tests read the label through its handler
        ' As InitUI fills it.
        Main.Cmb_Proxy.Items.AddRange(Sy.Enum.GetItems(Of Mod_Proxy.ProxyType)(Nothing))
        Main.Cmb_Proxy.SelectedIndex = 2
        Main.Txt_Proxy.Text = "key-1"
        Main.Txt_Neek.Text = "neek-1"
        Choice = New Frm_Main.ProxyChoiceContext With {.Form = Main, .Combo = Main.Cmb_Proxy, .Provider = Mod_Proxy.ProxyType.JiGuang}

        Dim port = ShopSite.FreePort()
        Provider = New ProxyProvider.Provider(port, "neek-1:key-1:10")
        Sy.Net.ProxySettings.Default("极光代理") = $"http://127.0.0.1:{port}/"
        ShopUrl = $"http://127.0.0.1:{ShopSite.FreePort()}/"
        Shop.Prefixes.Add(ShopUrl)
        Shop.Start()
        Shop.BeginGetContext(AddressOf Serve, Nothing)
    End Sub

    ''' <summary>A list page in a layout the Alibaba collector knows and takes nothing from.</summary>
    Private Sub Serve(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = Shop.EndGetContext(ar)
        Catch ex As Exception
            Return
        End Try
        Shop.BeginGetContext(AddressOf Serve, Nothing)
        SyncLock Via
            Via.Add(If(ctx.Request.Headers("Via"), ""))
        End SyncLock
        Dim body = Text.Encoding.UTF8.GetBytes("<div id=""J-l-list-item-main-wrap""></div>")
        ctx.Response.ContentType = "text/html; charset=utf-8"
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>The proxy label as Tmr_Proxy refreshes it.</summary>
    Private Function ProxyLabel() As String
        GetType(Frm_Main).GetMethod("Tmr_Proxy_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {Main.Tmr_Proxy, EventArgs.Empty})
        Return Main.Lab_Proxy.Text
    End Function

    ''' <summary>An Alibaba list task on the shop's page, run by its collector.</summary>
    Private Sub CollectListPage()
        Dim task As New Model_Task("Widgets", TaskState.NoStart, ShopUrl & "trade/search?SearchText=widget", 1, 1, True, 0, False, False)
        Assert.True(Imp_Alibaba.ListPageSlover.Instance.DealListPage(task, Sub(l)
                                                                            End Sub, Sub(p)
                                                                                     End Sub))
    End Sub

    <Fact>
    Public Sub Confirm_StoresKeyAndNeek_TakesAProxyAndTheBalance_AndPagesGoThroughIt()
        Dim dialog As New Frm_Main.ProxyConfirmContext With {.Choice = Choice, .Appkey = Main.Txt_Proxy.Text, .Neek = Main.Txt_Neek.Text}

        dialog.Confirm()

        Dim stored = Sy.Data.SqlObject(Of Config_Proxy).Load(Nothing).Single
        Assert.Equal({"key-1", "neek-1"}, {stored.Appkey, stored.Token})
        Assert.Equal("极光代理", Sy.Global_Fun.Proxy.ToString)
        Assert.False(Main.Txt_Proxy.Enabled OrElse Main.Txt_Neek.Enabled)
        ' The proxy handed out cost 1 of the 10.
        Assert.Equal("[Proxy：极光代理 余额：9]", ProxyLabel())
        CollectListPage()
        Assert.Equal({"1.1 ProxyProvider"}, Via)
    End Sub

    <Fact>
    Public Sub Confirm_AnAccountTheProviderRefuses_ShowsWhyAndPagesGoDirect()
        Dim dialog As New Frm_Main.ProxyConfirmContext With {.Choice = Choice, .Appkey = "key-1", .Neek = "neek-2"}

        dialog.Confirm()

        Assert.Equal("[Proxy：极光代理 余额：Unknown account (neek ""neek-2"")]", ProxyLabel())
        Assert.Null(Sy.Global_Fun.Proxy.Address)
        CollectListPage()
        Assert.Equal({""}, Via)
    End Sub

    <Fact>
    Public Sub EditAgain_UnlocksTheBoxesAndUnsetsTheType()
        Main.Txt_Proxy.Enabled = False
        Main.Txt_Neek.Enabled = False

        Choice.EditAgain()

        Assert.True(Main.Txt_Proxy.Enabled AndAlso Main.Txt_Neek.Enabled)
        Assert.Equal("未设置代理", Main.Cmb_Proxy.SelectedItem.ToString)
        Assert.Equal(Mod_Proxy.ProxyType.None, CType(Main.Cmb_Proxy.SelectedItem, Sy.Enum.Item(Of Mod_Proxy.ProxyType)).Value)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sy.Global_Fun.Proxy = Before
        Shop.Close()
        Provider.Dispose()
        Main.Dispose()
    End Sub
End Class
