<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldMapping
    Inherits System.Windows.Forms.Form

    'Form kadona overrides dispose kanggo mbusak komponèn.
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
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboACTFieldSourceVirtual = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.cboFloating = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.ListView1 = New Fenmelix.ACTExpo.ListViewWithScrollEvent
        Me.hColSource = New System.Windows.Forms.ColumnHeader
        Me.hColTarget = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(372, 26)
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
        Me.btnCancel.Location = New System.Drawing.Point(372, 55)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboACTFieldSourceVirtual
        '
        Me.cboACTFieldSourceVirtual.CustomTableName = Nothing
        Me.cboACTFieldSourceVirtual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboACTFieldSourceVirtual.FormattingEnabled = True
        Me.cboACTFieldSourceVirtual.HideReadonly = false
        Me.cboACTFieldSourceVirtual.Location = New System.Drawing.Point(343, 160)
        Me.cboACTFieldSourceVirtual.Name = "cboACTFieldSourceVirtual"
        Me.cboACTFieldSourceVirtual.ShowAnnualEventFields = true
        Me.cboACTFieldSourceVirtual.ShowCalculatedFields = true
        Me.cboACTFieldSourceVirtual.ShowCharacterFields = true
        Me.cboACTFieldSourceVirtual.ShowCurrencyFields = true
        Me.cboACTFieldSourceVirtual.ShowDateFields = true
        Me.cboACTFieldSourceVirtual.ShowDateTimeFields = true
        Me.cboACTFieldSourceVirtual.ShowDecimalFields = true
        Me.cboACTFieldSourceVirtual.ShowDropDownFieldsOnly = false
        Me.cboACTFieldSourceVirtual.ShowEMailFields = true
        Me.cboACTFieldSourceVirtual.ShowInitialCapsFields = true
        Me.cboACTFieldSourceVirtual.ShowLowercaseFields = true
        Me.cboACTFieldSourceVirtual.ShowMemoFields = true
        Me.cboACTFieldSourceVirtual.ShowNumberFields = true
        Me.cboACTFieldSourceVirtual.ShowPhoneFields = true
        Me.cboACTFieldSourceVirtual.ShowPictureFields = true
        Me.cboACTFieldSourceVirtual.ShowRecordManagerField = false
        Me.cboACTFieldSourceVirtual.ShowTimeFields = true
        Me.cboACTFieldSourceVirtual.ShowUppercaseFields = true
        Me.cboACTFieldSourceVirtual.ShowURLFields = true
        Me.cboACTFieldSourceVirtual.ShowWithoutDropDownFieldsOnly = false
        Me.cboACTFieldSourceVirtual.ShowYesNoFields = true
        Me.cboACTFieldSourceVirtual.Size = New System.Drawing.Size(121, 21)
        Me.cboACTFieldSourceVirtual.Sorted = true
        Me.cboACTFieldSourceVirtual.TabIndex = 4
        Me.cboACTFieldSourceVirtual.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        Me.cboACTFieldSourceVirtual.Visible = false
        '
        'cboFloating
        '
        Me.cboFloating.CustomTableName = Nothing
        Me.cboFloating.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFloating.FormattingEnabled = True
        Me.cboFloating.HideReadonly = true
        Me.cboFloating.Location = New System.Drawing.Point(343, 133)
        Me.cboFloating.Name = "cboFloating"
        Me.cboFloating.ShowAnnualEventFields = true
        Me.cboFloating.ShowCalculatedFields = true
        Me.cboFloating.ShowCharacterFields = true
        Me.cboFloating.ShowCurrencyFields = true
        Me.cboFloating.ShowDateFields = true
        Me.cboFloating.ShowDateTimeFields = true
        Me.cboFloating.ShowDecimalFields = true
        Me.cboFloating.ShowDropDownFieldsOnly = false
        Me.cboFloating.ShowEMailFields = true
        Me.cboFloating.ShowInitialCapsFields = true
        Me.cboFloating.ShowLowercaseFields = true
        Me.cboFloating.ShowMemoFields = true
        Me.cboFloating.ShowNumberFields = true
        Me.cboFloating.ShowPhoneFields = true
        Me.cboFloating.ShowPictureFields = true
        Me.cboFloating.ShowRecordManagerField = false
        Me.cboFloating.ShowTimeFields = true
        Me.cboFloating.ShowUppercaseFields = true
        Me.cboFloating.ShowURLFields = true
        Me.cboFloating.ShowWithoutDropDownFieldsOnly = false
        Me.cboFloating.ShowYesNoFields = true
        Me.cboFloating.Size = New System.Drawing.Size(121, 21)
        Me.cboFloating.Sorted = true
        Me.cboFloating.TabIndex = 1
        Me.cboFloating.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        Me.cboFloating.Visible = false
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.hColSource, Me.hColTarget})
        Me.ListView1.FullRowSelect = true
        Me.ListView1.GridLines = true
        Me.ListView1.HideSelection = false
        Me.ListView1.Location = New System.Drawing.Point(12, 26)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(345, 422)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = false
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'hColSource
        '
        Me.hColSource.Text = "Source Field"
        Me.hColSource.Width = 160
        '
        'hColTarget
        '
        Me.hColTarget.Text = "Target Field"
        Me.hColTarget.Width = 160
        '
        'frmFieldMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 463)
        Me.Controls.Add(Me.cboACTFieldSourceVirtual)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboFloating)
        Me.Controls.Add(Me.ListView1)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(475, 304)
        Me.Name = "frmFieldMapping"
        Me.ShowIcon = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Field Mapping"
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents ListView1 As Fenmelix.ACTExpo.ListViewWithScrollEvent
    Friend WithEvents hColSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents hColTarget As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboFloating As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboACTFieldSourceVirtual As Fenmelix.ACTExpo.Controls.CboACTFields

End Class
