Imports System.Collections.Generic

Namespace ACTExpo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMultipleRegistration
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMultipleRegistration))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstUsers = New Fenmelix.ACTExpo.Controls.lbACTUsers()
        Me.btnCopyUsers = New System.Windows.Forms.Button()
        Me.lvwUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtFloating = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(606, 11)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(606, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstUsers
        '
        Me.lstUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(595, 181)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.ShowActiveUsers = True
        Me.lstUsers.ShowAdministratorRole = True
        Me.lstUsers.ShowBrowseRole = True
        Me.lstUsers.ShowInactiveUsers = True
        Me.lstUsers.ShowManagerRole = True
        Me.lstUsers.ShowRestrictedRole = True
        Me.lstUsers.ShowStandardRole = True
        Me.lstUsers.Size = New System.Drawing.Size(99, 17)
        Me.lstUsers.Sorted = True
        Me.lstUsers.TabIndex = 0
        Me.lstUsers.Visible = False
        '
        'btnCopyUsers
        '
        Me.btnCopyUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCopyUsers.Location = New System.Drawing.Point(607, 96)
        Me.btnCopyUsers.Name = "btnCopyUsers"
        Me.btnCopyUsers.Size = New System.Drawing.Size(74, 23)
        Me.btnCopyUsers.TabIndex = 8
        Me.btnCopyUsers.Text = "Copy All"
        Me.btnCopyUsers.UseVisualStyleBackColor = True
        '
        'lvwUsers
        '
        Me.lvwUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwUsers.FullRowSelect = True
        Me.lvwUsers.GridLines = True
        Me.lvwUsers.Location = New System.Drawing.Point(12, 11)
        Me.lvwUsers.Name = "lvwUsers"
        Me.lvwUsers.Size = New System.Drawing.Size(564, 191)
        Me.lvwUsers.SmallImageList = Me.ImageList1
        Me.lvwUsers.TabIndex = 9
        Me.lvwUsers.UseCompatibleStateImageBehavior = False
        Me.lvwUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Username"
        Me.ColumnHeader2.Width = 185
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "License Number"
        Me.ColumnHeader3.Width = 346
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'txtFloating
        '
        Me.txtFloating.Location = New System.Drawing.Point(411, 197)
        Me.txtFloating.Name = "txtFloating"
        Me.txtFloating.Size = New System.Drawing.Size(178, 20)
        Me.txtFloating.TabIndex = 10
        Me.txtFloating.Visible = False
        '
        'FormMultipleRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 222)
        Me.Controls.Add(Me.txtFloating)
        Me.Controls.Add(Me.lvwUsers)
        Me.Controls.Add(Me.btnCopyUsers)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lstUsers)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMultipleRegistration"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Multi-User Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstUsers As Fenmelix.ACTExpo.Controls.lbACTUsers
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCopyUsers As System.Windows.Forms.Button
    Friend WithEvents lvwUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtFloating As System.Windows.Forms.TextBox
End Class
End Namespace
