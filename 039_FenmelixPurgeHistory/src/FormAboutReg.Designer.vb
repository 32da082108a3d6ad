<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAboutReg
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

    Friend WithEvents btnOK As Windows.Forms.Button
    Friend WithEvents txtCode As Windows.Forms.TextBox

    Friend WithEvents btnCancel As Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LinkLabel1 As Windows.Forms.LinkLabel
    Friend WithEvents lbUsername As Windows.Forms.Label
    Friend WithEvents txtUsername As Windows.Forms.TextBox
    Friend WithEvents btnCopy As Windows.Forms.Button
    Friend WithEvents LinkLabel2 As Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As Windows.Forms.LinkLabel
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents lblAddonTitle As Windows.Forms.Label
    Friend WithEvents lbVersion As Windows.Forms.Label
    Friend WithEvents lbCode As Windows.Forms.Label
    Friend WithEvents PictureBox2 As Windows.Forms.PictureBox
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAboutReg))
        Me.btnOK = New Windows.Forms.Button
        Me.txtCode = New Windows.Forms.TextBox
        Me.btnCancel = New Windows.Forms.Button
        Me.lbCode = New Windows.Forms.Label
        Me.LinkLabel1 = New Windows.Forms.LinkLabel
        Me.lbUsername = New Windows.Forms.Label
        Me.txtUsername = New Windows.Forms.TextBox
        Me.btnCopy = New Windows.Forms.Button
        Me.LinkLabel2 = New Windows.Forms.LinkLabel
        Me.lblAddonTitle = New Windows.Forms.Label
        Me.LinkLabel3 = New Windows.Forms.LinkLabel
        Me.lbVersion = New Windows.Forms.Label
        Me.Label5 = New Windows.Forms.Label
        Me.PictureBox2 = New Windows.Forms.PictureBox
        Me.lbSiteLicense1 = New System.Windows.Forms.Label
        Me.lbSiteLicense3 = New System.Windows.Forms.Label
        Me.lbSiteLicense2 = New System.Windows.Forms.Label
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(360, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(15, 247)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(279, 20)
        Me.txtCode.TabIndex = 1
        Me.txtCode.Text = "UNREGISTERED"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(360, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lbCode
        '
        Me.lbCode.AllowDrop = True
        Me.lbCode.FlatStyle = Windows.Forms.FlatStyle.System
        Me.lbCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCode.Location = New System.Drawing.Point(15, 231)
        Me.lbCode.Name = "lbCode"
        Me.lbCode.Size = New System.Drawing.Size(255, 16)
        Me.lbCode.TabIndex = 3
        Me.lbCode.Text = "Enter your registration code:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.Red
        Me.LinkLabel1.BackColor = System.Drawing.Color.Gray
        Me.LinkLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LinkLabel1.FlatStyle = Windows.Forms.FlatStyle.System
        Me.LinkLabel1.ForeColor = System.Drawing.SystemColors.Control
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(21, 19)
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.Location = New System.Drawing.Point(-16, 292)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(468, 16)
        Me.LinkLabel1.TabIndex = 4
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "More ACT! Add-Ons at www.addonco.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel1.UseCompatibleTextRendering = True
        '
        'lbUsername
        '
        Me.lbUsername.FlatStyle = Windows.Forms.FlatStyle.System
        Me.lbUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsername.Location = New System.Drawing.Point(15, 191)
        Me.lbUsername.Name = "lbUsername"
        Me.lbUsername.Size = New System.Drawing.Size(178, 16)
        Me.lbUsername.TabIndex = 5
        Me.lbUsername.Text = "Your ACT! username is:"
        '
        'txtUsername
        '
        Me.txtUsername.BackColor = System.Drawing.SystemColors.Control
        Me.txtUsername.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(15, 207)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(223, 20)
        Me.txtUsername.TabIndex = 6
        '
        'btnCopy
        '
        Me.btnCopy.FlatStyle = Windows.Forms.FlatStyle.System
        Me.btnCopy.Location = New System.Drawing.Point(247, 207)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(47, 20)
        Me.btnCopy.TabIndex = 7
        Me.btnCopy.Text = "Copy"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.FlatStyle = Windows.Forms.FlatStyle.System
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(43, 17)
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(15, 111)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(303, 16)
        Me.LinkLabel2.TabIndex = 8
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "To register this product, please visit our online order page."
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'lblAddonTitle
        '
        Me.lblAddonTitle.FlatStyle = Windows.Forms.FlatStyle.System
        Me.lblAddonTitle.Font = New System.Drawing.Font("Trebuchet MS", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddonTitle.Location = New System.Drawing.Point(16, 16)
        Me.lblAddonTitle.Name = "lblAddonTitle"
        Me.lblAddonTitle.Size = New System.Drawing.Size(280, 32)
        Me.lblAddonTitle.TabIndex = 9
        Me.lblAddonTitle.Text = "Purge Notes && History"
        Me.lblAddonTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel3
        '
        Me.LinkLabel3.FlatStyle = Windows.Forms.FlatStyle.System
        Me.LinkLabel3.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel3.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LinkLabel3.Location = New System.Drawing.Point(15, 146)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(307, 40)
        Me.LinkLabel3.TabIndex = 10
        Me.LinkLabel3.Text = "You will need to provide your ACT! username during the registration process. Regi" & _
            "stration codes are generated for your ACT! username and will work only for this " & _
            "username."
        '
        'lbVersion
        '
        Me.lbVersion.FlatStyle = Windows.Forms.FlatStyle.System
        Me.lbVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(108, 89)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(99, 16)
        Me.lbVersion.TabIndex = 12
        Me.lbVersion.Text = "Version 1.1.0.0"
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(280, 1)
        Me.Label5.TabIndex = 13
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(77, 53)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(158, 32)
        Me.PictureBox2.TabIndex = 19
        Me.PictureBox2.TabStop = False
        '
        'lbSiteLicense1
        '
        Me.lbSiteLicense1.AutoSize = True
        Me.lbSiteLicense1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbSiteLicense1.Location = New System.Drawing.Point(8, 130)
        Me.lbSiteLicense1.Name = "lbSiteLicense1"
        Me.lbSiteLicense1.Size = New System.Drawing.Size(431, 13)
        Me.lbSiteLicense1.TabIndex = 20
        Me.lbSiteLicense1.Text = "This addon is registered under a site license strictly limited to this location:"
        Me.lbSiteLicense1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbSiteLicense1.Visible = False
        '
        'lbSiteLicense3
        '
        Me.lbSiteLicense3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense3.ForeColor = System.Drawing.Color.Red
        Me.lbSiteLicense3.Location = New System.Drawing.Point(72, 242)
        Me.lbSiteLicense3.Name = "lbSiteLicense3"
        Me.lbSiteLicense3.Size = New System.Drawing.Size(303, 37)
        Me.lbSiteLicense3.TabIndex = 21
        Me.lbSiteLicense3.Text = "Using this software at a different location is clearly a violation of our End-Use" & _
            "r License Agreement. "
        Me.lbSiteLicense3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbSiteLicense3.Visible = False
        '
        'lbSiteLicense2
        '
        Me.lbSiteLicense2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense2.Location = New System.Drawing.Point(8, 151)
        Me.lbSiteLicense2.Name = "lbSiteLicense2"
        Me.lbSiteLicense2.Size = New System.Drawing.Size(291, 76)
        Me.lbSiteLicense2.TabIndex = 22
        Me.lbSiteLicense2.Text = "Company" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Adress" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Adress" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "City," & _
            "Zip" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Country"
        Me.lbSiteLicense2.Visible = False
        '
        'FormAboutReg
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(447, 316)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lbUsername)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.lblAddonTitle)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lbCode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbSiteLicense1)
        Me.Controls.Add(Me.lbSiteLicense3)
        Me.Controls.Add(Me.lbSiteLicense2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAboutReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbSiteLicense1 As System.Windows.Forms.Label

    Friend WithEvents lbSiteLicense3 As System.Windows.Forms.Label

    Friend WithEvents lbSiteLicense2 As System.Windows.Forms.Label


End Class
