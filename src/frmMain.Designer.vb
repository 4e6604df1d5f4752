Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GameTimer As System.Windows.Forms.Timer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEasy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMedium As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewScores As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.GameTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuEasy = New System.Windows.Forms.MenuItem
        Me.mnuMedium = New System.Windows.Forms.MenuItem
        Me.mnuHard = New System.Windows.Forms.MenuItem
        Me.mnuViewScores = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        '
        'GameTimer
        '
        Me.GameTimer.Interval = 50
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuViewScores, Me.MenuItem6, Me.mnuExit})
        Me.MenuItem1.Text = "&Game"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEasy, Me.mnuMedium, Me.mnuHard})
        Me.MenuItem2.Text = "&New Game"
        '
        'mnuEasy
        '
        Me.mnuEasy.Index = 0
        Me.mnuEasy.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuEasy.Text = "&Easy"
        '
        'mnuMedium
        '
        Me.mnuMedium.Index = 1
        Me.mnuMedium.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mnuMedium.Text = "&Medium"
        '
        'mnuHard
        '
        Me.mnuHard.Index = 2
        Me.mnuHard.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuHard.Text = "&Hard"
        '
        'mnuViewScores
        '
        Me.mnuViewScores.Index = 1
        Me.mnuViewScores.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuViewScores.Text = "&View Scores"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "E&xit"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 295)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crossover"

    End Sub

End Class
