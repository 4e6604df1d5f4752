<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the board's private state, and the handlers that the timer, the keys and Paint reach in the program.
''' </summary>
Module Probe
    ''' <summary>
    ''' Instance and non-public reaches private fields and the protected handlers of the form.
    ''' </summary>
    Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Function Field(ByVal target As Object, ByVal name As String) As Object
        ' An unknown name gives Nothing from GetField, so the call fails with a
        ' NullReferenceException.
        Return target.GetType().GetField(name, Hidden).GetValue(target)
    End Function

    Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Hidden).SetValue(target, value)
    End Sub

    Function Started() As frmMain
        Dim game As New frmMain
        ' Showing the form creates its handle, so client size and painting behave as they do on
        ' screen.
        game.Show()
        Return game
    End Function

    Sub Tick(ByVal game As frmMain, Optional ByVal count As Integer = 1)
        For i As Integer = 1 To count
            ' Calls the private timer handler with a null sender and null arguments, one game step
            ' per call, without waiting on real time.
            game.GetType().GetMethod("GameTimer_Tick", Hidden).Invoke(game, New Object() {Nothing, Nothing})
        Next
    End Sub

    Sub Press(ByVal game As frmMain, ByVal key As Keys)
        ' Calls OnKeyDown directly, so no focus is needed.
        game.GetType().GetMethod("OnKeyDown", Hidden).Invoke(game, New Object() {New KeyEventArgs(key)})
    End Sub

    Sub PressEnter(ByVal box As TextBox)
        ' OnKeyPress is protected on Control, so it is looked up there; Invoke still reaches any
        ' override on the box.
        GetType(Control).GetMethod("OnKeyPress", Hidden).Invoke(box, New Object() {New KeyPressEventArgs(ChrW(Keys.Enter))})
    End Sub

    ''' <summary>Ticks until the game stops, as a player who steers no more.</summary>
    Sub RunOff(ByVal game As frmMain)
        ' At most 500 ticks, so a game that never stops cannot hang the test; the tests treat a
        ' speed of 0 as stopped.
        For i As Integer = 1 To 500
            If Field(game, "mySpeed") = 0 Then Return
            Tick(game)
        Next
    End Sub

    Function You(ByVal game As frmMain) As Point
        Return Field(game, "myYou")
    End Function

    Function Painted(ByVal game As Form) As Bitmap
        Dim picture As New Bitmap(game.ClientSize.Width, game.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(picture)
            ' Paints the whole client area into the bitmap through the form's own OnPaint.
            game.GetType().GetMethod("OnPaint", Hidden).Invoke(game, New Object() {New PaintEventArgs(g, New Rectangle(Point.Empty, game.ClientSize))})
        End Using
        Return picture
    End Function

    ''' <summary>True when some pixel in the area passes the test.</summary>
    Function Inked(ByVal picture As Bitmap, ByVal area As Rectangle, ByVal test As Func(Of Color, Boolean)) As Boolean
        ' Clipping to the bitmap keeps GetPixel in range; an area wholly outside it loops zero
        ' times and gives False.
        area.Intersect(New Rectangle(Point.Empty, picture.Size))
        For x As Integer = area.Left To area.Right - 1
            For y As Integer = area.Top To area.Bottom - 1
                If test(picture.GetPixel(x, y)) Then Return True
            Next
        Next
        Return False
    End Function
End Module
