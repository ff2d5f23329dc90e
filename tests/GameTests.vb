Imports System.Reflection

''' <summary>
''' Drives the game form through its menus, its mouse handler and its private Grid field to check
''' dealing, picking, swapping, scoring, the end of a game, resizing and the About and Exit items.
''' xUnit builds a new instance for each test, so each test gets a fresh form, started in the trial
''' and set to a new game by the constructor. Dispose stops Timer1, deletes the Score file and
''' empties the shared Scores, so no test sees another's results.
''' </summary>
Public Class GameTests
    Implements IDisposable

    Private ReadOnly frm As New MReatSushi

    Public Sub New()
        ' With no stored trial date, the start counts as day one, so Show meets the days-left
        ' message rather than the expired path and its License dialog.
        TrialKey().DeleteValue("MRSux", False)
        Answering(Sub() frm.Show())
        ' Starts a new game, answering any question with OK, so every test begins on a freshly
        ' dealt board with a score of 0.
        Answering(Sub() frm.MenuItem3.PerformClick())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The designer made Timer1 outside the form's components, so it outlives the form.
        frm.Timer1.Enabled = False
        frm.Dispose()
        ' The last-group test writes a Score file and fills Scores; removing both keeps later
        ' tests starting empty.
        File.Delete(BesideExe("Score"))
        Scores.Clear()
    End Sub

    Private Function Grid() As Integer(,)
        ' The field holds an array reference, so writes through Grid()(x, y) change the form's own
        ' board.
        Return frm.GetType().GetField("Grid", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ''' <summary>
    ''' Clicks a tile of the board as a player does, scaled to the box's size: inTile pixels right
    ''' of and below the tile's top left corner, its middle by default.
    ''' </summary>
    Private Sub ClickCell(ByVal cx As Integer, ByVal cy As Integer, Optional ByVal inTile As Integer = 16)
        Dim ratio As Double = frm.P_Game.Image.Width / frm.P_Game.Width
        ' Image pixels are taken as a 5 pixel margin plus 32 per tile: tile (2,0) with inTile 16
        ' is image point (85, 21), and with an image twice the box's width the click lands at (42,
        ' 10) after CInt's rounding.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, CInt((5 + cx * 32 + inTile) / ratio), CInt((5 + cy * 32 + inTile) / ratio), 0)
        ' OnMouseDown is protected, so reflection calls it to raise MouseDown as a real click
        ' would.
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.P_Game, {args})
    End Sub

    ''' <summary>
    ''' A board with no two equal neighbours, then 7 at (0,0), (1,0) and (4,4): swapping (2,0) with
    ''' (4,4) makes a row of three.
    ''' </summary>
    Private Sub DealRowOfThreeAfterSwap()
        For y = 0 To 6
            For x = 0 To 6
                ' A right neighbour differs by 1 and a lower one by 2, mod 5, so no neighbours
                ' match; values stay 0 to 4, leaving 7 free.
                Grid()(x, y) = (x + 2 * y) Mod 5
            Next
        Next
        Grid()(0, 0) = 7
        Grid()(1, 0) = 7
        Grid()(4, 4) = 7
    End Sub

    <Fact>
    Public Sub NewGame_DealsSevenBySevenWithoutEqualNeighbours()
        For y = 0 To 6
            For x = 0 To 6
                Assert.InRange(Grid()(x, y), 0, 9)
                ' On the last column and row, x + 1 or y + 1 is 7, past the board, where GetValue
                ' must also differ from the tile.
                Assert.NotEqual(Grid()(x, y), frm.GetValue(x + 1, y))
                Assert.NotEqual(Grid()(x, y), frm.GetValue(x, y + 1))
            Next
        Next
        Assert.Equal("Score:0", frm.lScore.Text)
    End Sub

    <Fact>
    Public Sub NewGame_DuringAGame_AsksAndNoKeepsTheBoard()
        ' Clone copies the array, so a redeal could not change before as well.
        Dim before As Integer(,) = Grid().Clone()
        Dim shown = Answering(Sub() frm.MenuItem3.PerformClick(), "No")
        Assert.Equal({"Start a new game?"}, shown)
        Assert.Equal(before, Grid())
    End Sub

    <Fact>
    Public Sub SameTileTwice_CancelsThePick()
        DealRowOfThreeAfterSwap()
        ClickCell(2, 0)
        ' The second click on the same tile drops the pick, so (4,4) becomes a new pick instead of
        ' a swap.
        ClickCell(2, 0)
        ClickCell(4, 4)
        ' (2,0) keeps its dealt (2 + 0) mod 5 = 2.
        Assert.Equal(2, Grid()(2, 0))
        Assert.Equal(7, Grid()(4, 4))
        Assert.Equal("Score:0", frm.lScore.Text)
    End Sub

    <Fact>
    Public Sub SwapFormingAGroup_ScoresAndFadesIt()
        DealRowOfThreeAfterSwap()
        ClickCell(2, 0)
        ClickCell(4, 4)
        Assert.Equal("Score:8", frm.lScore.Text)
        Assert.Equal(2, Grid()(4, 4))
        ' Right after the swap, the grouped tile holds a value from 50 to 60 instead of 7 while
        ' Timer1 fades it.
        Assert.InRange(Grid()(2, 0), 50, 60)
        Dim deadline As Date = Now.AddSeconds(5)
        ' DoEvents lets Timer1's ticks run on this thread; the deadline stops a timer that never
        ' ends from hanging the test.
        Do While frm.Timer1.Enabled AndAlso Now < deadline
            Application.DoEvents()
        Loop
        ' The faded group is left empty as -1, while (3,0) keeps its dealt 3.
        Assert.Equal({-1, -1, -1, 3}, {Grid()(0, 0), Grid()(1, 0), Grid()(2, 0), Grid()(3, 0)})
    End Sub

    <Fact>
    Public Sub ClicksNearTheRightAndBottomEdgeOfTiles_SwapThoseTiles()
        DealRowOfThreeAfterSwap()
        ' At 29 of 32 pixels, still scoring 8 shows that each click maps to the tile it falls in,
        ' not the next one.
        ClickCell(2, 0, 29)
        ClickCell(4, 4, 29)
        Assert.Equal("Score:8", frm.lScore.Text)
    End Sub

    <Fact>
    Public Sub LastGroup_FinishesTheGameAndStoresTheScoreOnce()
        For y = 0 To 6
            For x = 0 To 6
                Grid()(x, y) = -1
            Next
        Next
        ' All other tiles are empty, so swapping (2,0) and (3,0) makes 0,0,0 the only group, and
        ' clearing it ends the game.
        Grid()(0, 0) = 0
        Grid()(1, 0) = 0
        Grid()(2, 0) = 1
        Grid()(3, 0) = 0
        Dim shown = Answering(Sub()
                                  ClickCell(2, 0)
                                  ClickCell(3, 0)
                              End Sub)
        Assert.Equal({"Game Finished"}, shown)
        Assert.Equal({8}, Scores)
        Assert.Equal({"8"}, File.ReadAllLines(BesideExe("Score")))
        ' A second CheckEnd shows the message again but leaves the single 8 in Scores.
        shown = Answering(Sub() frm.CheckEnd())
        Assert.Equal({"Game Finished"}, shown)
        Assert.Equal({8}, Scores)
    End Sub

    <Fact>
    Public Sub Resize_KeepsTheBoardSquare()
        ' On a form wider than tall, the box takes the client height as its side and sits at the
        ' top.
        frm.Size = New Size(400, 300)
        Assert.Equal(frm.P_Game.Width, frm.P_Game.Height)
        Assert.Equal(frm.ClientSize.Height, frm.P_Game.Height)
        Assert.Equal(0, frm.P_Game.Top)
    End Sub

    <Fact>
    Public Sub AboutShowsTheBox_ExitClosesTheWindow()
        ' MenuItem2 is About, and MenuItem5 below is Exit.
        Dim shown = Answering(Sub() frm.MenuItem2.PerformClick())
        Assert.StartsWith("Developer by", Assert.Single(shown))
        frm.MenuItem5.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
