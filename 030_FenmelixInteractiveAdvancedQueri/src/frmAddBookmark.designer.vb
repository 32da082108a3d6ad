<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddBookmark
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
    Me.btnOK = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.txtPath = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.btnBrowse = New System.Windows.Forms.Button()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.txtName = New System.Windows.Forms.TextBox()
    Me.chkBeginGroup = New System.Windows.Forms.CheckBox()
    Me.SuspendLayout()
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOK.Location = New System.Drawing.Point(450, 12)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 2
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnCancel.Location = New System.Drawing.Point(450, 41)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 3
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'txtPath
    '
    Me.txtPath.Enabled = False
    Me.txtPath.Location = New System.Drawing.Point(27, 40)
    Me.txtPath.Name = "txtPath"
    Me.txtPath.Size = New System.Drawing.Size(324, 20)
    Me.txtPath.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(24, 23)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(96, 13)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Select a Query file:"
    '
    'btnBrowse
    '
    Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnBrowse.Location = New System.Drawing.Point(357, 38)
    Me.btnBrowse.Name = "btnBrowse"
    Me.btnBrowse.Size = New System.Drawing.Size(28, 23)
    Me.btnBrowse.TabIndex = 4
    Me.btnBrowse.Text = "..."
    Me.btnBrowse.UseVisualStyleBackColor = True
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(24, 74)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(144, 13)
    Me.Label2.TabIndex = 5
    Me.Label2.Text = "Name to appear in the menu:"
    '
    'txtName
    '
    Me.txtName.Location = New System.Drawing.Point(27, 91)
    Me.txtName.Name = "txtName"
    Me.txtName.Size = New System.Drawing.Size(324, 20)
    Me.txtName.TabIndex = 0
    '
    'chkBeginGroup
    '
    Me.chkBeginGroup.AutoSize = True
    Me.chkBeginGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkBeginGroup.Location = New System.Drawing.Point(27, 132)
    Me.chkBeginGroup.Name = "chkBeginGroup"
    Me.chkBeginGroup.Size = New System.Drawing.Size(123, 18)
    Me.chkBeginGroup.TabIndex = 1
    Me.chkBeginGroup.Text = "Starts New Section"
    Me.chkBeginGroup.UseVisualStyleBackColor = True
    '
    'frmAddBookmark
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(537, 171)
    Me.Controls.Add(Me.chkBeginGroup)
    Me.Controls.Add(Me.txtName)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.btnBrowse)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.txtPath)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmAddBookmark"
    Me.ShowIcon = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Query Bookmark"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents txtPath As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents btnBrowse As System.Windows.Forms.Button
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtName As System.Windows.Forms.TextBox
  Friend WithEvents chkBeginGroup As System.Windows.Forms.CheckBox
End Class
