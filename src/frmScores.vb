''' <summary>
''' Keeps a ten-entry high-score table in two parallel arrays, filled from a binary file beside the
''' executable when the form is built and painted as numbered rows. Pressing Enter in the name box,
''' or OK while the box is enabled, passes the name and lblScore's value to AddName, disables the
''' box and repaints. A later OK hides the form, and the save in VisibleChanged writes the table
''' back. Clear zeroes the table and deletes the file.
''' </summary>
Public Class frmScores

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'load scores
        LoadScores()
    End Sub

    ''' <summary>
    ''' Index i in both arrays is one entry; AddName keeps them sorted by descending score.
    ''' </summary>
    Private myScoreNames(9) As String, myScoreScores(9) As Integer

    Public Sub AddName(ByVal Name As String, ByVal Score As Integer)
        Dim i As Integer, n As Integer  'n = new index (if above one)

        'get the lowest score
        n = 0
        ' n ends at the first index holding the lowest score.
        For i = 0 To 9
            If myScoreScores(i) < myScoreScores(n) Then n = i
        Next i
        ' Only a strictly lower score is rejected, so a tie with the lowest entry still replaces
        ' it.
        If Score < myScoreScores(n) Then Exit Sub

        'a high score
        myScoreNames(n) = Name : myScoreScores(n) = Score

        'sort it
        Array.Sort(myScoreScores, myScoreNames)
        ' Sort orders ascending by score and moves names along; reversing both arrays gives
        ' descending order with pairs still aligned.
        Array.Reverse(myScoreScores)
        Array.Reverse(myScoreNames)
    End Sub

    Public Function CheckScore(ByVal Score As Integer) As Boolean
        Dim i As Integer

        For i = 0 To 9
            ' This needs a strictly higher score than some entry; if none is beaten, the function
            ' returns its default False.
            If Score > myScoreScores(i) Then Return True
        Next i
    End Function

    Public Sub LoadScores()
        'load scores from file/reg, etc
        Dim sr As System.IO.BinaryReader, i As Integer

        'check if the scores file exists
        If System.IO.File.Exists(AppPath() & "\scores.ztt") Then
            'if so, load it
            sr = New System.IO.BinaryReader(New System.IO.FileStream(AppPath() & "\scores.ztt", System.IO.FileMode.Open))

            'read 10 scores
            For i = 0 To 9
                ' Each entry is a length-prefixed string followed by a four-byte integer, in the
                ' same order the save writes them.
                myScoreNames(i) = sr.ReadString : myScoreScores(i) = sr.ReadInt32
            Next i
            sr.Close()

        Else
            'make some blank
            For i = 0 To 9
                myScoreNames(i) = ""
            Next i
        End If

    End Sub

    Private Sub frmScores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmScores_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'draw scores
        Dim f As New Font("Arial", 10, FontStyle.Regular)
        Dim i As Integer

        For i = 0 To 9
            ' Rows are 14 pixels apart, and the score sits 100 pixels in from the right edge.
            e.Graphics.DrawString(i + 1 & ".", f, Brushes.Black, 0, i * 14)
            e.Graphics.DrawString(myScoreNames(i), f, Brushes.Black, 16, i * 14)
            e.Graphics.DrawString(myScoreScores(i), f, Brushes.Black, Me.ClientSize.Width - 100, i * 14)
        Next i
        f.Dispose()
    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        If e.KeyChar <> ChrW(Keys.Enter) Then Exit Sub

        'enter, so add score to leader board
        e.Handled = True
        AddName(txtName.Text, CInt(lblScore.Text))

        ' The disabled box is the flag OK checks, so a name is added only once.
        txtName.Enabled = False
        Me.Invalidate()  'refresh scores
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtName.Enabled Then
            AddName(txtName.Text, CInt(lblScore.Text))

            txtName.Enabled = False
            Me.Invalidate()  'refresh scores
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub frmScores_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        'save scores
        Dim sw As System.IO.BinaryWriter, i As Integer

        ' Saves only when the form becomes hidden; Create overwrites any earlier file.
        If Me.Visible = True Then Exit Sub

        'writer
        sw = New System.IO.BinaryWriter(New System.IO.FileStream(AppPath() & "\scores.ztt", System.IO.FileMode.Create))

        'write 10 scores
        For i = 0 To 9
            sw.Write(myScoreNames(i)) : sw.Write(myScoreScores(i))
        Next i
        sw.Close()
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        'clear scores
        Dim i As Integer

        For i = 0 To 9
            ' Hiding afterwards writes these blank entries back to a new file.
            myScoreNames(i) = "" : myScoreScores(i) = 0
        Next i

        'delete file
        If System.IO.File.Exists(AppPath() & "\scores.ztt") Then
            System.IO.File.Delete(AppPath() & "\scores.ztt")
        End If

        Me.Invalidate()
    End Sub
End Class
