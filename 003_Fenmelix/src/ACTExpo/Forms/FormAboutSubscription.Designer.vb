Namespace ACTExpo.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAboutSubscription
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAboutSubscription))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lbVersion = New System.Windows.Forms.Label
        Me.lblAddonTitle = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.lbUsername = New System.Windows.Forms.Label
        Me.btnCopyUsername = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnEditAccount = New System.Windows.Forms.Button
        Me.txtAccountNumber = New System.Windows.Forms.TextBox
        Me.txtAccountEmail = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SubcriptionNotificationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewLastCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewSerialNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtValid = New System.Windows.Forms.TextBox
        Me.btnDeactivate = New System.Windows.Forms.Button
        Me.txtId = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbSeats = New System.Windows.Forms.Label
        Me.txtSeats = New System.Windows.Forms.TextBox
        Me.lbACC1 = New System.Windows.Forms.Label
        Me.lbACC2 = New System.Windows.Forms.Label
        Me.pnSubscription = New System.Windows.Forms.Panel
        Me.pnACC = New System.Windows.Forms.Panel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuForceServerCheck = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnSubscription.SuspendLayout()
        Me.pnACC.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(54, 81)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(205, 38)
        Me.PictureBox1.TabIndex = 34
        Me.PictureBox1.TabStop = False
        '
        'lbVersion
        '
        Me.lbVersion.AutoSize = True
        Me.lbVersion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(108, 66)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(93, 13)
        Me.lbVersion.TabIndex = 33
        Me.lbVersion.Text = "Version 1.1.0.0"
        '
        'lblAddonTitle
        '
        Me.lblAddonTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAddonTitle.Font = New System.Drawing.Font("Trebuchet MS", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblAddonTitle.Location = New System.Drawing.Point(17, 6)
        Me.lblAddonTitle.Name = "lblAddonTitle"
        Me.lblAddonTitle.Size = New System.Drawing.Size(280, 54)
        Me.lblAddonTitle.TabIndex = 32
        Me.lblAddonTitle.Text = "Excel Templates"
        Me.lblAddonTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(316, 57)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(316, 26)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "&OK"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(43, 17)
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(12, 131)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(303, 16)
        Me.LinkLabel2.TabIndex = 35
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "To register this product, please visit our online order page."
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'txtUsername
        '
        Me.txtUsername.BackColor = System.Drawing.SystemColors.Control
        Me.txtUsername.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(15, 16)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.ReadOnly = True
        Me.txtUsername.Size = New System.Drawing.Size(279, 20)
        Me.txtUsername.TabIndex = 37
        '
        'lbUsername
        '
        Me.lbUsername.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsername.Location = New System.Drawing.Point(15, 0)
        Me.lbUsername.Name = "lbUsername"
        Me.lbUsername.Size = New System.Drawing.Size(178, 16)
        Me.lbUsername.TabIndex = 36
        Me.lbUsername.Text = "Your Act! username is:"
        '
        'btnCopyUsername
        '
        Me.btnCopyUsername.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyUsername.Location = New System.Drawing.Point(313, 15)
        Me.btnCopyUsername.Name = "btnCopyUsername"
        Me.btnCopyUsername.Size = New System.Drawing.Size(72, 20)
        Me.btnCopyUsername.TabIndex = 38
        Me.btnCopyUsername.Text = "Copy"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 207)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(279, 16)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Subscription Valid Until:"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(279, 16)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Your Fenmelix Account Number:"
        '
        'btnEditAccount
        '
        Me.btnEditAccount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditAccount.Location = New System.Drawing.Point(313, 65)
        Me.btnEditAccount.Name = "btnEditAccount"
        Me.btnEditAccount.Size = New System.Drawing.Size(72, 20)
        Me.btnEditAccount.TabIndex = 42
        Me.btnEditAccount.Text = "Edit..."
        '
        'txtAccountNumber
        '
        Me.txtAccountNumber.BackColor = System.Drawing.SystemColors.Control
        Me.txtAccountNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtAccountNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountNumber.Location = New System.Drawing.Point(12, 65)
        Me.txtAccountNumber.Name = "txtAccountNumber"
        Me.txtAccountNumber.ReadOnly = True
        Me.txtAccountNumber.Size = New System.Drawing.Size(279, 20)
        Me.txtAccountNumber.TabIndex = 43
        '
        'txtAccountEmail
        '
        Me.txtAccountEmail.BackColor = System.Drawing.SystemColors.Control
        Me.txtAccountEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtAccountEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountEmail.Location = New System.Drawing.Point(12, 118)
        Me.txtAccountEmail.Name = "txtAccountEmail"
        Me.txtAccountEmail.ReadOnly = True
        Me.txtAccountEmail.Size = New System.Drawing.Size(279, 20)
        Me.txtAccountEmail.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(279, 16)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Your Fenmelix Account Email:"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubcriptionNotificationsToolStripMenuItem, Me.ViewLastCheckToolStripMenuItem, Me.ViewSerialNumberToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuForceServerCheck})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(195, 120)
        '
        'SubcriptionNotificationsToolStripMenuItem
        '
        Me.SubcriptionNotificationsToolStripMenuItem.Name = "SubcriptionNotificationsToolStripMenuItem"
        Me.SubcriptionNotificationsToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.SubcriptionNotificationsToolStripMenuItem.Text = "View Notifications"
        '
        'ViewLastCheckToolStripMenuItem
        '
        Me.ViewLastCheckToolStripMenuItem.Name = "ViewLastCheckToolStripMenuItem"
        Me.ViewLastCheckToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.ViewLastCheckToolStripMenuItem.Text = "View Last Server Check"
        '
        'ViewSerialNumberToolStripMenuItem
        '
        Me.ViewSerialNumberToolStripMenuItem.Name = "ViewSerialNumberToolStripMenuItem"
        Me.ViewSerialNumberToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.ViewSerialNumberToolStripMenuItem.Text = "View Serial Number"
        '
        'txtValid
        '
        Me.txtValid.BackColor = System.Drawing.SystemColors.Control
        Me.txtValid.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtValid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValid.Location = New System.Drawing.Point(12, 226)
        Me.txtValid.Name = "txtValid"
        Me.txtValid.ReadOnly = True
        Me.txtValid.Size = New System.Drawing.Size(279, 20)
        Me.txtValid.TabIndex = 46
        '
        'btnDeactivate
        '
        Me.btnDeactivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeactivate.Location = New System.Drawing.Point(313, 170)
        Me.btnDeactivate.Name = "btnDeactivate"
        Me.btnDeactivate.Size = New System.Drawing.Size(72, 20)
        Me.btnDeactivate.TabIndex = 47
        Me.btnDeactivate.Text = "Deactivate"
        '
        'txtId
        '
        Me.txtId.BackColor = System.Drawing.SystemColors.Control
        Me.txtId.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtId.Location = New System.Drawing.Point(12, 171)
        Me.txtId.Name = "txtId"
        Me.txtId.ReadOnly = True
        Me.txtId.Size = New System.Drawing.Size(279, 20)
        Me.txtId.TabIndex = 49
        '
        'Label4
        '
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(279, 16)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Subscription Id:"
        '
        'lbSeats
        '
        Me.lbSeats.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbSeats.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeats.Location = New System.Drawing.Point(228, 0)
        Me.lbSeats.Name = "lbSeats"
        Me.lbSeats.Size = New System.Drawing.Size(51, 16)
        Me.lbSeats.TabIndex = 50
        Me.lbSeats.Text = "Seats:"
        Me.lbSeats.Visible = False
        '
        'txtSeats
        '
        Me.txtSeats.BackColor = System.Drawing.SystemColors.Control
        Me.txtSeats.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtSeats.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeats.Location = New System.Drawing.Point(228, 16)
        Me.txtSeats.Name = "txtSeats"
        Me.txtSeats.ReadOnly = True
        Me.txtSeats.Size = New System.Drawing.Size(63, 20)
        Me.txtSeats.TabIndex = 51
        Me.txtSeats.Visible = False
        '
        'lbACC1
        '
        Me.lbACC1.BackColor = System.Drawing.Color.LightYellow
        Me.lbACC1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbACC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbACC1.Location = New System.Drawing.Point(92, 38)
        Me.lbACC1.Name = "lbACC1"
        Me.lbACC1.Size = New System.Drawing.Size(224, 71)
        Me.lbACC1.TabIndex = 53
        Me.lbACC1.Text = "Label1"
        Me.lbACC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbACC2
        '
        Me.lbACC2.BackColor = System.Drawing.Color.LightYellow
        Me.lbACC2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbACC2.Location = New System.Drawing.Point(92, 113)
        Me.lbACC2.Name = "lbACC2"
        Me.lbACC2.Size = New System.Drawing.Size(224, 104)
        Me.lbACC2.TabIndex = 52
        Me.lbACC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnSubscription
        '
        Me.pnSubscription.Controls.Add(Me.btnDeactivate)
        Me.pnSubscription.Controls.Add(Me.btnCopyUsername)
        Me.pnSubscription.Controls.Add(Me.txtSeats)
        Me.pnSubscription.Controls.Add(Me.lbUsername)
        Me.pnSubscription.Controls.Add(Me.lbSeats)
        Me.pnSubscription.Controls.Add(Me.txtUsername)
        Me.pnSubscription.Controls.Add(Me.Label1)
        Me.pnSubscription.Controls.Add(Me.txtId)
        Me.pnSubscription.Controls.Add(Me.Label2)
        Me.pnSubscription.Controls.Add(Me.Label4)
        Me.pnSubscription.Controls.Add(Me.btnEditAccount)
        Me.pnSubscription.Controls.Add(Me.txtAccountNumber)
        Me.pnSubscription.Controls.Add(Me.txtValid)
        Me.pnSubscription.Controls.Add(Me.Label3)
        Me.pnSubscription.Controls.Add(Me.txtAccountEmail)
        Me.pnSubscription.Location = New System.Drawing.Point(0, 150)
        Me.pnSubscription.Name = "pnSubscription"
        Me.pnSubscription.Size = New System.Drawing.Size(403, 251)
        Me.pnSubscription.TabIndex = 54
        '
        'pnACC
        '
        Me.pnACC.Controls.Add(Me.lbACC2)
        Me.pnACC.Controls.Add(Me.lbACC1)
        Me.pnACC.Location = New System.Drawing.Point(432, 150)
        Me.pnACC.Name = "pnACC"
        Me.pnACC.Size = New System.Drawing.Size(403, 251)
        Me.pnACC.TabIndex = 55
        Me.pnACC.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(191, 6)
        '
        'mnuForceServerCheck
        '
        Me.mnuForceServerCheck.Name = "mnuForceServerCheck"
        Me.mnuForceServerCheck.Size = New System.Drawing.Size(194, 22)
        Me.mnuForceServerCheck.Text = "Force Server Check"
        '
        'FormAboutSubscription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(413, 413)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.pnACC)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.lblAddonTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnSubscription)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAboutSubscription"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Subscription"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnSubscription.ResumeLayout(False)
        Me.pnSubscription.PerformLayout()
        Me.pnACC.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents lblAddonTitle As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lbUsername As System.Windows.Forms.Label
    Friend WithEvents btnCopyUsername As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnEditAccount As System.Windows.Forms.Button
    Friend WithEvents txtAccountNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SubcriptionNotificationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLastCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtValid As System.Windows.Forms.TextBox
    Friend WithEvents btnDeactivate As System.Windows.Forms.Button
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ViewSerialNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbSeats As System.Windows.Forms.Label
    Friend WithEvents txtSeats As System.Windows.Forms.TextBox
    Friend WithEvents lbACC1 As System.Windows.Forms.Label
    Friend WithEvents lbACC2 As System.Windows.Forms.Label
    Friend WithEvents pnSubscription As System.Windows.Forms.Panel
    Friend WithEvents pnACC As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuForceServerCheck As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
