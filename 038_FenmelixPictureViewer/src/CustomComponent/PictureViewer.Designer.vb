Namespace CustomComponent

Partial Class PictureViewer
    Inherits ImgCtrl

#Region "Controls"

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSort As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRotate As System.Windows.Forms.MenuItem
    Friend WithEvents mnu90R As System.Windows.Forms.MenuItem
    Friend WithEvents mnu90L As System.Windows.Forms.MenuItem
    Friend WithEvents mnu180 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProperties As System.Windows.Forms.MenuItem
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog

#End Region

#Region "New controls for panel design"


    Public WithEvents btnFirst As Button
    Public WithEvents btnBackward As Button
    Public WithEvents btnForward As Button
    Public WithEvents btnLast As Button
    Public WithEvents lblMissing As Label
    Public WithEvents lblScroller As Label
    Public WithEvents txtTitle As TextBox
    Public WithEvents img As ScaleImage

#End Region

    Private Sub InitializeComponent()

        Me.BackColor = BackgroundColor
        Me.GroupBox1.Visible = False
        Me.lblName.Visible = False

        Me.btnFirst = New Button
        Me.btnBackward = New Button
        Me.btnForward = New Button
        Me.btnLast = New Button
        Me.SuspendLayout()

        Me.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFirst.Location = New System.Drawing.Point(0, Me.Height - 23)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(27, 23)
        Me.btnFirst.TabIndex = 1
        Me.btnFirst.Text = "<<"
        Me.btnBackward.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBackward.Location = New System.Drawing.Point(27, Me.Height - 23)
        Me.btnBackward.Name = "btnBackward"
        Me.btnBackward.Size = New System.Drawing.Size(27, 23)
        Me.btnBackward.TabIndex = 2
        Me.btnBackward.Text = "<"
        Me.btnForward.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnForward.Location = New System.Drawing.Point(Me.Width - 54, Me.Height - 23)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(27, 23)
        Me.btnForward.TabIndex = 3
        Me.btnForward.Text = ">"
        Me.btnLast.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLast.Location = New System.Drawing.Point(Me.Width - 27, Me.Height - 23)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(27, 23)
        Me.btnLast.TabIndex = 4
        Me.btnLast.Text = ">>"
        Me.Controls.Add(btnLast)
        Me.Controls.Add(btnForward)
        Me.Controls.Add(btnBackward)
        Me.Controls.Add(btnFirst)
        Me.Name = "ImgCtrl"
        Create_ContextMenu()
        UpdateButtons()
        Me.ResumeLayout(False)

        AddHandler btnBackward.Click, AddressOf btnBackward_Click
        AddHandler btnFirst.Click, AddressOf btnFirst_Click
        AddHandler btnForward.Click, AddressOf btnForward_Click
        AddHandler btnLast.Click, AddressOf btnLast_Click

    End Sub

End Class

End Namespace
