Namespace ACTExpo.Forms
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAboutReg))
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lbCode = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lbUsername = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.btnCopyUsername = New System.Windows.Forms.Button
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.lblAddonTitle = New System.Windows.Forms.Label
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.lbVersion = New System.Windows.Forms.Label
        Me.lbSiteLicense1 = New System.Windows.Forms.Label
        Me.lbSiteLicense3 = New System.Windows.Forms.Label
        Me.lbSiteLicense2 = New System.Windows.Forms.Label
        Me.btnCopyRegCode = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lbSiteLicense11 = New System.Windows.Forms.Label
        Me.lbSiteLicense33 = New System.Windows.Forms.Label
        Me.lbACC2 = New System.Windows.Forms.Label
        Me.lbACC1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMultiuserReg = New System.Windows.Forms.ToolStripMenuItem
        Me.btnServerInfo = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(313, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(15, 254)
        Me.txtCode.Multiline = True
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(279, 48)
        Me.txtCode.TabIndex = 1
        Me.txtCode.Text = "UNREGISTERED"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(313, 55)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lbCode
        '
        Me.lbCode.AllowDrop = True
        Me.lbCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCode.Location = New System.Drawing.Point(15, 238)
        Me.lbCode.Name = "lbCode"
        Me.lbCode.Size = New System.Drawing.Size(255, 16)
        Me.lbCode.TabIndex = 3
        Me.lbCode.Text = "Paste your license number:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.Red
        Me.LinkLabel1.BackColor = System.Drawing.Color.Gray
        Me.LinkLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LinkLabel1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel1.ForeColor = System.Drawing.SystemColors.Control
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(21, 19)
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.Location = New System.Drawing.Point(-16, 317)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(468, 16)
        Me.LinkLabel1.TabIndex = 4
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "More ACT! Add-Ons at www.fenmelix.com"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel1.UseCompatibleTextRendering = True
        '
        'lbUsername
        '
        Me.lbUsername.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsername.Location = New System.Drawing.Point(15, 198)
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
        Me.txtUsername.Location = New System.Drawing.Point(15, 214)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.ReadOnly = True
        Me.txtUsername.Size = New System.Drawing.Size(279, 20)
        Me.txtUsername.TabIndex = 6
        '
        'btnCopyUsername
        '
        Me.btnCopyUsername.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyUsername.Location = New System.Drawing.Point(313, 213)
        Me.btnCopyUsername.Name = "btnCopyUsername"
        Me.btnCopyUsername.Size = New System.Drawing.Size(72, 20)
        Me.btnCopyUsername.TabIndex = 7
        Me.btnCopyUsername.Text = "Copy"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(43, 17)
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(15, 118)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(303, 16)
        Me.LinkLabel2.TabIndex = 8
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "To register this product, please visit our online order page."
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'lblAddonTitle
        '
        Me.lblAddonTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAddonTitle.Font = New System.Drawing.Font("Trebuchet MS", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblAddonTitle.Location = New System.Drawing.Point(14, 4)
        Me.lblAddonTitle.Name = "lblAddonTitle"
        Me.lblAddonTitle.Size = New System.Drawing.Size(280, 54)
        Me.lblAddonTitle.TabIndex = 9
        Me.lblAddonTitle.Text = "Excel Templates"
        Me.lblAddonTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel3
        '
        Me.LinkLabel3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel3.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel3.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LinkLabel3.Location = New System.Drawing.Point(15, 142)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(307, 40)
        Me.LinkLabel3.TabIndex = 10
        Me.LinkLabel3.Text = "You will need to provide your ACT! username during the registration process. Regi" & _
            "stration codes are generated for your ACT! username and will work only for this " & _
            "username."
        '
        'lbVersion
        '
        Me.lbVersion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(105, 64)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(99, 16)
        Me.lbVersion.TabIndex = 12
        Me.lbVersion.Text = "Version 1.1.0.0"
        '
        'lbSiteLicense1
        '
        Me.lbSiteLicense1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbSiteLicense1.Location = New System.Drawing.Point(8, 132)
        Me.lbSiteLicense1.Name = "lbSiteLicense1"
        Me.lbSiteLicense1.Size = New System.Drawing.Size(262, 21)
        Me.lbSiteLicense1.TabIndex = 20
        Me.lbSiteLicense1.Text = "This addon is registered under a site license"
        Me.lbSiteLicense1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSiteLicense1.Visible = False
        '
        'lbSiteLicense3
        '
        Me.lbSiteLicense3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense3.ForeColor = System.Drawing.Color.Red
        Me.lbSiteLicense3.Location = New System.Drawing.Point(8, 257)
        Me.lbSiteLicense3.Name = "lbSiteLicense3"
        Me.lbSiteLicense3.Size = New System.Drawing.Size(377, 18)
        Me.lbSiteLicense3.TabIndex = 21
        Me.lbSiteLicense3.Text = "Using this software at a different location is clearly"
        Me.lbSiteLicense3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSiteLicense3.Visible = False
        '
        'lbSiteLicense2
        '
        Me.lbSiteLicense2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense2.Location = New System.Drawing.Point(10, 172)
        Me.lbSiteLicense2.Name = "lbSiteLicense2"
        Me.lbSiteLicense2.Size = New System.Drawing.Size(291, 76)
        Me.lbSiteLicense2.TabIndex = 22
        Me.lbSiteLicense2.Text = "Company" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Adress" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Adress" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "City,Zip" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Country"
        Me.lbSiteLicense2.Visible = False
        '
        'btnCopyRegCode
        '
        Me.btnCopyRegCode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyRegCode.Location = New System.Drawing.Point(313, 265)
        Me.btnCopyRegCode.Name = "btnCopyRegCode"
        Me.btnCopyRegCode.Size = New System.Drawing.Size(72, 37)
        Me.btnCopyRegCode.TabIndex = 23
        Me.btnCopyRegCode.Text = "Copy"
        Me.btnCopyRegCode.UseVisualStyleBackColor = True
        '
        'lbSiteLicense11
        '
        Me.lbSiteLicense11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbSiteLicense11.Location = New System.Drawing.Point(9, 149)
        Me.lbSiteLicense11.Name = "lbSiteLicense11"
        Me.lbSiteLicense11.Size = New System.Drawing.Size(262, 19)
        Me.lbSiteLicense11.TabIndex = 24
        Me.lbSiteLicense11.Text = "strictly limited to the following location:"
        Me.lbSiteLicense11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSiteLicense11.Visible = False
        '
        'lbSiteLicense33
        '
        Me.lbSiteLicense33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense33.ForeColor = System.Drawing.Color.Red
        Me.lbSiteLicense33.Location = New System.Drawing.Point(8, 274)
        Me.lbSiteLicense33.Name = "lbSiteLicense33"
        Me.lbSiteLicense33.Size = New System.Drawing.Size(377, 18)
        Me.lbSiteLicense33.TabIndex = 25
        Me.lbSiteLicense33.Text = "is clearly a violation of the license agreement."
        Me.lbSiteLicense33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSiteLicense33.Visible = False
        '
        'lbACC2
        '
        Me.lbACC2.BackColor = System.Drawing.Color.LightYellow
        Me.lbACC2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbACC2.Location = New System.Drawing.Point(42, 202)
        Me.lbACC2.Name = "lbACC2"
        Me.lbACC2.Size = New System.Drawing.Size(224, 104)
        Me.lbACC2.TabIndex = 26
        Me.lbACC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbACC2.Visible = False
        '
        'lbACC1
        '
        Me.lbACC1.BackColor = System.Drawing.Color.LightYellow
        Me.lbACC1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbACC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbACC1.Location = New System.Drawing.Point(42, 127)
        Me.lbACC1.Name = "lbACC1"
        Me.lbACC1.Size = New System.Drawing.Size(224, 71)
        Me.lbACC1.TabIndex = 27
        Me.lbACC1.Text = "Label1"
        Me.lbACC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbACC1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(51, 79)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(205, 38)
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultiuserReg})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(206, 26)
        '
        'mnuMultiuserReg
        '
        Me.mnuMultiuserReg.Name = "mnuMultiuserReg"
        Me.mnuMultiuserReg.Size = New System.Drawing.Size(205, 22)
        Me.mnuMultiuserReg.Text = "Multi-User Registration..."
        '
        'btnServerInfo
        '
        Me.btnServerInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnServerInfo.Location = New System.Drawing.Point(313, 239)
        Me.btnServerInfo.Name = "btnServerInfo"
        Me.btnServerInfo.Size = New System.Drawing.Size(72, 20)
        Me.btnServerInfo.TabIndex = 31
        Me.btnServerInfo.Text = "Info..."
        Me.btnServerInfo.Visible = False
        '
        'FormAboutReg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 346)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.btnServerInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbACC1)
        Me.Controls.Add(Me.lbACC2)
        Me.Controls.Add(Me.lbSiteLicense33)
        Me.Controls.Add(Me.lbSiteLicense3)
        Me.Controls.Add(Me.lbSiteLicense11)
        Me.Controls.Add(Me.lbSiteLicense1)
        Me.Controls.Add(Me.btnCopyRegCode)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lbUsername)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.lblAddonTitle)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.btnCopyUsername)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lbCode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbSiteLicense2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAboutReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lbUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents btnCopyUsername As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAddonTitle As System.Windows.Forms.Label
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents lbCode As System.Windows.Forms.Label
    Friend WithEvents lbSiteLicense1 As System.Windows.Forms.Label
    Friend WithEvents lbSiteLicense3 As System.Windows.Forms.Label
    Friend WithEvents lbSiteLicense2 As System.Windows.Forms.Label
    Friend WithEvents btnCopyRegCode As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lbSiteLicense11 As System.Windows.Forms.Label
    Friend WithEvents lbSiteLicense33 As System.Windows.Forms.Label
    Friend WithEvents lbACC2 As System.Windows.Forms.Label
    Friend WithEvents lbACC1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMultiuserReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnServerInfo As System.Windows.Forms.Button
End Class
End Namespace
