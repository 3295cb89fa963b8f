Imports System.Windows.Forms
Imports TestSupport

''' <summary>
''' 排名采集 (tab 3): the keywords typed one a line become rows, and 开始查询 reads each keyword's
''' search pages up to the page limit for the shop; the inputs unlock when the query ends.
''' </summary>
Public Class RankQueryTests
    Private Shared Function Page(keyword As String, number As Integer, file As String) As Tuple(Of String, String)
        Return Tuple.Create($"/s/?keywords={keyword}&page={number}", file)
    End Function

    ''' <summary>On the opened tab, types the keywords, imports them, and starts the query for shop.</summary>
    Private Shared Sub Start(main As Frm_Main, keywords As String, shop As String, pages As Integer)
        MainWindow.Click(main.Head_3_Search)
        main.TextBox3.Text = keywords
        main.Button1.PerformClick()
        main.Txt_Store.Text = shop
        main.Maxpage.Value = pages
        main.Button5.PerformClick()
        Assert.False(main.Txt_Store.Enabled)
    End Sub

    ''' <summary>Waits until the query has ended and its inputs are unlocked; the keyword rows.</summary>
    Private Shared Function Ended(main As Frm_Main) As ListViewItem()
        MainWindow.WaitFor(Function() main.Button5.Text = "开始查询" AndAlso main.Txt_Store.Enabled AndAlso main.Maxpage.Enabled AndAlso main.Button1.Enabled)
        Return main.Ltv_SortTask.Items.Cast(Of ListViewItem).ToArray
    End Function

    ''' <summary>Columns: 当前采集页数, 排名, 当前状态.</summary>
    Private Shared Function Result(row As ListViewItem) As String()
        Return {row.SubItems(1).Text, row.SubItems(2).Text, row.SubItems(3).Text}
    End Function

    <Fact>
    Public Sub Query_FindsTheShopOnTheSecondPage()
        Dim main = MainWindow.Start()
        Try
            Using site As New ShopSite("www.amazon.com", Page("cup", 1, "rank_other.html"), Page("cup", 2, "rank_shop.html"), Page("lamp", 1, "rank_shop.html"))
                ' A keyword imported before: importing it again adds no second row.
                MainWindow.Click(main.Head_3_Search)
                main.TextBox3.Text = "cup"
                main.Button1.PerformClick()
                ' Two lines as the text box gives them (LF alone).
                Start(main, "cup" & vbLf & "lamp", "Cup Store", 5)
                Dim rows = Ended(main)
                Assert.Equal({"cup", "lamp"}, rows.Select(Function(r) r.Text))
                Assert.Equal({"2", "2", "已找到"}, Result(rows(0)))
                Assert.Equal({"1", "2", "已找到"}, Result(rows(1)))
                Assert.Equal({"/s/?keywords=cup&page=1", "/s/?keywords=cup&page=2", "/s/?keywords=lamp&page=1"}, site.Requests)
            End Using
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Query_ShopOnNoPageWithinTheLimit()
        Dim main = MainWindow.Start()
        Try
            ' The shop is on page 3, past the limit of 2.
            Using site As New ShopSite("www.amazon.com", Page("cup", 1, "rank_other.html"), Page("cup", 2, "rank_other.html"), Page("cup", 3, "rank_shop.html"))
                Start(main, "cup", "Cup Store", 2)
                Dim rows = Ended(main)
                Assert.Equal({"2", "0", "未找到"}, Result(rows.Single))
                Assert.Equal({"/s/?keywords=cup&page=1", "/s/?keywords=cup&page=2"}, site.Requests)
            End Using
        Finally
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Stop_EndsTheQueryAndUnlocksTheInputs()
        Dim main = MainWindow.Start()
        Try
            ' Every page of the keyword, without the shop.
            Using site As New ShopSite("www.amazon.com", Tuple.Create("/s/", "rank_other.html"))
                Start(main, "cup", "Cup Store", 100)
                MainWindow.WaitFor(Function() site.Requests.Count > 0)
                main.Button5.PerformClick()
                Ended(main)
                Assert.InRange(site.Requests.Count, 1, 99)
            End Using
        Finally
            main.Close()
        End Try
    End Sub
End Class
