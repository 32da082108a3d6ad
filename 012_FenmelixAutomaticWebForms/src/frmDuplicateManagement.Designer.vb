<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicateManagement
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnImportAnyway = New System.Windows.Forms.Button()
        Me.btnNoImport = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbWhichCouldBe = New System.Windows.Forms.Label()
        Me.lvwDuplicates = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuIdentify = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateWithResult = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lvwRecord = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lbIdentify = New System.Windows.Forms.Label()
        Me.btnCompare = New System.Windows.Forms.Button()
        Me.btnReplacement = New System.Windows.Forms.Button()
        Me.btnUpdateWithResult = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnImportAnyway
        '
        Me.btnImportAnyway.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImportAnyway.Location = New System.Drawing.Point(412, 24)
        Me.btnImportAnyway.Name = "btnImportAnyway"
        Me.btnImportAnyway.Size = New System.Drawing.Size(123, 23)
        Me.btnImportAnyway.TabIndex = 1
        Me.btnImportAnyway.Text = "Import Anyway"
        Me.btnImportAnyway.UseVisualStyleBackColor = True
        '
        'btnNoImport
        '
        Me.btnNoImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoImport.Location = New System.Drawing.Point(412, 54)
        Me.btnNoImport.Name = "btnNoImport"
        Me.btnNoImport.Size = New System.Drawing.Size(123, 23)
        Me.btnNoImport.TabIndex = 2
        Me.btnNoImport.Text = "Do Not Import"
        Me.btnNoImport.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Trying to import:"
        '
        'lbWhichCouldBe
        '
        Me.lbWhichCouldBe.AutoSize = True
        Me.lbWhichCouldBe.Location = New System.Drawing.Point(12, 96)
        Me.lbWhichCouldBe.Name = "lbWhichCouldBe"
        Me.lbWhichCouldBe.Size = New System.Drawing.Size(152, 13)
        Me.lbWhichCouldBe.TabIndex = 5
        Me.lbWhichCouldBe.Text = "Which could be a duplicate of:"
        '
        'lvwDuplicates
        '
        Me.lvwDuplicates.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwDuplicates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwDuplicates.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvwDuplicates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lvwDuplicates.FullRowSelect = True
        Me.lvwDuplicates.GridLines = True
        Me.lvwDuplicates.Location = New System.Drawing.Point(12, 113)
        Me.lvwDuplicates.Name = "lvwDuplicates"
        Me.lvwDuplicates.Size = New System.Drawing.Size(385, 186)
        Me.lvwDuplicates.SmallImageList = Me.ImageList1
        Me.lvwDuplicates.TabIndex = 8
        Me.lvwDuplicates.UseCompatibleStateImageBehavior = False
        Me.lvwDuplicates.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 120
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIdentify, Me.mnuUpdateWithResult})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(210, 48)
        '
        'mnuIdentify
        '
        Me.mnuIdentify.Name = "mnuIdentify"
        Me.mnuIdentify.Size = New System.Drawing.Size(209, 22)
        Me.mnuIdentify.Text = "Identify as Replacement"
        '
        'mnuUpdateWithResult
        '
        Me.mnuUpdateWithResult.Name = "mnuUpdateWithResult"
        Me.mnuUpdateWithResult.Size = New System.Drawing.Size(209, 22)
        Me.mnuUpdateWithResult.Text = "Update with Form Results"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(413, 84)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(123, 26)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Do Not Import Now"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lvwRecord
        '
        Me.lvwRecord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwRecord.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvwRecord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lvwRecord.FullRowSelect = True
        Me.lvwRecord.GridLines = True
        Me.lvwRecord.Location = New System.Drawing.Point(12, 25)
        Me.lvwRecord.Name = "lvwRecord"
        Me.lvwRecord.Size = New System.Drawing.Size(385, 67)
        Me.lvwRecord.SmallImageList = Me.ImageList1
        Me.lvwRecord.TabIndex = 10
        Me.lvwRecord.UseCompatibleStateImageBehavior = False
        Me.lvwRecord.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 120
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Width = 120
        '
        'lbIdentify
        '
        Me.lbIdentify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbIdentify.Location = New System.Drawing.Point(9, 314)
        Me.lbIdentify.Name = "lbIdentify"
        Me.lbIdentify.Size = New System.Drawing.Size(523, 42)
        Me.lbIdentify.TabIndex = 11
        Me.lbIdentify.Text = "In case you don't want to import the form result and it is tied to other form resu" & _
            "lts," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "select an item in the Duplicate List and click ""Set as replacement""."
        Me.lbIdentify.Visible = False
        '
        'btnCompare
        '
        Me.btnCompare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompare.Location = New System.Drawing.Point(413, 166)
        Me.btnCompare.Name = "btnCompare"
        Me.btnCompare.Size = New System.Drawing.Size(123, 23)
        Me.btnCompare.TabIndex = 12
        Me.btnCompare.Text = "Compare..."
        Me.btnCompare.UseVisualStyleBackColor = True
        '
        'btnReplacement
        '
        Me.btnReplacement.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplacement.Location = New System.Drawing.Point(413, 224)
        Me.btnReplacement.Name = "btnReplacement"
        Me.btnReplacement.Size = New System.Drawing.Size(123, 23)
        Me.btnReplacement.TabIndex = 13
        Me.btnReplacement.Text = "Set as Replacement"
        Me.btnReplacement.UseVisualStyleBackColor = True
        '
        'btnUpdateWithResult
        '
        Me.btnUpdateWithResult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateWithResult.Location = New System.Drawing.Point(413, 195)
        Me.btnUpdateWithResult.Name = "btnUpdateWithResult"
        Me.btnUpdateWithResult.Size = New System.Drawing.Size(123, 23)
        Me.btnUpdateWithResult.TabIndex = 14
        Me.btnUpdateWithResult.Text = "Update with Result"
        Me.btnUpdateWithResult.UseVisualStyleBackColor = True
        '
        'frmDuplicateManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 365)
        Me.Controls.Add(Me.lbIdentify)
        Me.Controls.Add(Me.btnUpdateWithResult)
        Me.Controls.Add(Me.btnCompare)
        Me.Controls.Add(Me.btnReplacement)
        Me.Controls.Add(Me.lvwRecord)
        Me.Controls.Add(Me.lvwDuplicates)
        Me.Controls.Add(Me.lbWhichCouldBe)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnImportAnyway)
        Me.Controls.Add(Me.btnNoImport)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(553, 307)
        Me.Name = "frmDuplicateManagement"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Duplicate Management"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnImportAnyway As System.Windows.Forms.Button
    Friend WithEvents btnNoImport As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbWhichCouldBe As System.Windows.Forms.Label
    Friend WithEvents lvwDuplicates As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lvwRecord As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbIdentify As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuIdentify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCompare As System.Windows.Forms.Button
    Friend WithEvents btnReplacement As System.Windows.Forms.Button
    Friend WithEvents mnuUpdateWithResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUpdateWithResult As System.Windows.Forms.Button
End Class
