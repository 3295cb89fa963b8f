''' <summary>The word replacement list, kept in its SQLite file under the program's Config folder.</summary>
Public Class ReplaceWordTests
    ''' <summary>Deletes every stored pair (a first ReplaceWord registers the word file, as in the program).</summary>
    Friend Shared Sub ClearWords()
        Dim first As New ReplaceWord()
        ReplaceWord.Del(ReplaceWord.Load(Nothing).ToArray)
    End Sub

    ''' <summary>Pairs apply in the order they were stored, each to the result of the last, case-sensitively.</summary>
    <Fact>
    Public Sub Deal_AppliesTheStoredPairsInTurn()
        ClearWords()
        Dim ab As New ReplaceWord("a", "b"), bc As New ReplaceWord("b", "c")

        Assert.Equal("c A c", ReplaceWord.Deal("a A b"))
        Assert.True(IO.File.Exists(IO.Path.Combine(Sy.Environment.AppPath, "Config", "ReplaceWord_V19.06.25.01.Dat")))
        ClearWords()
        Assert.Equal("a A b", ReplaceWord.Deal("a A b"))
    End Sub
End Class
