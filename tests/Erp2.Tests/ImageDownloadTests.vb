Imports System.IO
Imports System.Windows.Forms
Imports Inf_Collecting
Imports TestSupport

''' <summary>
''' 图片采集 (tab 2): its header lists the tasks, choosing one lists its product's images, and
''' 开始抓取 downloads the checked images one after another into the image folder.
''' </summary>
Public Class ImageDownloadTests
    ''' <summary>A task whose product has these images, chosen on the opened tab, every image checked.</summary>
    Private Shared Function Choose(main As Frm_Main, ParamArray images As String()) As ListViewItem()
        Dim task As New Model_Task("lamps", TaskState.Complete, "https://www.ebay.com/sch/i.html?_nkw=lamp", 1, 1, True, 0, False, False)
        task.Add()
        Call New Imp_Ebay.Detail With {.Task = task, .Url = "https://www.ebay.com/itm/123456789012", .Name = "Lamp", .PageImages = images.ToList}.Add()
        MainWindow.Click(main.Head_2_DownPic)
        main.ComboBox4.SelectedItem = main.ComboBox4.Items.Cast(Of Model_Task).Single(Function(t) t.ObjectDBID = task.ObjectDBID)
        main.CheckBox4.Checked = True
        Return main.ListViewP.Items.Cast(Of ListViewItem).ToArray
    End Function

    Private Shared Function Written(row As ListViewItem, page As String) As Boolean
        Dim file = DirectCast(row.Tag, String())(2)
        Return IO.File.Exists(file) AndAlso IO.File.ReadAllBytes(file).SequenceEqual(IO.File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Pages", page)))
    End Function

    <Fact>
    Public Sub Download_WritesEachImageAndTakesTheNext()
        Dim main = MainWindow.Start()
        Try
            Using site As New ShopSite("img.test", Tuple.Create("/a.jpg", "rank_other.html"), Tuple.Create("/b.jpg", "rank_shop.html"))
                Dim rows = Choose(main, site.Root & "a.jpg", site.Root & "b.jpg")
                Assert.Equal({site.Root & "a.jpg", site.Root & "b.jpg"}, rows.Select(Function(r) r.SubItems(1).Text))

                ' One download at a time: the second starts when the first is done.
                main.Button9.PerformClick()
                MainWindow.WaitFor(Function() rows.All(Function(r) r.SubItems(2).Text = "100") AndAlso Written(rows(0), "rank_other.html") AndAlso Written(rows(1), "rank_shop.html"))
                Assert.Equal({"/a.jpg", "/b.jpg"}, site.Requests)
                Assert.Empty(main.ListViewP.CheckedItems)
            End Using
        Finally
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The next image cannot be asked for (its address is not one): the finished row is checked
    ''' again and downloaded once more, and the image after the failed one is still taken.
    ''' </summary>
    <Fact>
    Public Sub FailedStart_ChecksTheRowAgainAndTakesTheNextFile()
        Dim main = MainWindow.Start()
        Try
            Using site As New ShopSite("img.test", Tuple.Create("/a.jpg", "rank_other.html"), Tuple.Create("/c.jpg", "rank_shop.html"))
                Dim rows = Choose(main, site.Root & "a.jpg", "b.jpg", site.Root & "c.jpg")

                main.Button9.PerformClick()
                MainWindow.WaitFor(Function() rows(2).SubItems(2).Text = "100" AndAlso Written(rows(2), "rank_shop.html"))
                Assert.Equal({"/a.jpg", "/a.jpg", "/c.jpg"}, site.Requests)
                Assert.Equal({"100", "0", "100"}, rows.Select(Function(r) r.SubItems(2).Text))
                Assert.False(IO.File.Exists(DirectCast(rows(1).Tag, String())(2)))
                Assert.Contains("下载异常:" & DirectCast(rows(0).Tag, String())(2), main.Txt_Log2.Text)
            End Using
        Finally
            main.Close()
        End Try
    End Sub
End Class
