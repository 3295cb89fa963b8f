''' <summary>
''' Mod_Proxy.ProxyType as the main window uses it: the proxy combo lists the types by their
''' descriptions, and the dialog a provider choice opens confirms (stores the key and Neek, the
''' provider becomes Global_Fun.Proxy) or goes back to editing.
''' </summary>
Public Class ProxyTests
    Implements IDisposable

    Private ReadOnly Main As Frm_Main
    Private ReadOnly Choice As Frm_Main.dh

    Public Sub New()
        TestDatabase.Use()
        Main = New Frm_Main
        ' As InitUI fills it.
        Main.Cmb_Proxy.Items.AddRange(Sy.Enum.GetItems(Of Mod_Proxy.ProxyType)(Nothing))
        Main.Cmb_Proxy.SelectedIndex = 2
        Main.Txt_Proxy.Text = "key-1"
        Main.Txt_Neek.Text = "neek-1"
        Choice = New Frm_Main.dh With {.vf = Main, .vd = Main.Cmb_Proxy, .ve = Mod_Proxy.ProxyType.JiGuang}
    End Sub

    <Fact>
    Public Sub Confirm_StoresKeyAndNeekAndSetsTheProvider()
        Dim dialog As New Frm_Main.di With {.vk = Choice, .vi = Main.Txt_Proxy.Text, .vh = Main.Txt_Neek.Text}

        dialog.vm()

        Dim stored = Sy.Data.SqlObject(Of Config_Proxy).Load(Nothing).Single
        Assert.Equal({"key-1", "neek-1"}, {stored.Appkey, stored.Token})
        Assert.Equal("极光代理", Sy.Global_Fun.Proxy.ToString)
        Assert.False(Main.Txt_Proxy.Enabled OrElse Main.Txt_Neek.Enabled)
    End Sub

    <Fact>
    Public Sub EditAgain_UnlocksTheBoxesAndUnsetsTheType()
        Main.Txt_Proxy.Enabled = False
        Main.Txt_Neek.Enabled = False

        Choice.vg()

        Assert.True(Main.Txt_Proxy.Enabled AndAlso Main.Txt_Neek.Enabled)
        Assert.Equal("未设置代理", Main.Cmb_Proxy.SelectedItem.ToString)
        Assert.Equal(Mod_Proxy.ProxyType.None, CType(Main.Cmb_Proxy.SelectedItem, Sy.Enum.Item(Of Mod_Proxy.ProxyType)).Value)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
    End Sub
End Class
