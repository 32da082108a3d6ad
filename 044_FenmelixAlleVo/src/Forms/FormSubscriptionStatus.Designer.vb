Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSubscriptionStatus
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
        Me.lbFriendly = New System.Windows.Forms.Label()
        Me.lbDays = New System.Windows.Forms.Label()
        Me.lbSubscriptionDetails = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewNotificationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnServerCheck = New System.Windows.Forms.Button()
        Me.lbExactDate = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' lbFriendly
        ' 
        Me.lbFriendly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.lbFriendly.Location = New System.Drawing.Point(12, 22)
        Me.lbFriendly.Name = "lbFriendly"
        Me.lbFriendly.Size = New System.Drawing.Size(440, 23)
        Me.lbFriendly.TabIndex = 1
        Me.lbFriendly.Text = "This is a friendly reminder that your subscription will be expiring soon."
        Me.lbFriendly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' 
        ' lbDays
        ' 
        Me.lbDays.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.lbDays.Location = New System.Drawing.Point(12, 56)
        Me.lbDays.Name = "lbDays"
        Me.lbDays.Size = New System.Drawing.Size(440, 23)
        Me.lbDays.TabIndex = 2
        Me.lbDays.Text = "X Days Left"
        Me.lbDays.TextAlign = System.Drawing.ContentAlignment.TopCenter
        ' 
        ' lbSubscriptionDetails
        ' 
        Me.lbSubscriptionDetails.BackColor = System.Drawing.Color.FloralWhite
        Me.lbSubscriptionDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbSubscriptionDetails.Location = New System.Drawing.Point(49, 161)
        Me.lbSubscriptionDetails.Name = "lbSubscriptionDetails"
        Me.lbSubscriptionDetails.Padding = New System.Windows.Forms.Padding(1, 5, 5, 5)
        Me.lbSubscriptionDetails.Size = New System.Drawing.Size(367, 110)
        Me.lbSubscriptionDetails.TabIndex = 40
        ' 
        ' Label1
        ' 
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(46, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Your Subscription Details:"
        ' 
        ' btnCopy
        ' 
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopy.Location = New System.Drawing.Point(303, 273)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(113, 23)
        Me.btnCopy.TabIndex = 42
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        ' 
        ' LinkLabel1
        ' 
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(45, 10)
        Me.LinkLabel1.Location = New System.Drawing.Point(86, 315)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(292, 17)
        Me.LinkLabel1.TabIndex = 43
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "To renew your subscription, please go to our Order Page."
        Me.LinkLabel1.UseCompatibleTextRendering = True
        ' 
        ' ContextMenuStrip1
        ' 
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewNotificationsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(180, 26)
        ' 
        ' ViewNotificationsToolStripMenuItem
        ' 
        Me.ViewNotificationsToolStripMenuItem.Name = "ViewNotificationsToolStripMenuItem"
        Me.ViewNotificationsToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ViewNotificationsToolStripMenuItem.Text = "View Notifications..."
        ' 
        ' BtnServerCheck
        ' 
        Me.BtnServerCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnServerCheck.Location = New System.Drawing.Point(49, 274)
        Me.BtnServerCheck.Name = "BtnServerCheck"
        Me.BtnServerCheck.Size = New System.Drawing.Size(113, 23)
        Me.BtnServerCheck.TabIndex = 45
        Me.BtnServerCheck.Text = "Server Check..."
        Me.BtnServerCheck.UseVisualStyleBackColor = True
        ' 
        ' lbExactDate
        ' 
        Me.lbExactDate.ForeColor = System.Drawing.Color.Blue
        Me.lbExactDate.Location = New System.Drawing.Point(12, 94)
        Me.lbExactDate.Name = "lbExactDate"
        Me.lbExactDate.Size = New System.Drawing.Size(440, 23)
        Me.lbExactDate.TabIndex = 46
        Me.lbExactDate.Text = "On"
        Me.lbExactDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' 
        ' btnRegister
        ' 
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRegister.Location = New System.Drawing.Point(184, 273)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(96, 24)
        Me.btnRegister.TabIndex = 47
        Me.btnRegister.Text = "Register Now"
        ' 
        ' FormSubscriptionStatus
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 340)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.lbExactDate)
        Me.Controls.Add(Me.BtnServerCheck)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbSubscriptionDetails)
        Me.Controls.Add(Me.lbDays)
        Me.Controls.Add(Me.lbFriendly)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSubscriptionStatus"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormSubscriptionStatus"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lbFriendly As Label
    Friend WithEvents lbDays As Label
    Friend WithEvents lbSubscriptionDetails As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCopy As Button
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ViewNotificationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BtnServerCheck As Button
    Friend WithEvents lbExactDate As Label
    Friend WithEvents btnRegister As Button
End Class
End Namespace
