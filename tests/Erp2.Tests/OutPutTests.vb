Imports System.Text

''' <summary>Mod_OutPut: a query's rows written as CSV, through the program's database.</summary>
Public Class OutPutTests
    Implements IDisposable

    Private ReadOnly Db As Sy.Data.SQLite = TestDatabase.Use()
    Private ReadOnly Table As String = "P" & Guid.NewGuid.ToString("N")
    Private ReadOnly File As String = IO.Path.Combine(IO.Path.GetTempPath, Table & ".csv")

    Public Sub New()
        ' Eleven columns, as the product rows the export is made for: 3 is the product's folder, 10 its image list.
        Db.NonQuery($"CREATE TABLE {Table} (id INTEGER, c1, c2, pid, c4, c5, c6, c7, c8, c9, images, task INTEGER)")
    End Sub

    Private Sub AddRow(id As Integer, c1 As String, pid As String, images As String, Optional task As Integer = 1)
        Db.NonQuery($"INSERT INTO {Table} VALUES (@p0, @p1, '', @p2, '', '', '', '', '', '', @p3, @p4)", id, c1, pid, images, task)
    End Sub

    Private Function Lines() As String()
        Return IO.File.ReadAllLines(File, Encoding.Default)
    End Function

    <Fact>
    Public Sub SaveFileBySQL_WritesQuotedFieldsAndTheLocalImagePaths()
        AddRow(1, "5"" TV", "12", "http://a.example/img/x.jpg;http://b.example\y.png;http://c.example/z.jpg")
        AddRow(2, "lamp", "13", "http://a.example/only.jpg")

        SaveFileBySQL(File, $"SELECT id, c1, c2, pid, c4, c5, c6, c7, c8, c9, images FROM {Table} ORDER BY id")

        ' Every field is quoted (inner quotes doubled) and followed by a comma. After an image list
        ' holding ";" comes the local paths Pic\<column 3>\<file name>; of every entry before the
        ' last ";" (the entry after it is left out); a list without ";" gets no such field.
        Assert.Equal({
            """1"",""5"""" TV"","""",""12"","""","""","""","""","""","""",""http://a.example/img/x.jpg;http://b.example\y.png;http://c.example/z.jpg"",""Pic\12\x.jpg;Pic\12\y.png;"",",
            """2"",""lamp"","""",""13"","""","""","""","""","""","""",""http://a.example/only.jpg"","},
            Lines())
    End Sub

    <Fact>
    Public Sub SaveFileBySQL_AppendsTheRowsTheParametersSelect()
        IO.File.WriteAllText(File, "earlier" & vbCrLf, Encoding.Default)
        AddRow(1, "mine", "12", "", task:=7)
        AddRow(2, "other", "13", "", task:=8)

        SaveFileBySQL(File, $"SELECT id, c1 FROM {Table} WHERE task=@p0", 7)

        Assert.Equal({"earlier", """1"",""mine"","}, Lines())
    End Sub

    <Fact>
    Public Sub SaveFileBySQL_WritesEveryRowAcrossItsChunks()
        ' Rows are written in chunks of 501; 1003 rows make two full chunks and one of a single row.
        Db.NonQuery($"WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 1003) INSERT INTO {Table} (id) SELECT i FROM n")

        SaveFileBySQL(File, $"SELECT id FROM {Table} ORDER BY id")

        Assert.Equal(Enumerable.Range(1, 1003).Select(Function(i) $"""{i}"","), Lines())
    End Sub

    <Fact>
    Public Sub SaveFileBySQL_WritesNothingForNoRows()
        SaveFileBySQL(File, $"SELECT id FROM {Table}")

        Assert.False(IO.File.Exists(File))
    End Sub

    <Fact>
    Public Sub GetStrBySql_AddsTheRowsToTheText()
        AddRow(1, "a", "12", "")
        Dim sb As New StringBuilder("head")

        GetStrBySql(sb, $"SELECT id, c1 FROM {Table}")

        ' Each chunk is added as a line of its own, after the row's own line end.
        Dim nl = Environment.NewLine
        Assert.Equal($"head""1"",""a"",{nl}{nl}", sb.ToString)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Db.NonQuery($"DROP TABLE {Table}")
        If IO.File.Exists(File) Then IO.File.Delete(File)
    End Sub
End Class
