Imports Inf_Collecting

''' <summary>
''' The main window's start-up, run as the program runs it (its Load, when the window is shown):
''' every platform registered and listed with its task modes, and the task list read from the
''' database it opens under the Config folder.
''' </summary>
Public Class StartUpTests
    <Fact>
    Public Sub Load_ListsEveryPlatformWithItsModesAndTheStoredTasks()
        ' A task stored before the start-up, in the database file it opens.
        TestDatabase.Use().NonQuery(Sy.Data.SqlObject(Of Model_Task).GetCreateSQL)
        Dim stored As New Model_Task("lamps", TaskState.NoStart, "https://www.amazon.com/s?k=lamp", 1, 5, True, 0, False, False)
        stored.Add()

        Dim main = MainWindow.Start()
        Try
            ' All ten platforms, the first one chosen; choosing each fills its own task modes.
            Dim platforms = main.Cmb_TaskPlatform.Items.Cast(Of PlatformRegInfo).ToList
            Assert.Equal([Enum].GetValues(GetType(Platform)).Cast(Of Platform).Where(Function(p) p <> Platform.Unknow), platforms.Select(Function(p) p.Collecte.Platform))
            Assert.Equal(0, main.Cmb_TaskPlatform.SelectedIndex)
            For i = 0 To platforms.Count - 1
                main.Cmb_TaskPlatform.SelectedIndex = i
                Assert.Equal(platforms(i).Collecte.GetSupportedTaskMode.Select(Function(m) m.ToString), main.Cmb_TaskMode.Items.Cast(Of Object).Select(Function(m) m.ToString))
                Assert.Equal(0, main.Cmb_TaskMode.SelectedIndex)
            Next

            ' The stored task, read back through its registered platform.
            Dim row = main.Lst_Task.Items.Cast(Of Windows.Forms.ListViewItem).Single(Function(r) DirectCast(r.Tag, Model_Task).ObjectDBID = stored.ObjectDBID)
            Assert.Equal({"lamps", "Amazon列表页", "未开始"}, {row.SubItems(1).Text, row.SubItems(2).Text, row.SubItems(UITaskCol.State).Text})
        Finally
            main.Close()
        End Try
    End Sub

    ''' <summary>Tab 5's collect modes: slow runs one thread, fast again the thread count its box shows.</summary>
    <Fact>
    Public Sub CollectMode_FastAfterSlowRunsTheThreadCountAgain()
        Dim main = MainWindow.Start()
        Try
            MainWindow.Click(main.Head_5_Verification)
            main.Rdb_5_Slow.PerformClick()
            Assert.Equal(1, Mod_GlobalVariables.Config_ThreadCount)
            main.Rdb_5_Fast.PerformClick()
            Assert.Equal((10D, 10), (main.Nud_5_ThreadCount.Value, Mod_GlobalVariables.Config_ThreadCount))
        Finally
            main.Close()
        End Try
    End Sub
End Class
