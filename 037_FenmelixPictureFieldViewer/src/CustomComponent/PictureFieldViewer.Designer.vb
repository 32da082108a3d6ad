Imports Fenmelix.Act.Controls

Namespace CustomComponent

    Partial Class PictureFieldViewer
        Inherits ImgCtrl

        Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
        Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuSort As System.Windows.Forms.MenuItem
        Friend WithEvents mnuRotate As System.Windows.Forms.MenuItem
        Friend WithEvents mnu90R As System.Windows.Forms.MenuItem
        Friend WithEvents mnu90L As System.Windows.Forms.MenuItem
        Friend WithEvents mnu180 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuRefresh As System.Windows.Forms.MenuItem
        Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
        Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
        Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
        Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem

        Public WithEvents btnFirst As Button
        Public WithEvents btnBackward As Button
        Public WithEvents btnForward As Button
        Public WithEvents btnLast As Button
        Public WithEvents lblMissing As Label
        Public WithEvents lblScroller As Label
        Public WithEvents txtTitle As TextBox
        Public WithEvents img As ScaleImage
        Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog

        Private Sub InitializeComponent()
            Me.BackColor = BackgroundColor
            GroupBox1.Visible = False
            lblName.Visible = False

            Me.btnFirst = New System.Windows.Forms.Button
            Me.btnBackward = New System.Windows.Forms.Button
            Me.btnForward = New System.Windows.Forms.Button
            Me.btnLast = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'btnFirst
            '
            Me.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnFirst.Location = New System.Drawing.Point(0, Me.Height - 23)
            Me.btnFirst.Name = "btnFirst"
            Me.btnFirst.Size = New System.Drawing.Size(27, 23)
            Me.btnFirst.TabIndex = 1
            Me.btnFirst.Text = "<<"
            '
            'btnBackward
            '
            Me.btnBackward.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnBackward.Location = New System.Drawing.Point(27, Me.Height - 23)
            Me.btnBackward.Name = "btnBackward"
            Me.btnBackward.Size = New System.Drawing.Size(27, 23)
            Me.btnBackward.TabIndex = 2
            Me.btnBackward.Text = "<"
            '
            'btnForward
            '
            Me.btnForward.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnForward.Location = New System.Drawing.Point(Me.Width - 54, Me.Height - 23)
            Me.btnForward.Name = "btnForward"
            Me.btnForward.Size = New System.Drawing.Size(27, 23)
            Me.btnForward.TabIndex = 3
            Me.btnForward.Text = ">"
            '
            'btnLast
            '
            Me.btnLast.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnLast.Location = New System.Drawing.Point(Me.Width - 27, Me.Height - 23)
            Me.btnLast.Name = "btnLast"
            Me.btnLast.Size = New System.Drawing.Size(27, 23)
            Me.btnLast.TabIndex = 4
            Me.btnLast.Text = ">>"
            '
            'ImgCtrl
            '
            Me.Controls.Add(Me.btnLast)
            Me.Controls.Add(Me.btnForward)
            Me.Controls.Add(Me.btnBackward)
            Me.Controls.Add(Me.btnFirst)
            Me.Name = "ImgCtrl"
            Me.Refresh_ContextMenu()
            Me.UpdateButtons()
            Me.ResumeLayout(False)

            AddHandler btnBackward.Click, AddressOf btnBackward_Click
            AddHandler btnFirst.Click, AddressOf btnFirst_Click
            AddHandler btnForward.Click, AddressOf btnForward_Click
            AddHandler btnLast.Click, AddressOf btnLast_Click

        End Sub

    End Class
End Namespace
