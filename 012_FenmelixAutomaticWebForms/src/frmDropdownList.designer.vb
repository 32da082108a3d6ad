<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDropdownList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDropdownList))
        Me.gbAttributes = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.chkDisplayAsRadioButtons = New System.Windows.Forms.CheckBox()
        Me.chkLimitToList = New System.Windows.Forms.CheckBox()
        Me.chkAllowMultiSelect = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbShowDescriptions = New System.Windows.Forms.RadioButton()
        Me.rbDoNotShow = New System.Windows.Forms.RadioButton()
        Me.rbShowItems = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbAttributes.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAttributes
        '
        Me.gbAttributes.Controls.Add(Me.RadioButton1)
        Me.gbAttributes.Controls.Add(Me.chkDisplayAsRadioButtons)
        Me.gbAttributes.Controls.Add(Me.chkLimitToList)
        Me.gbAttributes.Controls.Add(Me.chkAllowMultiSelect)
        Me.gbAttributes.Controls.Add(Me.Label1)
        Me.gbAttributes.Location = New System.Drawing.Point(12, 107)
        Me.gbAttributes.Name = "gbAttributes"
        Me.gbAttributes.Size = New System.Drawing.Size(446, 124)
        Me.gbAttributes.TabIndex = 0
        Me.gbAttributes.TabStop = False
        Me.gbAttributes.Text = "Drop-down List Attributes:"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(375, 58)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton1.TabIndex = 5
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'chkDisplayAsRadioButtons
        '
        Me.chkDisplayAsRadioButtons.AutoSize = True
        Me.chkDisplayAsRadioButtons.Location = New System.Drawing.Point(79, 57)
        Me.chkDisplayAsRadioButtons.Name = "chkDisplayAsRadioButtons"
        Me.chkDisplayAsRadioButtons.Size = New System.Drawing.Size(291, 17)
        Me.chkDisplayAsRadioButtons.TabIndex = 4
        Me.chkDisplayAsRadioButtons.Text = "Display as Radio Buttons and not as a Drop-down list =>"
        Me.chkDisplayAsRadioButtons.UseVisualStyleBackColor = True
        '
        'chkLimitToList
        '
        Me.chkLimitToList.AutoSize = True
        Me.chkLimitToList.Location = New System.Drawing.Point(27, 31)
        Me.chkLimitToList.Name = "chkLimitToList"
        Me.chkLimitToList.Size = New System.Drawing.Size(348, 17)
        Me.chkLimitToList.TabIndex = 2
        Me.chkLimitToList.Text = "Limit to List - Allow users to select values from the drop-down list only"
        Me.chkLimitToList.UseVisualStyleBackColor = True
        '
        'chkAllowMultiSelect
        '
        Me.chkAllowMultiSelect.AutoSize = True
        Me.chkAllowMultiSelect.Location = New System.Drawing.Point(27, 94)
        Me.chkAllowMultiSelect.Name = "chkAllowMultiSelect"
        Me.chkAllowMultiSelect.Size = New System.Drawing.Size(338, 17)
        Me.chkAllowMultiSelect.TabIndex = 3
        Me.chkAllowMultiSelect.Text = "Allow Multi-select - The user can select multiple values from the list"
        Me.chkAllowMultiSelect.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(254, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 6
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(478, 14)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(478, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.rbShowDescriptions)
        Me.GroupBox2.Controls.Add(Me.rbDoNotShow)
        Me.GroupBox2.Controls.Add(Me.rbShowItems)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 87)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Drop-down List"
        '
        'rbShowDescriptions
        '
        Me.rbShowDescriptions.AutoSize = True
        Me.rbShowDescriptions.Location = New System.Drawing.Point(27, 41)
        Me.rbShowDescriptions.Name = "rbShowDescriptions"
        Me.rbShowDescriptions.Size = New System.Drawing.Size(189, 17)
        Me.rbShowDescriptions.TabIndex = 2
        Me.rbShowDescriptions.Text = "Show Descriptions instead of items"
        Me.rbShowDescriptions.UseVisualStyleBackColor = True
        '
        'rbDoNotShow
        '
        Me.rbDoNotShow.AutoSize = True
        Me.rbDoNotShow.Location = New System.Drawing.Point(27, 61)
        Me.rbDoNotShow.Name = "rbDoNotShow"
        Me.rbDoNotShow.Size = New System.Drawing.Size(129, 17)
        Me.rbDoNotShow.TabIndex = 1
        Me.rbDoNotShow.Text = "Do Not Show Any List"
        Me.rbDoNotShow.UseVisualStyleBackColor = True
        '
        'rbShowItems
        '
        Me.rbShowItems.AutoSize = True
        Me.rbShowItems.Checked = True
        Me.rbShowItems.Location = New System.Drawing.Point(27, 21)
        Me.rbShowItems.Name = "rbShowItems"
        Me.rbShowItems.Size = New System.Drawing.Size(80, 17)
        Me.rbShowItems.TabIndex = 0
        Me.rbShowItems.TabStop = True
        Me.rbShowItems.Text = "Show Items"
        Me.rbShowItems.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.Location = New System.Drawing.Point(222, 39)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 25)
        Me.Label18.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Label18, "Items without description will not be displayed.")
        '
        'frmDropdownList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 252)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gbAttributes)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDropdownList"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Drop-down List"
        Me.gbAttributes.ResumeLayout(False)
        Me.gbAttributes.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbAttributes As System.Windows.Forms.GroupBox
    Friend WithEvents chkLimitToList As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMultiSelect As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkDisplayAsRadioButtons As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDoNotShow As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowItems As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowDescriptions As System.Windows.Forms.RadioButton
    Private WithEvents Label18 As System.Windows.Forms.Label

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
