''' <summary>
''' Runs a 7-by-7 tile-matching game drawn into P_Game's image: the player clicks two cells to swap
''' their tiles, and any orthogonally connected group of three or more equal tiles scores and fades
''' out. In Grid, values 0 to 9 are tiles, 50 to 60 are fade frames and -1 is an empty cell. status
''' tracks selection: 0 means no game, 1 waiting, 2 one cell chosen, 3 swap pending. A
''' status-changing click runs Paint_Rectangle, then Exchange, which swaps and calls Check_Destroy,
''' DeleteCells and CheckEnd, while Timer1 animates fades.
''' </summary>
Public Class MReatSushi

    ''' <summary>
    ''' The mouse handler compares this before and after a click to decide whether to repaint.
    ''' </summary>
    Dim status As Integer = 0
    Dim selx1 As Integer
    Dim sely1 As Integer
    Dim selx2 As Integer
    Dim sely2 As Integer
    ''' <summary>
    ''' Shared tally of cells visited by elabora and elimina; Check_Destroy resets it for each start
    ''' cell.
    ''' </summary>
    Dim conta As Integer = 0
    ''' <summary>
    ''' Bounds of 7 give indices 0 to 7, but every loop here uses only 0 to 6.
    ''' </summary>
    Dim Grid(7, 7) As Integer
    ''' <summary>
    ''' Visited marks for the flood fills; ResetCheck must clear them before each fill, or earlier
    ''' marks cut it short.
    ''' </summary>
    Dim check(7, 7) As Integer
    ''' <summary>
    ''' Starts True so clicks are ignored until startGame, and becomes True again at game end so the
    ''' score is saved once.
    ''' </summary>
    Dim Game_Finished As Boolean = True
    Dim Punti As Integer = 0

    Public Shared Sub Main()
        Application.Run(My.Forms.MReatSushi)
    End Sub

    Public Sub New()
        MyBase.New()

        ' Required by the Windows Form Designer
        InitializeComponent()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        If Check_shareware() = -1 Then
            MsgBox("Software activated!!", MsgBoxStyle.Information, Me.Text)
        Else
            Dim lfrm As New MRLicense_Frm
            lfrm.ShowDialog()
            Lic_Check(True, Me.Text)
        End If

    End Sub

    Private Sub MReatSushi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lScore.Text = ""
        ' Lic_Check returns False only after requesting application exit, so the board image is
        ' set up only when the run is permitted.
        Dim radl As Boolean = Lic_Check(True, Me.Text)
        If radl Then
            Get_Score()
            P_Game.Image = My.Resources.mreatsushi.Clone
            status = 0
        End If
        Get_Score()

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Me.Close()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Confirmation is asked only while a game is actually in progress.
        If status <> 0 AndAlso Game_Finished = False Then
            Dim risp As DialogResult = MessageBox.Show("Start a new game?", "MReatSushi", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            If risp = DialogResult.No Then
                Exit Sub
            End If
        End If
        startGame()
    End Sub
    Public Sub startGame()
        ' Seeds Rnd from the system timer so each board differs.
        Randomize()
        Dim x As Integer
        Dim y As Integer
        For y = 0 To 6
            For x = 0 To 6
                Grid(x, y) = AssignValue(x, y)
            Next x
        Next y

        ' The score is zeroed and then UpdateScore(0) refreshes the label.
        Punti = 0
        Game_Finished = False
        UpdateScore(0)
        ' Set before Paint_Game so that no selection boxes are drawn.
        status = 1
        Paint_Game()
        ' Each cell was drawn unlike its neighbours, so no group exists yet. This call mainly runs
        ' CheckEnd, which cannot end the game here because 49 tiles over 10 values leave some
        ' value with at least 5.
        Check_Destroy()


    End Sub
    Public Sub UpdateScore(ByVal n1 As Integer)
        Punti = Punti + n1
        lScore.Text = "Score:" & Punti
    End Sub
    Public Function AssignValue(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim risu As Integer
        Dim flg_ass As Boolean = True
        While flg_ass
            flg_ass = False
            ' Assigning the product to an Integer rounds it, so values run from 0 to 9. The loop
            ' redraws until the value differs from all four neighbours; right and lower neighbours
            ' still hold old values, and later cells avoid this one in turn, so no two adjacent
            ' cells end up equal.
            risu = Rnd() * 9
            If risu = GetValue(x - 1, y) Then flg_ass = True
            If risu = GetValue(x + 1, y) Then flg_ass = True
            If risu = GetValue(x, y - 1) Then flg_ass = True
            If risu = GetValue(x, y + 1) Then flg_ass = True

        End While

        Return risu

    End Function
    Public Function GetValue(ByVal x1 As Integer, ByVal y1 As Integer) As Integer
        If x1 < 0 Then
            ' -2 marks off-board positions, so they never equal a tile value in AssignValue.
            Return -2
        End If
        If x1 > 6 Then
            Return -2
        End If
        If y1 < 0 Then
            Return -2
        End If
        If y1 > 6 Then
            Return -2
        End If
        Return Grid(x1, y1)


    End Function
    Public Sub Paint_Game()
        Dim g As Graphics = Graphics.FromImage(P_Game.Image)


        Dim w As Integer = P_Game.Width
        Dim h As Integer = P_Game.Height
        ' The red shows only as the 5-pixel frame left around the white fill; tiles sit in
        ' 32-pixel cells offset by that frame.
        g.Clear(Color.Red)

        g.FillRectangle(Brushes.White, 5, 5, w - 10, h - 10)


        Dim x As Integer
        Dim y As Integer
        For y = 0 To 6
            For x = 0 To 6
                If Grid(x, y) <> -1 Then
                    ' Fading cells (50 and above) are skipped here and drawn by Timer1 instead.
                    If Grid(x, y) < 12 Then
                        g.DrawImage(My.Resources.TilesSushi, 5 + x * 32, 5 + y * 32, SpriteRect(Grid(x, y)), GraphicsUnit.Pixel)
                    End If
                End If
            Next x
        Next y
        If status = 2 Or status = 3 Then
            g.DrawRectangle(Pens.Black, selx1 * 32 + 2, sely1 * 32 + 2, 28, 28)
            If status = 3 Then g.DrawRectangle(Pens.Black, selx2 * 32 + 2, sely2 * 32 + 2, 28, 28)
        End If


        g.Dispose()
        P_Game.Invalidate()
        ' Paint_Rectangle ends by calling Exchange, so a full repaint while status is 3 performs
        ' the pending swap.
        Paint_Rectangle()
    End Sub
    Public Sub Paint_Rectangle()
        Dim g As Graphics = Graphics.FromImage(P_Game.Image)
        Dim x As Integer
        Dim y As Integer
        Dim xx As Integer
        Dim yy As Integer
        For y = 0 To 6
            For x = 0 To 6
                xx = x * 32 + 6
                yy = y * 32 + 6
                ' Outlines each cell 1 pixel inside its tile area; selected cells are then
                ' outlined in black over these.
                g.DrawRectangle(Pens.White, xx, yy, 30, 30)
            Next x
        Next y
        If status = 2 Or status = 3 Then
            g.DrawRectangle(Pens.Black, selx1 * 32 + 6, sely1 * 32 + 6, 30, 30)
            If status = 3 Then g.DrawRectangle(Pens.Black, selx2 * 32 + 6, sely2 * 32 + 6, 30, 30)
        End If
        g.Dispose()
        P_Game.Invalidate()
        ' Chained here so that every status-changing click reaches the swap check.
        Exchange()

    End Sub
    Public Sub Exchange()
        ' Only status 3 means two cells are chosen. No adjacency is required, so any two chosen
        ' cells trade values.
        If status = 3 Then
            Dim g As Graphics
            Dim swap As Integer
            swap = Grid(selx1, sely1)
            Grid(selx1, sely1) = Grid(selx2, sely2)
            Grid(selx2, sely2) = swap
            g = Graphics.FromImage(P_Game.Image)
            g.DrawImage(My.Resources.TilesSushi, 5 + selx1 * 32, 5 + sely1 * 32, SpriteRect(Grid(selx1, sely1)), GraphicsUnit.Pixel)
            g.DrawImage(My.Resources.TilesSushi, 5 + selx2 * 32, 5 + sely2 * 32, SpriteRect(Grid(selx2, sely2)), GraphicsUnit.Pixel)
            g.Dispose()
            ' Reset to 1 before Check_Destroy so the next click starts a fresh selection.
            status = 1
            Check_Destroy()
        End If
    End Sub
    Public Function SpriteRect(ByVal n1 As Integer) As Rectangle
        Dim xx As Integer
        Dim yy As Integer
        ' The sheet holds 5 sprites of 32 pixels per row: n1 = 7 gives row 1, column 2, so the
        ' source rectangle is at (64, 32). Fade frames 12 to 20 come from the same sheet.
        yy = Int(n1 / 5)
        xx = n1 Mod 5
        Return New Rectangle(xx * 32, yy * 32, 32, 32)
    End Function

    Private Sub P_Game_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P_Game.MouseDown
        If Game_Finished = True Then
            Exit Sub
        End If
        If status > 0 Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim x As Integer = e.X
                Dim y As Integer = e.Y
                ' Converts control coordinates to image pixels, because Resize scales the control
                ' but not the image. If the image is half the control's width, a click at 100 maps
                ' to 50.
                Dim ratio As Double = P_Game.Image.Width / P_Game.Width
                Dim st As Integer
                x = x * ratio
                y = y * ratio
                st = status
                ' A new selection clears both cells; with one cell already chosen, only the second
                ' is cleared.
                If status = 1 Then
                    selx1 = -1
                    sely1 = -1
                    selx2 = -1
                    sely2 = -1
                End If
                If status = 2 Then
                    selx2 = -1
                    sely2 = -1
                End If
                Dim cx As Integer
                Dim cy As Integer
                For cy = 0 To 6
                    For cx = 0 To 6
                        If CheckRectangle(5 + cx * 32, 5 + cy * 32, 32, 32, x, y) Then
                            If status = 1 Then
                                ' The first cell must hold a tile below 12; the second only needs
                                ' a value below 12, which also admits an empty cell.
                                If Grid(cx, cy) >= 0 And Grid(cx, cy) < 12 Then
                                    selx1 = cx
                                    sely1 = cy
                                    status = 2
                                End If
                            Else
                                If status = 2 And Grid(cx, cy) < 12 Then
                                    selx2 = cx
                                    sely2 = cy
                                    status = 3
                                    ' Clicking the same cell twice cancels the selection back to
                                    ' status 1.
                                    If selx1 = selx2 And sely1 = sely2 Then
                                        status = 1
                                        Paint_Rectangle()
                                    End If

                                End If
                            End If
                        End If
                        ' Stops at the first cell that changes status. CheckRectangle includes
                        ' both edges, so a click on a shared border picks the lower-indexed cell.
                        If st <> status Then
                            Exit For
                        End If
                    Next cx
                    If st <> status Then
                        Exit For
                    End If
                Next cy
                ' Repaints only when the click changed status; that repaint chain then performs
                ' any swap.
                If st <> status Then
                    Paint_Rectangle()
                End If

            End If
        End If

    End Sub

    Public Function CheckRectangle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal w1 As Integer, ByVal h1 As Integer, ByVal xm As Integer, ByVal ym As Integer) As Boolean
        ' The bounds are inclusive on both sides, so the tested area spans w1 + 1 pixels across.
        If ((xm >= x1) And (xm <= x1 + w1) And (ym >= y1) And (ym <= y1 + h1)) Then
            Return True
        Else
            Return False
        End If


    End Function
    Public Sub Check_Destroy()
        Dim x As Integer
        Dim y As Integer
        For x = 0 To 6
            For y = 0 To 6
                conta = 0
                Dim v1 As Integer
                v1 = Grid(x, y)
                ' Only live tiles start a count; fading cells (50+) and empty cells (-1) are
                ' skipped.
                If v1 >= 0 And v1 <= 12 Then
                    ResetCheck()

                    ' Counts the connected group first, then clears check again so elimina can
                    ' revisit the same cells.
                    elabora(x, y, v1)
                    ResetCheck()
                    If conta > 2 Then
                        ' Points double for each extra tile: 3 tiles give 8, 4 give 16 and 5 give
                        ' 32. elimina then sets the group to 50, the first fade frame, so later
                        ' start cells no longer match it.
                        UpdateScore(2 ^ conta)
                        elimina(x, y, v1, 50)
                        Timer1.Enabled = True
                    End If


                End If
            Next y
        Next x
        ' Cells matched in this pass are still fading, so only cells already at -1 are blanked.
        DeleteCells()
        CheckEnd()

    End Sub
    Public Sub ResetCheck()
        Dim xx As Integer
        Dim yy As Integer
        For xx = 0 To 6
            For yy = 0 To 6
                check(xx, yy) = 0
            Next yy
        Next xx
    End Sub
    Public Sub elabora(ByVal x As Integer, ByVal y As Integer, ByVal v1 As Integer)
        If x < 0 Then Exit Sub
        If y < 0 Then Exit Sub
        If x > 6 Then Exit Sub
        If y > 6 Then Exit Sub
        If check(x, y) = 1 Then Exit Sub
        ' Depth-first fill over the four orthogonal neighbours; off-board or already visited cells
        ' end a branch.
        If Grid(x, y) = v1 Then
            check(x, y) = 1
            conta = conta + 1
            elabora(x - 1, y, v1)
            elabora(x + 1, y, v1)
            elabora(x, y - 1, v1)
            elabora(x, y + 1, v1)
        End If
    End Sub
    Public Sub elimina(ByVal x As Integer, ByVal y As Integer, ByVal v1 As Integer, ByVal val2 As Integer)
        If x < 0 Then Exit Sub
        If y < 0 Then Exit Sub
        If x > 6 Then Exit Sub
        If y > 6 Then Exit Sub
        If check(x, y) = 1 Then Exit Sub
        If Grid(x, y) = v1 Then
            check(x, y) = 1
            ' Uses the same traversal as elabora but overwrites each group cell with val2.
            Grid(x, y) = val2
            conta = conta + 1
            elimina(x - 1, y, v1, val2)
            elimina(x + 1, y, v1, val2)
            elimina(x, y - 1, v1, val2)
            elimina(x, y + 1, v1, val2)

        End If
    End Sub
    Public Sub DeleteCells()
        Dim g As Graphics = Graphics.FromImage(P_Game.Image)
        Dim x As Integer
        Dim y As Integer
        P_Game.Invalidate()
        For x = 0 To 6
            For y = 0 To 6
                If Grid(x, y) = -1 Then
                    g.FillRectangle(Brushes.White, 5 + x * 32, 5 + y * 32, 32, 32)

                End If
            Next y
        Next x
        g.Dispose()
        P_Game.Invalidate()
    End Sub

    ''' <summary>
    ''' Keeps P_Game a centred square whose side is the smaller of the client area's width and height.
    ''' </summary>
    Private Sub MReatSushi_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim side As Integer
        side = Me.ClientSize.Width
        If side > Me.ClientSize.Height Then side = Me.ClientSize.Height
        P_Game.Left = (Me.ClientSize.Width - side) / 2
        P_Game.Width = side
        P_Game.Top = (Me.ClientSize.Height - side) / 2
        P_Game.Height = side

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim x As Integer
        Dim y As Integer
        Dim g As Graphics = Graphics.FromImage(P_Game.Image)
        Dim fading As Integer = 0
        For x = 0 To 6
            For y = 0 To 6
                If Grid(x, y) >= 50 Then
                    Dim sprite As Integer
                    fading = fading + 1
                    ' Values 50 to 58 draw sprites 12 to 20, and 59 and 60 draw blank. After 11
                    ' ticks the value passes 60 and the cell becomes -1, meaning empty.
                    sprite = Grid(x, y) - 50 + 12
                    If Grid(x, y) > 58 Then
                        g.FillRectangle(Brushes.White, 5 + x * 32, 5 + y * 32, 32, 32)
                    Else
                        g.DrawImage(My.Resources.TilesSushi, 5 + x * 32, 5 + y * 32, SpriteRect(sprite), GraphicsUnit.Pixel)

                    End If
                    Grid(x, y) = Grid(x, y) + 1
                    If Grid(x, y) > 60 Then Grid(x, y) = -1

                End If

            Next y
        Next x
        g.Dispose()
        ' The timer stops itself once no cell is fading; Check_Destroy enables it again on the
        ' next match.
        If fading = 0 Then
            Timer1.Enabled = False
        Else
            P_Game.Invalidate()
        End If

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        MessageBox.Show("Developer by John Sample 2007" & vbCr & "http://www.sample-dev.example", "MReatSushi", MessageBoxButtons.OK, MessageBoxIcon.Information, _
            MessageBoxDefaultButton.Button1)
    End Sub

    Public Sub CheckEnd()
        Dim x As Integer
        Dim y As Integer
        Dim vt(12) As Integer
        P_Game.Invalidate()
        Dim Game_Over As Boolean
        For x = 0 To 12
            vt(x) = 0
        Next x
        For x = 0 To 6
            For y = 0 To 6
                ' Only live tiles are tallied; fading cells are already out of play.
                If Grid(x, y) >= 0 And Grid(x, y) <= 12 Then
                    vt(Grid(x, y)) = vt(Grid(x, y)) + 1
                End If
            Next y
        Next x
        Game_Over = True
        For x = 0 To 12
            ' With no refills, a value with at most two tiles left can never form a group, so the
            ' game ends when every count is 2 or less. Example: counts of 2, 2 and 1 end it, while
            ' any count of 3 keeps it going.
            If vt(x) > 2 Then Game_Over = False
        Next x
        If Game_Over Then
            ' Game_Finished makes the score save happen once, but the message appears on every
            ' check that finds the end.
            If Game_Finished = False Then
                Add_score(Punti)
                Save_Score()
                Game_Finished = True
            End If
            MsgBox("Game Finished")
        End If
        P_Game.Invalidate()

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim fscore As New MRScore_Frm
        fscore.ShowDialog()


    End Sub
End Class
