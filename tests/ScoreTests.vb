''' <summary>
''' Checks Add_score's ordering and its limit of ten, the Score file's round trip through Save_Score
''' and Get_Score, and the Scores window after a start. The constructor and Dispose both delete the
''' Score file and empty Scores, so each test starts and ends with no scores.
''' </summary>
Public Class ScoreTests
    Implements IDisposable

    Public Sub New()
        File.Delete(BesideExe("Score"))
        Scores.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(BesideExe("Score"))
        Scores.Clear()
    End Sub

    ''' <summary>
    ''' Starts the program in its trial and reads the list that Game > Scores shows.
    ''' </summary>
    Private Function ScoresShownAfterStart() As String
        TrialKey().DeleteValue("MRSux", False)
        Using frm As New MReatSushi
            Answering(Sub() frm.Show())
            ' The window's scores are joined with commas, so an empty list reads as an empty
            ' string.
            Return Assert.Single(Answering(Sub() frm.MenuItem4.PerformClick()))
        End Using
    End Function

    <Fact>
    Public Sub ScoresMenu_ListsTheSavedScoresBestFirst()
        Assert.Equal("", ScoresShownAfterStart())
        Add_score(8)
        Save_Score()
        Add_score(40)
        Save_Score()
        ' Clearing the list first shows that the restart reads the saved file, not what stayed in
        ' memory.
        Scores.Clear()
        Assert.Equal("40,8", ScoresShownAfterStart())
    End Sub

    <Fact>
    Public Sub Add_score_KeepsTheTenBestHighestFirst()
        For Each score1 In {30, 10, 120, 50, 20, 90, 60, 110, 40, 100, 80, 70}
            Add_score(score1)
        Next
        Assert.Equal({120, 110, 100, 90, 80, 70, 60, 50, 40, 30}, Scores)
        Add_score(5)
        ' 5 is below all ten, so it is inserted at index 10 and then removed.
        Assert.Equal(30, Scores.Last())
        Add_score(75)
        ' 75 goes in after 80, and the eleventh entry, 30, is dropped.
        Assert.Equal({120, 110, 100, 90, 80, 75, 70, 60, 50, 40}, Scores)
    End Sub

    <Fact>
    Public Sub Get_Score_ReadsTheFileBackAndAMissingFileAsEmpty()
        Add_score(16)
        Add_score(64)
        Save_Score()
        Scores.Clear()
        Get_Score()
        Assert.Equal({64, 16}, Scores)
        File.Delete(BesideExe("Score"))
        Get_Score()
        Assert.Empty(Scores)
    End Sub
End Class
