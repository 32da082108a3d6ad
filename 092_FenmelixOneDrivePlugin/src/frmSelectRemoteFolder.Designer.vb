<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectRemoteFolder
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
		Me.TreeView1 = New System.Windows.Forms.TreeView
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
		Me.lbStatus = New System.Windows.Forms.ToolStripStatusLabel
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtCurrentDefault = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'TreeView1
		'
		Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.TreeView1.Location = New System.Drawing.Point(15, 63)
		Me.TreeView1.Name = "TreeView1"
		Me.TreeView1.Size = New System.Drawing.Size(367, 211)
		Me.TreeView1.TabIndex = 6
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 44)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(237, 13)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "Select the folder where the files will be uploaded:"
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(399, 28)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(75, 23)
		Me.btnOK.TabIndex = 8
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.Location = New System.Drawing.Point(399, 57)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(75, 23)
		Me.btnCancel.TabIndex = 9
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbStatus})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 313)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(489, 22)
		Me.StatusStrip1.TabIndex = 10
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'lbStatus
		'
		Me.lbStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbStatus.ForeColor = System.Drawing.Color.Maroon
		Me.lbStatus.Name = "lbStatus"
		Me.lbStatus.Size = New System.Drawing.Size(113, 17)
		Me.lbStatus.Text = "Contacting OneDrive..."
		'
		'Label2
		'
		Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(12, 278)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(201, 13)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "Click a folder to see its sub-folders (if any)"
		'
		'txtCurrentDefault
		'
		Me.txtCurrentDefault.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtCurrentDefault.Location = New System.Drawing.Point(131, 12)
		Me.txtCurrentDefault.Name = "txtCurrentDefault"
		Me.txtCurrentDefault.Size = New System.Drawing.Size(251, 20)
		Me.txtCurrentDefault.TabIndex = 12
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(12, 15)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(113, 13)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "Current Default Folder:"
		'
		'frmSelectRemoteFolder
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(489, 335)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.txtCurrentDefault)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.TreeView1)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(505, 374)
		Me.Name = "frmSelectRemoteFolder"
		Me.ShowIcon = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Default Upload Folder Selection"
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents lbStatus As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtCurrentDefault As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
