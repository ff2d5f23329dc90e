<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MReatSushi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Mgame = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.btnLicense = New System.Windows.Forms.MenuItem
        Me.lScore = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.P_Game = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.Mgame)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.mainMenu1.MenuItems.Add(Me.btnLicense)
        Me.mainMenu1.MenuItems.Add(Me.lScore)
        '
        'Mgame
        '
        Me.Mgame.MenuItems.Add(Me.MenuItem3)
        Me.Mgame.MenuItems.Add(Me.MenuItem4)
        Me.Mgame.MenuItems.Add(Me.MenuItem5)
        Me.Mgame.Text = "&Game"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "&New Game"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "&Scores"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "&Exit Game"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "&About"
        '
        'btnLicense
        '
        Me.btnLicense.Text = "&License"
        '
        'lScore
        '
        Me.lScore.Text = "_"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'P_Game
        '
        Me.P_Game.Location = New System.Drawing.Point(3, 17)
        Me.P_Game.Name = "P_Game"
        Me.P_Game.Size = New System.Drawing.Size(234, 234)
        Me.P_Game.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'MReatSushi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Red
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.P_Game)
        Me.Menu = Me.mainMenu1
        Me.Name = "MReatSushi"
        Me.Text = "MReatSushi"
        Me.ResumeLayout(False)

    End Sub

    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Mgame As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents P_Game As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnLicense As System.Windows.Forms.MenuItem
    Friend WithEvents lScore As System.Windows.Forms.MenuItem
End Class
