''' <summary>
''' Checks the high-score form that the board holds: how a game ends (leaving the board, a spent
''' score or a blocked cell), entering a name with Enter or OK, viewing the table, saving it to
''' scores.ztt, and the rule for getting in. The constructor deletes the file, and xUnit builds a
''' new instance for each test, so every test starts from an empty table. Probe turns off parallel
''' runs, so no two tests touch the file at once. Each test disposes every form it creates,
''' including the scores form that the board owns.
''' </summary>
Public Class ScoresTests
    ReadOnly ScoresFile As String = Path.Combine(AppPath(), "scores.ztt")

    Public Sub New()
        ' every test starts with an empty table
        File.Delete(ScoresFile)
    End Sub

    Private Function ScoresOf(ByVal game As frmMain) As frmScores
        Return Field(game, "myFrmScores")
    End Function

    <Fact>
    Public Sub LeavingTheBoardEndsTheGameAndOpensHighScores()
        Dim game As frmMain = Started()
        game.mnuHard.PerformClick()
        ' On Hard with no steering the game runs straight up off the board.
        RunOff(game)

        Assert.Equal(0, Field(game, "mySpeed"))
        Assert.False(game.MapInBounds(You(game).X, You(game).Y))
        Dim scores As frmScores = ScoresOf(game)
        Assert.True(scores.Visible)
        Assert.True(scores.txtName.Enabled)
        ' The scores form shows the board's final score as text.
        Assert.Equal(CStr(Field(game, "myScore")), scores.lblScore.Text)
        game.Dispose()
        scores.Dispose()
    End Sub

    <Fact>
    Public Sub ASpentScoreOrTheTrailWithNoWayOnEndsTheGame()
        Dim game As frmMain = Started()
        game.mnuHard.PerformClick()
        SetField(game, "myScore", 1)
        ' A score of 1 is spent by one step, which leaves 0 and stops the game.
        Tick(game)
        Assert.Equal(0, Field(game, "mySpeed"))
        Assert.Equal(0, Field(game, "myScore"))
        ' 0 beats no entry of an empty table
        Assert.False(ScoresOf(game).Visible)

        game.mnuHard.PerformClick()
        ' up, left, down, left, up, then right into the first bend, where the cell beyond is taken
        Tick(game, 3)
        For Each turn As Keys In {Keys.Left, Keys.Down, Keys.Left, Keys.Up, Keys.Right}
            Press(game, turn)
            Tick(game)
        Next
        Assert.Equal(0, Field(game, "mySpeed"))
        ' The game ended inside the map, so the stop came from the taken cell and not from the
        ' edge.
        Assert.True(game.MapInBounds(You(game).X, You(game).Y))
        game.Dispose()
        ScoresOf(game).Dispose()
    End Sub

    <Fact>
    Public Sub EnterOrOkPutsTheNameInHighestFirstAndOkHides()
        Dim game As frmMain = Started()
        Dim scores As frmScores = ScoresOf(game)
        ' a detour left costs more steps than going straight up
        game.mnuHard.PerformClick()
        Press(game, Keys.Left)
        Tick(game, 10)
        Press(game, Keys.Up)
        RunOff(game)
        Dim low As Integer = Field(game, "myScore")
        scores.txtName.Text = "Detour"
        ' Enter commits the name and disables the box, but the form stays open until OK.
        PressEnter(scores.txtName)
        Assert.False(scores.txtName.Enabled)
        Assert.True(scores.Visible)
        scores.cmdOK.PerformClick()
        Assert.False(scores.Visible)

        game.mnuHard.PerformClick()
        RunOff(game)
        Dim high As Integer = Field(game, "myScore")
        Assert.True(high > low)
        scores.txtName.Text = "Straight"
        scores.cmdOK.PerformClick()
        Assert.False(scores.txtName.Enabled)
        Assert.True(scores.Visible)
        scores.cmdOK.PerformClick()
        Assert.False(scores.Visible)

        ' Entries are kept highest first; unused slots hold an empty name and 0.
        Assert.Equal({"Straight", "Detour", ""}, CType(Field(scores, "myScoreNames"), String()).Take(3))
        Assert.Equal({high, low, 0}, CType(Field(scores, "myScoreScores"), Integer()).Take(3))
        game.Dispose()
        scores.Dispose()
    End Sub

    <Fact>
    Public Sub ViewScoresShowsTheTableWithoutANameBoxAndOkHides()
        Dim game As frmMain = Started()
        game.mnuViewScores.PerformClick()
        Dim scores As frmScores = ScoresOf(game)
        Assert.True(scores.Visible)
        Assert.False(scores.txtName.Enabled)
        scores.cmdOK.PerformClick()
        Assert.False(scores.Visible)
        game.Dispose()
        scores.Dispose()
    End Sub

    <Fact>
    Public Sub HidingSavesTheTableTheNextStartReadsItAndClearDeletesIt()
        Dim game As frmMain = Started()
        Dim scores As frmScores = ScoresOf(game)
        game.mnuHard.PerformClick()
        RunOff(game)
        scores.txtName.Text = "Kept"
        ' The first OK enters the name and the second hides the form, which writes the file.
        scores.cmdOK.PerformClick()
        scores.cmdOK.PerformClick()
        Assert.True(File.Exists(ScoresFile))

        Dim nextStart As frmMain = Started()
        Dim reread As frmScores = ScoresOf(nextStart)
        ' A second board reads the saved file at start and holds the same names and scores.
        Assert.Equal(CType(Field(scores, "myScoreNames"), String()), CType(Field(reread, "myScoreNames"), String()))
        Assert.Equal(CType(Field(scores, "myScoreScores"), Integer()), CType(Field(reread, "myScoreScores"), Integer()))

        nextStart.mnuViewScores.PerformClick()
        ' Clear deletes the file and blanks every slot in memory.
        reread.cmdClear.PerformClick()
        Assert.False(File.Exists(ScoresFile))
        Assert.All(CType(Field(reread, "myScoreNames"), String()), Sub(name) Assert.Equal("", name))
        Assert.All(CType(Field(reread, "myScoreScores"), Integer()), Sub(score) Assert.Equal(0, score))
        game.Dispose()
        nextStart.Dispose()
        reread.Dispose()
    End Sub

    <Fact>
    Public Sub OnlyAScoreAboveTheLowestEntryGetsIn()
        Dim scores As New frmScores
        For i As Integer = 1 To 10
            ' The table fills with scores 10 to 100, and 10 is the lowest.
            scores.AddName("P" & i, i * 10)
        Next
        ' A score equal to the lowest entry does not get in; one point more does.
        Assert.False(scores.CheckScore(10))
        Assert.True(scores.CheckScore(11))

        scores.AddName("Low", 5)
        scores.AddName("New", 15)
        ' AddName is called without CheckScore, yet the test expects 5 to be absent and 15 to take
        ' the last slot in place of 10.
        Assert.Equal({100, 90, 80, 70, 60, 50, 40, 30, 20, 15}, CType(Field(scores, "myScoreScores"), Integer()))
        Assert.Equal("New", CType(Field(scores, "myScoreNames"), String())(9))
        scores.Dispose()
    End Sub

End Class
