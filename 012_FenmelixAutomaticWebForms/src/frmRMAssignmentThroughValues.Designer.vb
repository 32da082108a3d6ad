<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMAssignmentThroughValues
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
        Me.cboFloating = New Fenmelix.ACTExpo.Controls.cboACTUsers
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvw = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cboUserDefault = New Fenmelix.ACTExpo.Controls.cboACTUsers
        Me.lbDefaultRM = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboFloating
        '
        Me.cboFloating.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloating.FormattingEnabled = True
        Me.cboFloating.Location = New System.Drawing.Point(231, 293)
        Me.cboFloating.Name = "cboFloating"
        Me.cboFloating.ShowActiveUsers = True
        Me.cboFloating.ShowAdministratorRole = True
        Me.cboFloating.ShowBrowseRole = True
        Me.cboFloating.ShowInactiveUsers = True
        Me.cboFloating.ShowManagerRole = True
        Me.cboFloating.ShowRestrictedRole = True
        Me.cboFloating.ShowStandardRole = True
        Me.cboFloating.Size = New System.Drawing.Size(121, 21)
        Me.cboFloating.Sorted = True
        Me.cboFloating.TabIndex = 0
        Me.cboFloating.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'lvw
        '
        Me.lvw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvw.FullRowSelect = True
        Me.lvw.GridLines = True
        Me.lvw.Location = New System.Drawing.Point(25, 24)
        Me.lvw.MultiSelect = False
        Me.lvw.Name = "lvw"
        Me.lvw.Size = New System.Drawing.Size(327, 281)
        Me.lvw.SmallImageList = Me.ImageList1
        Me.lvw.TabIndex = 3
        Me.lvw.UseCompatibleStateImageBehavior = False
        Me.lvw.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Field Value"
        Me.ColumnHeader1.Width = 161
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Record Manager"
        Me.ColumnHeader2.Width = 138
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(369, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(369, 25)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 24
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cboUserDefault
        '
        Me.cboUserDefault.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserDefault.FormattingEnabled = True
        Me.cboUserDefault.Location = New System.Drawing.Point(188, 331)
        Me.cboUserDefault.Name = "cboUserDefault"
        Me.cboUserDefault.ShowActiveUsers = True
        Me.cboUserDefault.ShowAdministratorRole = True
        Me.cboUserDefault.ShowBrowseRole = True
        Me.cboUserDefault.ShowInactiveUsers = True
        Me.cboUserDefault.ShowManagerRole = True
        Me.cboUserDefault.ShowRestrictedRole = True
        Me.cboUserDefault.ShowStandardRole = True
        Me.cboUserDefault.Size = New System.Drawing.Size(164, 21)
        Me.cboUserDefault.Sorted = True
        Me.cboUserDefault.TabIndex = 26
        '
        'lbDefaultRM
        '
        Me.lbDefaultRM.AutoSize = True
        Me.lbDefaultRM.Location = New System.Drawing.Point(32, 334)
        Me.lbDefaultRM.Name = "lbDefaultRM"
        Me.lbDefaultRM.Size = New System.Drawing.Size(127, 13)
        Me.lbDefaultRM.TabIndex = 27
        Me.lbDefaultRM.Text = "Default Record Manager:"
        '
        'frmRMAssignmentThroughValues
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 376)
        Me.Controls.Add(Me.lbDefaultRM)
        Me.Controls.Add(Me.cboUserDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lvw)
        Me.Controls.Add(Me.cboFloating)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRMAssignmentThroughValues"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Record Manager Assignment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboFloating As Fenmelix.ACTExpo.Controls.cboACTUsers
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lvw As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cboUserDefault As Fenmelix.ACTExpo.Controls.cboACTUsers
    Friend WithEvents lbDefaultRM As System.Windows.Forms.Label
End Class
