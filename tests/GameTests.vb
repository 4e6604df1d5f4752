''' <summary>
''' Drives the board form through its menus, its timer, key and paint handlers, and checks position,
''' trail, score and pixels read back through Probe. The first test runs the real message loop from
''' frmMain.Main. A WinForms timer plays as the user: its first tick picks Easy, and its second tick
''' paints the board and closes it, which lets Main return. The other tests build their own form
''' with Started and step it with Tick and Press, so every move is deterministic and no loop or
''' clock is involved.
''' </summary>
Public Class GameTests

    <Fact>
    Public Sub StartShowsTheBoardGameLoopMovesYouAndClosingEndsIt()
        Dim board As frmMain = Nothing, picture As Bitmap = Nothing, fault As Exception = Nothing
        Dim start As Point
        Dim ticks, startTime, elapsed As Integer
        ' A Forms timer ticks on the UI thread inside the loop that Main runs, so its handler may
        ' touch the form directly.
        Dim player As New Timer With {.Interval = 500}
        AddHandler player.Tick,
            Sub()
                ticks += 1
                Try
                    ' Each tick reads the default instance, which the test expects to be the
                    ' window Main shows.
                    board = Global.Crossover.My.MyProject.Forms.frmMain
                    If ticks = 1 Then
                        board.mnuEasy.PerformClick()
                        ' The first tick records the start cell and time and returns with the
                        ' timer still running, so the game moves for about 500 ms.
                        start = You(board)
                        startTime = Environment.TickCount
                        Return
                    End If
                    ' Painting happens before Close, while the form still has its real client
                    ' size.
                    picture = Painted(board)
                    elapsed = Environment.TickCount - startTime
                Catch ex As Exception
                    ' An exception raised inside the message loop is kept here and checked after
                    ' Main returns, not lost in the loop.
                    fault = ex
                End Try
                player.Stop()
                board?.Close()
            End Sub
        player.Start()

        frmMain.Main()

        Assert.Null(fault)
        Assert.Equal("Crossover", board.Text)
        Assert.Equal("&Game", board.Menu.MenuItems(0).Text)
        Assert.False(board.Visible)
        ' Easy moves two cells every 100 ms
        Assert.Equal(start.X, You(board).X)
        ' Each move goes up two cells, so at least two moves give 4; with elapsed near 500 the
        ' upper bound is 2 * (5 + 1) = 12.
        Assert.InRange(start.Y - You(board).Y, 4, 2 * (elapsed \ 100 + 1))
        Dim centre As New Point(CInt(board.ClientSize.Width / 2), CInt(board.ClientSize.Height / 2))
        Assert.Equal(Color.Cyan.ToArgb(), picture.GetPixel(centre.X - 5, centre.Y - 5).ToArgb())
        Dim crosshair As Func(Of Color, Boolean) = Function(c) c.ToArgb() = Color.LightGray.ToArgb()
        Assert.True(Inked(picture, New Rectangle(You(board).X * 2 - 1, picture.Height - 4, 3, 1), crosshair), "crosshair")
        Dim dark As Func(Of Color, Boolean) = Function(c) c.R < 200
        ' Text counts as any pixel with red below 200, looked for in a 40 by 16 strip at top
        ' centre and at the top right.
        Assert.True(Inked(picture, New Rectangle(centre.X - 20, 0, 40, 16), dark), "score")
        Assert.True(Inked(picture, New Rectangle(picture.Width - 40, 0, 40, 16), dark), "bonus")
    End Sub

    <Fact>
    Public Sub NewGameSetsPaceShareAndClearsTheBoard()
        Dim game As frmMain = Started()
        ' The three arrays line up by index: level i expects speed speeds(i) and share shares(i).
        Dim levels As MenuItem() = {game.mnuEasy, game.mnuMedium, game.mnuHard}
        Dim speeds As Integer() = {100, 50, 25}
        Dim shares As Single() = {0.33F, 0.66F, 1.0F}
        For i As Integer = 0 To 2
            ' leave a trail and a spent score behind
            Tick(game, 3)
            levels(i).PerformClick()

            Assert.Equal(speeds(i), Field(game, "mySpeed"))
            Assert.Equal(shares(i), Field(game, "myPointsPercentage"))
            ' Every level restarts at score 250 and bonus 3.0, whatever the previous game left.
            Assert.Equal(250, Field(game, "myScore"))
            Assert.Equal(3.0F, Field(game, "mySpeedScoreBonus"))
            Assert.DoesNotContain(CType(Field(game, "myMap"), Integer(,)).Cast(Of Integer)(), Function(cell) cell <> 0)
            Assert.Equal(1, Field(game, "myPathAt"))
            ' CInt rounds halves to even, so a width of 101 gives a start column of 50.
            Dim start As New Point(CInt(game.GetMapWidth() / 2), CInt(game.GetMapHeight() / 2))
            Assert.Equal(start, You(game))

            ' On every level the first tick moves straight up by two cells.
            Tick(game)
            Assert.Equal(New Point(start.X, start.Y - 2), You(game))
        Next
        game.Dispose()
    End Sub

    <Fact>
    Public Sub KeysTurnAndATurnStraightBackIsIgnored()
        Dim game As frmMain = Started()
        game.mnuHard.PerformClick()
        Dim start As Point = You(game)

        Press(game, Keys.Left)
        Tick(game)
        ' The Left turn is taken at once and starts a new path point, so the index goes from 1 to
        ' 2.
        Assert.Equal(New Point(start.X - 2, start.Y), You(game))
        Assert.Equal(2, Field(game, "myPathAt"))

        ' D points straight back along the leg, so the move stays leftward and no path point is
        ' added.
        Press(game, Keys.D)
        Tick(game)
        Assert.Equal(New Point(start.X - 4, start.Y), You(game))
        Assert.Equal(2, Field(game, "myPathAt"))

        Press(game, Keys.S)
        Tick(game)
        Assert.Equal(New Point(start.X - 4, start.Y + 2), You(game))
        Dim path As Point() = Field(game, "myPath")
        ' The index of the last point is 3: start, the Left bend, the Down bend and where you are
        ' now.
        Assert.Equal(3, path.Length - 1)
        ' Points are stored at twice the cell: from a start of (50, 50) they read (92, 100) and
        ' then (92, 104).
        Assert.Equal(New Point((start.X - 4) * 2, start.Y * 2), path(2))
        Assert.Equal(New Point((start.X - 4) * 2, (start.Y + 2) * 2), path(3))

        ' minimize and restore mid-game: the trail, the map and where you are stay
        game.WindowState = FormWindowState.Minimized
        ' DoEvents lets the resize messages be handled before the state is read again.
        Application.DoEvents()
        game.WindowState = FormWindowState.Normal
        Application.DoEvents()
        Assert.Equal(New Point(start.X - 4, start.Y + 2), You(game))
        Assert.Equal(path, Field(game, "myPath"))
        Assert.Equal(1, CType(Field(game, "myMap"), Integer(,))(start.X - 4, start.Y + 2))
        game.Dispose()
    End Sub

    <Fact>
    Public Sub StepsCostCrossingsScoreAndTheBonusFalls()
        Dim game As frmMain = Started()
        game.mnuEasy.PerformClick()
        Tick(game)
        ' a third of a point still costs one
        Assert.Equal(248, Field(game, "myScore"))

        game.mnuHard.PerformClick()
        ' The route goes up three ticks, left, down, then right back toward the first upward leg.
        Tick(game, 3)
        Press(game, Keys.Left)
        Tick(game)
        Press(game, Keys.Down)
        Tick(game)
        Press(game, Keys.Right)
        Dim before As Integer = Field(game, "myScore")
        Dim bonus As Single = Field(game, "mySpeedScoreBonus")
        ' a plain step, then across the first leg, four cells from the centre
        Tick(game)
        Dim points As Integer = Field(game, "myAddingScore")
        ' The crossing award scales with the bonus: at 2.9 it must lie between 2813 and 2900.
        Assert.InRange(points, CInt(bonus * 970), CInt(bonus * 1000))
        ' The plain step costs one before the crossing adds its award.
        Assert.Equal(before - 1 + points, Field(game, "myScore"))
        Dim popup As Point = Field(game, "myAddingScorePoint")
        ' The award appears as blue text in a 40 by 14 box at the popup point.
        Assert.True(Inked(Painted(game), New Rectangle(popup, New Size(40, 14)), Function(c) c.B > 200 AndAlso c.R < 150 AndAlso c.G < 150), "popup")

        ' On Hard the bonus falls 0.0033 per tick, compared to four decimal places.
        Assert.Equal(bonus - 0.0033, CDbl(Field(game, "mySpeedScoreBonus")), 4)
        SetField(game, "mySpeedScoreBonus", 1.001F)
        ' 1.001 less 0.0033 would be 0.9977, and the test expects the bonus to stop at 1.0.
        Tick(game)
        Assert.Equal(1.0F, Field(game, "mySpeedScoreBonus"))
        game.Dispose()
    End Sub

End Class
