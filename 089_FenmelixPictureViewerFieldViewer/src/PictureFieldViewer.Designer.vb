Partial Class PictureFieldViewer
    Inherits ImgCtrl

    Friend WithEvents ContextMenu1 As Windows.Forms.ContextMenu
    Friend WithEvents mnuSep As Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As Windows.Forms.MenuItem
    Friend WithEvents mnuSort As Windows.Forms.MenuItem
    Friend WithEvents mnuRotate As Windows.Forms.MenuItem
    Friend WithEvents mnu90R As Windows.Forms.MenuItem
    Friend WithEvents mnu90L As Windows.Forms.MenuItem
    Friend WithEvents mnu180 As Windows.Forms.MenuItem
    Friend WithEvents mnuRefresh As Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As Windows.Forms.MenuItem
    Friend WithEvents mnuOnlineHelp As Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As Windows.Forms.MenuItem
    Public WithEvents btnFirst As Windows.Forms.Button
    Public WithEvents btnBackward As Windows.Forms.Button
    Public WithEvents btnForward As Windows.Forms.Button
    Public WithEvents btnLast As Windows.Forms.Button
    Public WithEvents lblMissing As System.Windows.Forms.Label
    Public WithEvents lblScroller As System.Windows.Forms.Label
    Public WithEvents txtTitle As System.Windows.Forms.TextBox
    Public WithEvents img As Fenmelix.PictureViewer.ScaleImage

    Private Sub InitializeComponent()

        Me.BackColor = Me.BackgroundColor
        Me.GroupBox1.Visible = False
        Me.lblName.Visible = False

        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnBackward = New System.Windows.Forms.Button
        Me.btnForward = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button

        Me.SuspendLayout()
        ' 
        ' btnFirst
        ' 
        Me.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFirst.Location = New System.Drawing.Point(0, Me.Height - 23)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(27, 23)
        Me.btnFirst.TabIndex = 1
        Me.btnFirst.Text = "<<"
        ' 
        ' btnBackward
        ' 
        Me.btnBackward.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBackward.Location = New System.Drawing.Point(27, Me.Height - 23)
        Me.btnBackward.Name = "btnBackward"
        Me.btnBackward.Size = New System.Drawing.Size(27, 23)
        Me.btnBackward.TabIndex = 2
        Me.btnBackward.Text = "<"
        ' 
        ' btnForward
        ' 
        Me.btnForward.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnForward.Location = New System.Drawing.Point(Me.Width - 54, Me.Height - 23)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(27, 23)
        Me.btnForward.TabIndex = 3
        Me.btnForward.Text = ">"
        ' 
        ' btnLast
        ' 
        Me.btnLast.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLast.Location = New System.Drawing.Point(Me.Width - 27, Me.Height - 23)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(27, 23)
        Me.btnLast.TabIndex = 4
        Me.btnLast.Text = ">>"
        ' 
        ' ImgCtrl
        ' 
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnForward)
        Me.Controls.Add(Me.btnBackward)
        Me.Controls.Add(Me.btnFirst)

        Me.Name = "ImgCtrl"

        Refresh_ContextMenu()
        UpdateButtons()
        Me.ResumeLayout(False)

        AddHandler btnBackward.Click, AddressOf btnBackward_Click
        AddHandler btnFirst.Click, AddressOf btnFirst_Click
        AddHandler btnForward.Click, AddressOf btnForward_Click
        AddHandler btnLast.Click, AddressOf btnLast_Click

    End Sub

End Class
