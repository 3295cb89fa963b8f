Imports System.IO
Imports Sy.Data

Public Class ModelTaskTests
    <Fact>
    Public Sub TaskIsStoredLoadedBackAndDeleted()
        ' A new file name per run means nothing earlier is loaded.
        Dim file = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".db")
        ' Abs_SQL.Default is the database the model classes share, and it is built from
        ' Model_Task's create SQL.
        Abs_SQL.Default = New Sy.Data.SQLite(AddressOf SqlObject(Of Model_Task).GetCreateSQL, file)
        Try
            Dim task = New Model_Task("Shoes", TaskState.NoStart, "https://shop.example/list?page=1", 1, 3, True, 2, True, False)
            task.Add()
            ' State is set after Add but still loads back as DealDetialing.
            task.State = TaskState.DealDetialing

            ' The 2 passed to LoadWhere matches the task's seventh constructor argument.
            Dim loaded = Model_Task.LoadWhere(2, TaskScope.UnClear).Single
            Assert.Equal(task.ObjectDBID, loaded.ObjectDBID)
            Assert.Equal("Shoes", loaded.Name)
            Assert.Equal("https://shop.example/list?page=1", loaded.IsUrl)
            Assert.Equal(3, loaded.PageEnd)
            Assert.True(loaded.DoPage)
            Assert.True(loaded.IsTOP)
            Assert.False(loaded.IsAll)
            Assert.Equal(TaskState.DealDetialing, loaded.State)
            Assert.True(loaded.IsListPage)

            Model_Task.Del({loaded})
            Assert.Empty(Model_Task.LoadWhere(2, TaskScope.UnClear))
        Finally
            ' Clearing the default keeps later tests from using this temporary file.
            Abs_SQL.Default = Nothing
        End Try
    End Sub
End Class
