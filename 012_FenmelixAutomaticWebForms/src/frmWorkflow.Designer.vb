<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkflow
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
        Me.lvw = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbComment = New System.Windows.Forms.Label()
        Me.cboFloating = New System.Windows.Forms.ComboBox()
        Me.lbLastFieldName = New System.Windows.Forms.Label()
        Me.cboPagesNext = New System.Windows.Forms.ComboBox()
        Me.lbNextPage = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvw
        '
        Me.lvw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvw.FullRowSelect = True
        Me.lvw.GridLines = True
        Me.lvw.Location = New System.Drawing.Point(21, 63)
        Me.lvw.MultiSelect = False
        Me.lvw.Name = "lvw"
        Me.lvw.Size = New System.Drawing.Size(379, 281)
        Me.lvw.SmallImageList = Me.ImageList1
        Me.lvw.TabIndex = 2
        Me.lvw.UseCompatibleStateImageBehavior = False
        Me.lvw.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "If Field Value Equals"
        Me.ColumnHeader1.Width = 161
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Then Continue To"
        Me.ColumnHeader2.Width = 187
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(221, 368)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(128, 368)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lbComment
        '
        Me.lbComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComment.Location = New System.Drawing.Point(21, 106)
        Me.lbComment.Name = "lbComment"
        Me.lbComment.Size = New System.Drawing.Size(379, 70)
        Me.lbComment.TabIndex = 24
        Me.lbComment.Text = "lbFieldName"
        '
        'cboFloating
        '
        Me.cboFloating.FormattingEnabled = True
        Me.cboFloating.Location = New System.Drawing.Point(300, 397)
        Me.cboFloating.Name = "cboFloating"
        Me.cboFloating.Size = New System.Drawing.Size(121, 21)
        Me.cboFloating.TabIndex = 25
        Me.cboFloating.Visible = False
        '
        'lbLastFieldName
        '
        Me.lbLastFieldName.AutoSize = True
        Me.lbLastFieldName.Location = New System.Drawing.Point(82, 33)
        Me.lbLastFieldName.Name = "lbLastFieldName"
        Me.lbLastFieldName.Size = New System.Drawing.Size(85, 13)
        Me.lbLastFieldName.TabIndex = 26
        Me.lbLastFieldName.Text = "lbLastFieldName"
        '
        'cboPagesNext
        '
        Me.cboPagesNext.FormattingEnabled = True
        Me.cboPagesNext.Location = New System.Drawing.Point(100, 182)
        Me.cboPagesNext.Name = "cboPagesNext"
        Me.cboPagesNext.Size = New System.Drawing.Size(300, 21)
        Me.cboPagesNext.TabIndex = 27
        Me.cboPagesNext.Visible = False
        '
        'lbNextPage
        '
        Me.lbNextPage.AutoSize = True
        Me.lbNextPage.Location = New System.Drawing.Point(21, 185)
        Me.lbNextPage.Name = "lbNextPage"
        Me.lbNextPage.Size = New System.Drawing.Size(59, 13)
        Me.lbNextPage.TabIndex = 28
        Me.lbNextPage.Text = "Next page:"
        Me.lbNextPage.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Last Field:"
        '
        'frmWorkflow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 421)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbLastFieldName)
        Me.Controls.Add(Me.cboFloating)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lvw)
        Me.Controls.Add(Me.lbComment)
        Me.Controls.Add(Me.cboPagesNext)
        Me.Controls.Add(Me.lbNextPage)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWorkflow"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Conditional Branches"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvw As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbComment As System.Windows.Forms.Label
    Friend WithEvents cboFloating As System.Windows.Forms.ComboBox
    Friend WithEvents lbLastFieldName As System.Windows.Forms.Label
    Friend WithEvents cboPagesNext As System.Windows.Forms.ComboBox
    Friend WithEvents lbNextPage As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
