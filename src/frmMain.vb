Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Fonts for the score and the popups, and the one scores window with the table from scores.ztt
        myScoreFont = New Font("Arial", 14, FontStyle.Bold)
        myPopUpScoreFont = New Font("Arial", 8, FontStyle.Regular)
        myFrmScores = New frmScores
    End Sub

    ' You rock stuff
    Dim myFrmScores As frmScores

    ' You
    Dim myYou As Point

    ' Your Direction
    Dim myDirection As Byte
    ''' <summary>
    ''' Used to reject a reversal onto the trail, which KeyDown alone cannot see.
    ''' </summary>
    Dim myLastTickDirection As Byte

    ' Your Path
    Dim myPath() As Point
    ''' <summary>
    ''' Index of the last path point; -1 means the path is empty.
    ''' </summary>
    Dim myPathAt As Integer

    ' Score Bonus
    Dim mySpeedScoreBonus As Single
    Const myMaxSpeedScoreBonus As Single = 3

    ' Your Score
    Dim myScore As Integer
    Dim myAddingScore As Integer
    Dim myAddingScorePoint As Point
    Dim myAddingScoreTime As Integer

    ' Speed
    Dim mySpeed As Integer

    ' Percentage of Points
    Dim myPointsPercentage As Single

    ' Scaling
    Const myScaling As Integer = 2

    ' Timing
    Dim myNextTick As Integer
    Dim myTickTime As Integer

    ' Fonts
    Dim myTickTimeFont As Font
    Dim myScoreFont As Font
    Dim myPopUpScoreFont As Font

    ' Game Memory Map & Background
    Dim myMap(,) As Integer
    Dim myMaxDistance As Integer

    ' Background Bitmap
    Dim myBackground As Bitmap
    Dim myG As Graphics


    Public Shared Sub Main()
        ' GameLoop paces the ticks and runs the window's events until it is closed
        frmMain.Show()
        frmMain.GameLoop()
    End Sub

#Region " Public Functions "

    Public Function GetMapWidth() As Integer
        Return myMap.GetLength(0) - 1
    End Function

    Public Function GetMapHeight() As Integer
        Return myMap.GetLength(1) - 1
    End Function

    Public Function MapInBounds(ByVal X As Integer, ByVal Y As Integer) As Boolean
        Return X >= 0 And Y >= 0 And X <= GetMapWidth() And Y <= GetMapHeight()
    End Function

    Public Sub AddScore(ByVal Amount As Integer)
        ' Keep percentage of points
        If CInt(Amount * myPointsPercentage) = 0 Then
            If Amount < 0 Then
                Amount = -1
            Else
                Amount = 1
            End If
        Else
            Amount = CInt(Amount * myPointsPercentage)
        End If

        ' Add score
        myScore += Amount

        ' Check if we now have a negative score, game over
        If myScore < 0 Then
            myScore = 0
            EndGame()
        End If

        ' If amount not 1, show popup
        If Math.Abs(Amount) > 1 Then
            ' Show popup score
            myAddingScore = Amount
            myAddingScorePoint.X = myYou.X * myScaling
            myAddingScorePoint.Y = myYou.Y * myScaling
            ' The popup stays up for as many milliseconds as the points it shows.
            myAddingScoreTime = System.Environment.TickCount + Amount
        End If
    End Sub

    Public Sub AddYouPoint(ByVal X As Integer, ByVal Y As Integer)
        ' Increase Path Array
        myPathAt += 1
        ReDim Preserve myPath(myPathAt)

        ' Add point to path
        SetYouPoint(X, Y)
    End Sub

    Public Sub SetYouPoint(ByVal X As Integer, ByVal Y As Integer)
        ' Move you to the cell, and the last path point with you in pixels
        myYou = New Point(X, Y)
        myPath(myPathAt) = New Point(X * myScaling, Y * myScaling)
    End Sub

    Public Sub GameLoop()
        Dim LoopStart As Integer

        ' Main Loop
        While Me.Visible
            ' Do we need to do a tick?
            If System.Environment.TickCount >= myNextTick Then
                ' Get start of loop
                LoopStart = System.Environment.TickCount

                ' Tick
                GameTimer_Tick(Nothing, Nothing)

                ' Needs Repaint
                Me.Invalidate()
                ' DoEvents lets key presses and the repaint run inside this loop.
                System.Windows.Forms.Application.DoEvents()

                ' Get time tick took
                myTickTime = System.Environment.TickCount - LoopStart

                ' Set next tick
                myNextTick = System.Environment.TickCount + mySpeed
            End If
        End While
    End Sub

    Public Sub NewGame()
        ' Setup Variables
        frmMain_Resize(Nothing, Nothing)
        ' Clearing the map and path goes through the resize handler. The score starts at 250 so
        ' early steps have room before going negative.
        myScore = 250
        mySpeedScoreBonus = myMaxSpeedScoreBonus
    End Sub

    Public Sub EndGame()
        ' Stop moving
        mySpeed = 0

        If myFrmScores.CheckScore(myScore) Then
            myFrmScores.Show()
            myFrmScores.txtName.Enabled = True
            myFrmScores.txtName.Focus()
            myFrmScores.lblScore.Text = myScore
        End If
    End Sub

#End Region

#Region " Private Functions "

    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' NewGame calls with no sender; the window's own resizes (minimize, restore) keep a running game
        If sender IsNot Nothing And mySpeed <> 0 Then Return

        ' Create Game Memory Map
        ReDim myMap((ClientSize.Width - 1) / myScaling, (ClientSize.Height - 1) / myScaling)

        ' Create Background Bitmap
        myBackground = New Bitmap(GetMapWidth() + 1, GetMapHeight() + 1)
        myG = Graphics.FromImage(myBackground)
        ' Corner-to-corner distance in cells, the most a position can be from the centre. At 156
        ' by 147 this is about 214.
        myMaxDistance = Math.Sqrt((GetMapWidth() ^ 2) + (GetMapHeight() ^ 2))

        ' Path
        myPathAt = -1
        ' Graphics.DrawLines needs at least two points, so the start cell goes in twice and the
        ' first turn adds a third.
        ReDim myPath(-1)
        AddYouPoint(GetMapWidth() / 2, GetMapHeight() / 2)
        AddYouPoint(GetMapWidth() / 2, GetMapHeight() / 2)

        ' Draw background
        myG.Clear(Color.White)
    End Sub

    Private Sub GameTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GameTimer.Tick
        Dim myDistance, myX, myY As Integer
        Dim myDistancePercentage As Single
        Dim myIsReversing As Boolean

        ' Check if we not moving
        If mySpeed = 0 Then
            Return
        End If

        ' Do turn twice
        For i As Integer = 1 To 2
            ' Check if we are reversing
            If myLastTickDirection <> myDirection Then
                myIsReversing = False
                ' Directions are 0 up, 1 down, 2 left, 3 right. A turn straight back is dropped
                ' and the old heading is restored.
                Select Case myLastTickDirection
                    Case 0
                        If myDirection = 1 Then
                            myIsReversing = True
                        End If
                    Case 1
                        If myDirection = 0 Then
                            myIsReversing = True
                        End If
                    Case 2
                        If myDirection = 3 Then
                            myIsReversing = True
                        End If
                    Case 3
                        If myDirection = 2 Then
                            myIsReversing = True
                        End If
                End Select

                ' Check if we are not reversing
                If Not myIsReversing Then
                    ' Add a path point
                    AddYouPoint(myYou.X, myYou.Y)

                    ' Set last tick direction
                    myLastTickDirection = myDirection
                Else
                    ' Set our direction to last tick direction
                    myDirection = myLastTickDirection
                End If
            End If

            ' Work out where we are gonna go
            Select Case myDirection
                Case 0
                    SetYouPoint(myYou.X, myYou.Y - 1)
                Case 1
                    SetYouPoint(myYou.X, myYou.Y + 1)
                Case 2
                    SetYouPoint(myYou.X - 1, myYou.Y)
                Case 3
                    SetYouPoint(myYou.X + 1, myYou.Y)
            End Select

            ' Check for collision
            If MapInBounds(myYou.X, myYou.Y) Then
                ' Check if we are gonna crash into something
                If myMap(myYou.X, myYou.Y) > 0 Then
                    ' Check if we can move forward to avoid collision
                    myX = myYou.X
                    myY = myYou.Y
                    Select Case myDirection
                        Case 0
                            myY -= 1
                        Case 1
                            myY += 1
                        Case 2
                            myX -= 1
                        Case 3
                            myX += 1
                    End Select

                    ' Check if we are in map bounds
                    If Not MapInBounds(myX, myY) Then
                        EndGame()
                        Return
                    End If

                    ' Check if we can avoid collision
                    If myMap(myX, myY) > 0 Then
                        EndGame()
                        Return
                    End If

                    ' Work out distance from middle of map
                    myDistance = Math.Sqrt((Math.Abs(myYou.X - GetMapWidth() / 2) ^ 2) + (Math.Abs(myYou.Y - GetMapHeight() / 2) ^ 2))

                    ' Work out distance percentage
                    myDistancePercentage = (myMaxDistance - myDistance) / myMaxDistance
                    ' Near the centre the share stays linear; elsewhere the fifth power makes
                    ' points fall off steeply. Halfway out, 0.5 becomes 0.03125, so 1000 x 3 bonus
                    ' gives 94 instead of 1500.
                    If myDistancePercentage > 0.95 Then
                    Else
                        myDistancePercentage = myDistancePercentage ^ 5
                    End If

                    ' Add score
                    AddScore(CInt(myDistancePercentage * 1000 * mySpeedScoreBonus))
                Else
                    ' Every plain step costs a point, so the 250 starting points run out without
                    ' crossings.
                    AddScore(-1)
                End If

                ' Increment Memory Map
                myMap(myYou.X, myYou.Y) += 1
            Else
                EndGame()
                Return
            End If
        Next

        ' Decrease Tick Base Bonus
        If mySpeedScoreBonus > 1 Then
            mySpeedScoreBonus -= 0.0033
            If mySpeedScoreBonus < 1 Then
                mySpeedScoreBonus = 1
            End If
        End If
    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim mySpeedScoreBonusString As String
        Dim myCrossPen As New Pen(Color.LightGray, myScaling), myPathPen As New Pen(Color.Black, myScaling)

        ' Clear Area
        e.Graphics.Clear(Color.White)

        ' Draw Line through
        e.Graphics.FillEllipse( _
            Brushes.Cyan, _
            CInt(ClientSize.Width / 2) - 8, _
            CInt(ClientSize.Height / 2) - 8, _
            16, _
            16 _
            )
        e.Graphics.DrawLine( _
            myCrossPen, _
            0, _
            myYou.Y * myScaling, _
            ClientSize.Width, _
            myYou.Y * myScaling _
            )
        e.Graphics.DrawLine( _
            myCrossPen, _
            myYou.X * myScaling, _
            0, _
            myYou.X * myScaling, _
            ClientSize.Height _
            )
        e.Graphics.DrawLines( _
            myPathPen, _
            myPath _
            )
        e.Graphics.FillEllipse( _
            Brushes.Black, _
            (myYou.X * myScaling) - 3, _
            (myYou.Y * myScaling) - 3, _
            6, _
            6 _
            )


        e.Graphics.DrawString( _
            myScore, _
            myScoreFont, _
            Brushes.Black, _
            ClientSize.Width / 2 - e.Graphics.MeasureString(myScore, myScoreFont).Width / 2, _
            0 _
            )

        ' A bonus of 3 shows as "+300%".
        mySpeedScoreBonusString = "+" & Math.Round(mySpeedScoreBonus * 100) & "%"
        e.Graphics.DrawString( _
            mySpeedScoreBonusString, _
            myPopUpScoreFont, _
            Brushes.Gray, _
            ClientSize.Width - e.Graphics.MeasureString(mySpeedScoreBonusString, myPopUpScoreFont).Width, _
            0 _
            )

        ' Draw Adding Score
        If System.Environment.TickCount <= myAddingScoreTime Then
            If myAddingScore > 0 Then
                e.Graphics.DrawString( _
                    myAddingScore, _
                    myPopUpScoreFont, _
                    Brushes.Blue, _
                    myAddingScorePoint.X, _
                    myAddingScorePoint.Y _
                    )
            Else
                e.Graphics.DrawString( _
                    myAddingScore, _
                    myPopUpScoreFont, _
                    Brushes.Red, _
                    myAddingScorePoint.X, _
                    myAddingScorePoint.Y _
                    )
            End If
        End If

        myCrossPen.Dispose() : myPathPen.Dispose()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub mnuEasy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEasy.Click
        ' Set Difficulty
        mySpeed = 100
        myPointsPercentage = 0.33

        ' New Game
        NewGame()
    End Sub

    Private Sub mnuMedium_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMedium.Click
        ' Set Difficulty
        mySpeed = 50
        myPointsPercentage = 0.66

        ' New Game
        NewGame()
    End Sub

    Private Sub mnuHard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHard.Click
        ' Set Difficulty
        mySpeed = 25
        myPointsPercentage = 1

        ' New Game
        NewGame()
    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Check what key was pressed
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.W
                ' Set our direction up
                myDirection = 0
            Case System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.S
                ' Set our direction down
                myDirection = 1
            Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.A
                ' Set our direction left
                myDirection = 2
            Case System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.D
                ' Set our direction right
                myDirection = 3
        End Select
    End Sub

    Private Sub mnuViewScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewScores.Click
        myFrmScores.Show()
        ' Viewing scores alone gives no place to type a name.
        myFrmScores.txtName.Enabled = False
    End Sub

#End Region

End Class
