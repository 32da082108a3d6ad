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
    Friend WithEvents gbAttributes As System.Windows.Forms.GroupBox
    Friend WithEvents chkLimitToList As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMultiSelect As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbDemo As System.Windows.Forms.RadioButton
    Friend WithEvents chkDisplayAsRadioButtons As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDoNotShow As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowItems As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowDescriptions As System.Windows.Forms.RadioButton
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkDemo As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDoNotSortDescriptions As System.Windows.Forms.CheckBox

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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.rbDemo = New System.Windows.Forms.RadioButton()
        Me.chkDisplayAsRadioButtons = New System.Windows.Forms.CheckBox()
        Me.chkLimitToList = New System.Windows.Forms.CheckBox()
        Me.chkAllowMultiSelect = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDemo = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkDoNotSortDescriptions = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.rbShowDescriptions = New System.Windows.Forms.RadioButton()
        Me.rbDoNotShow = New System.Windows.Forms.RadioButton()
        Me.rbShowItems = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbAttributes.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAttributes
        '
        Me.gbAttributes.Controls.Add(Me.Label2)
        Me.gbAttributes.Controls.Add(Me.NumericUpDown1)
        Me.gbAttributes.Controls.Add(Me.rbDemo)
        Me.gbAttributes.Controls.Add(Me.chkDisplayAsRadioButtons)
        Me.gbAttributes.Controls.Add(Me.chkLimitToList)
        Me.gbAttributes.Controls.Add(Me.chkAllowMultiSelect)
        Me.gbAttributes.Controls.Add(Me.Label1)
        Me.gbAttributes.Controls.Add(Me.chkDemo)
        Me.gbAttributes.Location = New System.Drawing.Point(12, 150)
        Me.gbAttributes.Name = "gbAttributes"
        Me.gbAttributes.Size = New System.Drawing.Size(446, 132)
        Me.gbAttributes.TabIndex = 0
        Me.gbAttributes.TabStop = False
        Me.gbAttributes.Text = "Drop-down List Attributes:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(81, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Number of columns:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(200, 100)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(41, 20)
        Me.NumericUpDown1.TabIndex = 8
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbDemo
        '
        Me.rbDemo.AutoSize = True
        Me.rbDemo.Checked = True
        Me.rbDemo.Location = New System.Drawing.Point(322, 78)
        Me.rbDemo.Name = "rbDemo"
        Me.rbDemo.Size = New System.Drawing.Size(14, 13)
        Me.rbDemo.TabIndex = 5
        Me.rbDemo.TabStop = True
        Me.rbDemo.UseVisualStyleBackColor = True
        '
        'chkDisplayAsRadioButtons
        '
        Me.chkDisplayAsRadioButtons.AutoSize = True
        Me.chkDisplayAsRadioButtons.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisplayAsRadioButtons.Location = New System.Drawing.Point(27, 77)
        Me.chkDisplayAsRadioButtons.Name = "chkDisplayAsRadioButtons"
        Me.chkDisplayAsRadioButtons.Size = New System.Drawing.Size(297, 18)
        Me.chkDisplayAsRadioButtons.TabIndex = 4
        Me.chkDisplayAsRadioButtons.Text = "Display as Radio Buttons and not as a Drop-down list =>"
        Me.chkDisplayAsRadioButtons.UseVisualStyleBackColor = True
        '
        'chkLimitToList
        '
        Me.chkLimitToList.AutoSize = True
        Me.chkLimitToList.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLimitToList.Location = New System.Drawing.Point(27, 31)
        Me.chkLimitToList.Name = "chkLimitToList"
        Me.chkLimitToList.Size = New System.Drawing.Size(354, 18)
        Me.chkLimitToList.TabIndex = 2
        Me.chkLimitToList.Text = "Limit to List - Allow users to select values from the drop-down list only"
        Me.chkLimitToList.UseVisualStyleBackColor = True
        '
        'chkAllowMultiSelect
        '
        Me.chkAllowMultiSelect.AutoSize = True
        Me.chkAllowMultiSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllowMultiSelect.Location = New System.Drawing.Point(27, 54)
        Me.chkAllowMultiSelect.Name = "chkAllowMultiSelect"
        Me.chkAllowMultiSelect.Size = New System.Drawing.Size(344, 18)
        Me.chkAllowMultiSelect.TabIndex = 3
        Me.chkAllowMultiSelect.Text = "Allow Multi-select - The user can select multiple values from the list"
        Me.chkAllowMultiSelect.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(202, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 6
        '
        'chkDemo
        '
        Me.chkDemo.AutoSize = True
        Me.chkDemo.Checked = True
        Me.chkDemo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDemo.Location = New System.Drawing.Point(322, 78)
        Me.chkDemo.Name = "chkDemo"
        Me.chkDemo.Size = New System.Drawing.Size(15, 14)
        Me.chkDemo.TabIndex = 7
        Me.chkDemo.UseVisualStyleBackColor = True
        Me.chkDemo.Visible = False
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(478, 14)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(478, 43)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDoNotSortDescriptions)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.rbShowDescriptions)
        Me.GroupBox2.Controls.Add(Me.rbDoNotShow)
        Me.GroupBox2.Controls.Add(Me.rbShowItems)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 117)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Drop-down List"
        '
        'chkDoNotSortDescriptions
        '
        Me.chkDoNotSortDescriptions.AutoSize = True
        Me.chkDoNotSortDescriptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotSortDescriptions.Location = New System.Drawing.Point(76, 64)
        Me.chkDoNotSortDescriptions.Name = "chkDoNotSortDescriptions"
        Me.chkDoNotSortDescriptions.Size = New System.Drawing.Size(149, 18)
        Me.chkDoNotSortDescriptions.TabIndex = 13
        Me.chkDoNotSortDescriptions.Text = "Do Not Sort Descriptions"
        Me.chkDoNotSortDescriptions.UseVisualStyleBackColor = True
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
        'rbShowDescriptions
        '
        Me.rbShowDescriptions.AutoSize = True
        Me.rbShowDescriptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbShowDescriptions.Location = New System.Drawing.Point(27, 41)
        Me.rbShowDescriptions.Name = "rbShowDescriptions"
        Me.rbShowDescriptions.Size = New System.Drawing.Size(195, 18)
        Me.rbShowDescriptions.TabIndex = 2
        Me.rbShowDescriptions.Text = "Show Descriptions instead of items"
        Me.rbShowDescriptions.UseVisualStyleBackColor = True
        '
        'rbDoNotShow
        '
        Me.rbDoNotShow.AutoSize = True
        Me.rbDoNotShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDoNotShow.Location = New System.Drawing.Point(27, 87)
        Me.rbDoNotShow.Name = "rbDoNotShow"
        Me.rbDoNotShow.Size = New System.Drawing.Size(135, 18)
        Me.rbDoNotShow.TabIndex = 1
        Me.rbDoNotShow.Text = "Do Not Show Any List"
        Me.rbDoNotShow.UseVisualStyleBackColor = True
        '
        'rbShowItems
        '
        Me.rbShowItems.AutoSize = True
        Me.rbShowItems.Checked = True
        Me.rbShowItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbShowItems.Location = New System.Drawing.Point(27, 21)
        Me.rbShowItems.Name = "rbShowItems"
        Me.rbShowItems.Size = New System.Drawing.Size(86, 18)
        Me.rbShowItems.TabIndex = 0
        Me.rbShowItems.TabStop = True
        Me.rbShowItems.Text = "Show Items"
        Me.rbShowItems.UseVisualStyleBackColor = True
        '
        'frmDropdownList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 294)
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
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
