<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSubscriptionInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtAPIKey = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnUpdateKeep = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.udKeep = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbUploaded = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbAttachments = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbMaximumCount = New System.Windows.Forms.Label()
        Me.lbEmail = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbEndDate = New System.Windows.Forms.Label()
        Me.lbEnds = New System.Windows.Forms.Label()
        Me.lbStartDate = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbPhone = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbLastname = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbFirstname = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbCompany = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbAPIKey = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCustomerNumber = New System.Windows.Forms.TextBox()
        Me.lbCustomerID = New System.Windows.Forms.Label()
        Me.pnTrialVersion = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.udKeep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnTrialVersion.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAPIKey
        '
        Me.txtAPIKey.Location = New System.Drawing.Point(23, 82)
        Me.txtAPIKey.Name = "txtAPIKey"
        Me.txtAPIKey.Size = New System.Drawing.Size(245, 20)
        Me.txtAPIKey.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "API Key:"
        '
        'btnValidate
        '
        Me.btnValidate.Enabled = False
        Me.btnValidate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnValidate.Location = New System.Drawing.Point(274, 82)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(75, 20)
        Me.btnValidate.TabIndex = 2
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnUpdateKeep)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.udKeep)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.lbUploaded)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lbAttachments)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbMaximumCount)
        Me.GroupBox1.Controls.Add(Me.lbEmail)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lbEndDate)
        Me.GroupBox1.Controls.Add(Me.lbEnds)
        Me.GroupBox1.Controls.Add(Me.lbStartDate)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lbPhone)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lbLastname)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lbFirstname)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lbCompany)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(366, 332)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Subscription information:"
        '
        'btnUpdateKeep
        '
        Me.btnUpdateKeep.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUpdateKeep.Location = New System.Drawing.Point(232, 300)
        Me.btnUpdateKeep.Name = "btnUpdateKeep"
        Me.btnUpdateKeep.Size = New System.Drawing.Size(78, 23)
        Me.btnUpdateKeep.TabIndex = 23
        Me.btnUpdateKeep.Text = "Update"
        Me.btnUpdateKeep.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(182, 305)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "days"
        '
        'udKeep
        '
        Me.udKeep.Location = New System.Drawing.Point(130, 303)
        Me.udKeep.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.udKeep.Name = "udKeep"
        Me.udKeep.Size = New System.Drawing.Size(46, 20)
        Me.udKeep.TabIndex = 21
        Me.udKeep.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 305)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Keep after import:"
        '
        'lbUploaded
        '
        Me.lbUploaded.AutoSize = True
        Me.lbUploaded.Location = New System.Drawing.Point(127, 276)
        Me.lbUploaded.Name = "lbUploaded"
        Me.lbUploaded.Size = New System.Drawing.Size(53, 13)
        Me.lbUploaded.TabIndex = 19
        Me.lbUploaded.Text = "Uploaded"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 276)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Uploaded Records:"
        '
        'lbAttachments
        '
        Me.lbAttachments.AutoSize = True
        Me.lbAttachments.Location = New System.Drawing.Point(127, 247)
        Me.lbAttachments.Name = "lbAttachments"
        Me.lbAttachments.Size = New System.Drawing.Size(51, 13)
        Me.lbAttachments.TabIndex = 17
        Me.lbAttachments.Text = "MB Used"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 247)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Attachments:"
        '
        'lbMaximumCount
        '
        Me.lbMaximumCount.AutoSize = True
        Me.lbMaximumCount.Location = New System.Drawing.Point(127, 218)
        Me.lbMaximumCount.Name = "lbMaximumCount"
        Me.lbMaximumCount.Size = New System.Drawing.Size(35, 13)
        Me.lbMaximumCount.TabIndex = 14
        Me.lbMaximumCount.Text = "Count"
        '
        'lbEmail
        '
        Me.lbEmail.AutoSize = True
        Me.lbEmail.Location = New System.Drawing.Point(127, 138)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(35, 13)
        Me.lbEmail.TabIndex = 15
        Me.lbEmail.Text = "E-mail"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 218)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Databases:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "E-mail:"
        '
        'lbEndDate
        '
        Me.lbEndDate.AutoSize = True
        Me.lbEndDate.Location = New System.Drawing.Point(127, 190)
        Me.lbEndDate.Name = "lbEndDate"
        Me.lbEndDate.Size = New System.Drawing.Size(49, 13)
        Me.lbEndDate.TabIndex = 13
        Me.lbEndDate.Text = "EndDate"
        '
        'lbEnds
        '
        Me.lbEnds.AutoSize = True
        Me.lbEnds.Location = New System.Drawing.Point(23, 190)
        Me.lbEnds.Name = "lbEnds"
        Me.lbEnds.Size = New System.Drawing.Size(34, 13)
        Me.lbEnds.TabIndex = 12
        Me.lbEnds.Text = "Ends:"
        '
        'lbStartDate
        '
        Me.lbStartDate.AutoSize = True
        Me.lbStartDate.Location = New System.Drawing.Point(127, 164)
        Me.lbStartDate.Name = "lbStartDate"
        Me.lbStartDate.Size = New System.Drawing.Size(52, 13)
        Me.lbStartDate.TabIndex = 11
        Me.lbStartDate.Text = "StartDate"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Started:"
        '
        'lbPhone
        '
        Me.lbPhone.AutoSize = True
        Me.lbPhone.Location = New System.Drawing.Point(127, 112)
        Me.lbPhone.Name = "lbPhone"
        Me.lbPhone.Size = New System.Drawing.Size(38, 13)
        Me.lbPhone.TabIndex = 9
        Me.lbPhone.Text = "Phone"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Phone:"
        '
        'lbLastname
        '
        Me.lbLastname.AutoSize = True
        Me.lbLastname.Location = New System.Drawing.Point(127, 86)
        Me.lbLastname.Name = "lbLastname"
        Me.lbLastname.Size = New System.Drawing.Size(53, 13)
        Me.lbLastname.TabIndex = 7
        Me.lbLastname.Text = "Lastname"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Lastname:"
        '
        'lbFirstname
        '
        Me.lbFirstname.AutoSize = True
        Me.lbFirstname.Location = New System.Drawing.Point(127, 60)
        Me.lbFirstname.Name = "lbFirstname"
        Me.lbFirstname.Size = New System.Drawing.Size(52, 13)
        Me.lbFirstname.TabIndex = 5
        Me.lbFirstname.Text = "Firstname"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Firstname:"
        '
        'lbCompany
        '
        Me.lbCompany.AutoSize = True
        Me.lbCompany.Location = New System.Drawing.Point(127, 34)
        Me.lbCompany.Name = "lbCompany"
        Me.lbCompany.Size = New System.Drawing.Size(51, 13)
        Me.lbCompany.TabIndex = 3
        Me.lbCompany.Text = "Company"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Company:"
        '
        'lbAPIKey
        '
        Me.lbAPIKey.AutoSize = True
        Me.lbAPIKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAPIKey.ForeColor = System.Drawing.Color.Maroon
        Me.lbAPIKey.Location = New System.Drawing.Point(20, 85)
        Me.lbAPIKey.Name = "lbAPIKey"
        Me.lbAPIKey.Size = New System.Drawing.Size(55, 15)
        Me.lbAPIKey.TabIndex = 14
        Me.lbAPIKey.Text = "API Key"
        Me.lbAPIKey.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Customer #:"
        '
        'txtCustomerNumber
        '
        Me.txtCustomerNumber.Location = New System.Drawing.Point(23, 39)
        Me.txtCustomerNumber.Name = "txtCustomerNumber"
        Me.txtCustomerNumber.Size = New System.Drawing.Size(245, 20)
        Me.txtCustomerNumber.TabIndex = 0
        '
        'lbCustomerID
        '
        Me.lbCustomerID.AutoSize = True
        Me.lbCustomerID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCustomerID.ForeColor = System.Drawing.Color.Maroon
        Me.lbCustomerID.Location = New System.Drawing.Point(20, 42)
        Me.lbCustomerID.Name = "lbCustomerID"
        Me.lbCustomerID.Size = New System.Drawing.Size(55, 15)
        Me.lbCustomerID.TabIndex = 16
        Me.lbCustomerID.Text = "API Key"
        Me.lbCustomerID.Visible = False
        '
        'pnTrialVersion
        '
        Me.pnTrialVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnTrialVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnTrialVersion.Controls.Add(Me.Label12)
        Me.pnTrialVersion.Location = New System.Drawing.Point(256, 3)
        Me.pnTrialVersion.Name = "pnTrialVersion"
        Me.pnTrialVersion.Size = New System.Drawing.Size(128, 29)
        Me.pnTrialVersion.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(13, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(102, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "TRIAL VERSION"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReset})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(248, 26)
        '
        'mnuReset
        '
        Me.mnuReset.Name = "mnuReset"
        Me.mnuReset.Size = New System.Drawing.Size(247, 22)
        Me.mnuReset.Text = "Change Registration Information"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnValidate)
        Me.GroupBox2.Controls.Add(Me.txtAPIKey)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lbCustomerID)
        Me.GroupBox2.Controls.Add(Me.lbAPIKey)
        Me.GroupBox2.Controls.Add(Me.txtCustomerNumber)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(366, 117)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Registration information:"
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(171, 489)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 18
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmSubscriptionInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 523)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.pnTrialVersion)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSubscriptionInfo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Subscription Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.udKeep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnTrialVersion.ResumeLayout(False)
        Me.pnTrialVersion.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtAPIKey As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbEndDate As System.Windows.Forms.Label
    Friend WithEvents lbEnds As System.Windows.Forms.Label
    Friend WithEvents lbStartDate As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbPhone As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbLastname As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbFirstname As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbCompany As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbAPIKey As System.Windows.Forms.Label
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCustomerNumber As System.Windows.Forms.TextBox
    Friend WithEvents lbCustomerID As System.Windows.Forms.Label
    Friend WithEvents lbMaximumCount As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnTrialVersion As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbAttachments As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbUploaded As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnUpdateKeep As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents udKeep As NumericUpDown
    Friend WithEvents Label13 As Label
End Class
