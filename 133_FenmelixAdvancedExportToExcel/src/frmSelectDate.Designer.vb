<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDate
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.dtFrom = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtTo = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbSpecific = New System.Windows.Forms.RadioButton()
        Me.rbCurrentQuarter = New System.Windows.Forms.RadioButton()
        Me.rbLastQuarter = New System.Windows.Forms.RadioButton()
        Me.rbLastMonth = New System.Windows.Forms.RadioButton()
        Me.rbLastWeek = New System.Windows.Forms.RadioButton()
        Me.rbCurrentMonth = New System.Windows.Forms.RadioButton()
        Me.rbCurrentWeek = New System.Windows.Forms.RadioButton()
        Me.rbYesterday = New System.Windows.Forms.RadioButton()
        Me.rbToday = New System.Windows.Forms.RadioButton()
        Me.rbDateRange = New System.Windows.Forms.RadioButton()
        Me.rbLastNote = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(435, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(435, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Chronological Sort Order:"
        '
        'cboSort
        '
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSort.FormattingEnabled = True
        Me.cboSort.Items.AddRange(New Object() {"Ascending", "Descending"})
        Me.cboSort.Location = New System.Drawing.Point(170, 174)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(154, 21)
        Me.cboSort.TabIndex = 7
        '
        'dtFrom
        '
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFrom.Location = New System.Drawing.Point(53, 140)
        Me.dtFrom.Name = "dtFrom"
        Me.dtFrom.Size = New System.Drawing.Size(104, 20)
        Me.dtFrom.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtTo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rbSpecific)
        Me.GroupBox1.Controls.Add(Me.cboSort)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.dtFrom)
        Me.GroupBox1.Controls.Add(Me.rbCurrentQuarter)
        Me.GroupBox1.Controls.Add(Me.rbLastQuarter)
        Me.GroupBox1.Controls.Add(Me.rbLastMonth)
        Me.GroupBox1.Controls.Add(Me.rbLastWeek)
        Me.GroupBox1.Controls.Add(Me.rbCurrentMonth)
        Me.GroupBox1.Controls.Add(Me.rbCurrentWeek)
        Me.GroupBox1.Controls.Add(Me.rbYesterday)
        Me.GroupBox1.Controls.Add(Me.rbToday)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(394, 208)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'dtTo
        '
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtTo.Location = New System.Drawing.Point(195, 140)
        Me.dtTo.Name = "dtTo"
        Me.dtTo.Size = New System.Drawing.Size(104, 20)
        Me.dtTo.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(167, 143)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "To"
        '
        'rbSpecific
        '
        Me.rbSpecific.AutoSize = True
        Me.rbSpecific.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSpecific.Location = New System.Drawing.Point(32, 117)
        Me.rbSpecific.Name = "rbSpecific"
        Me.rbSpecific.Size = New System.Drawing.Size(103, 18)
        Me.rbSpecific.TabIndex = 8
        Me.rbSpecific.TabStop = True
        Me.rbSpecific.Text = "Specific Dates:"
        Me.rbSpecific.UseVisualStyleBackColor = True
        '
        'rbCurrentQuarter
        '
        Me.rbCurrentQuarter.AutoSize = True
        Me.rbCurrentQuarter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentQuarter.Location = New System.Drawing.Point(32, 95)
        Me.rbCurrentQuarter.Name = "rbCurrentQuarter"
        Me.rbCurrentQuarter.Size = New System.Drawing.Size(103, 18)
        Me.rbCurrentQuarter.TabIndex = 7
        Me.rbCurrentQuarter.TabStop = True
        Me.rbCurrentQuarter.Text = "Current Quarter"
        Me.rbCurrentQuarter.UseVisualStyleBackColor = True
        '
        'rbLastQuarter
        '
        Me.rbLastQuarter.AutoSize = True
        Me.rbLastQuarter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLastQuarter.Location = New System.Drawing.Point(195, 95)
        Me.rbLastQuarter.Name = "rbLastQuarter"
        Me.rbLastQuarter.Size = New System.Drawing.Size(89, 18)
        Me.rbLastQuarter.TabIndex = 6
        Me.rbLastQuarter.TabStop = True
        Me.rbLastQuarter.Text = "Last Quarter"
        Me.rbLastQuarter.UseVisualStyleBackColor = True
        '
        'rbLastMonth
        '
        Me.rbLastMonth.AutoSize = True
        Me.rbLastMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLastMonth.Location = New System.Drawing.Point(195, 73)
        Me.rbLastMonth.Name = "rbLastMonth"
        Me.rbLastMonth.Size = New System.Drawing.Size(84, 18)
        Me.rbLastMonth.TabIndex = 5
        Me.rbLastMonth.TabStop = True
        Me.rbLastMonth.Text = "Last Month"
        Me.rbLastMonth.UseVisualStyleBackColor = True
        '
        'rbLastWeek
        '
        Me.rbLastWeek.AutoSize = True
        Me.rbLastWeek.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLastWeek.Location = New System.Drawing.Point(195, 51)
        Me.rbLastWeek.Name = "rbLastWeek"
        Me.rbLastWeek.Size = New System.Drawing.Size(83, 18)
        Me.rbLastWeek.TabIndex = 4
        Me.rbLastWeek.TabStop = True
        Me.rbLastWeek.Text = "Last Week"
        Me.rbLastWeek.UseVisualStyleBackColor = True
        '
        'rbCurrentMonth
        '
        Me.rbCurrentMonth.AutoSize = True
        Me.rbCurrentMonth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentMonth.Location = New System.Drawing.Point(32, 73)
        Me.rbCurrentMonth.Name = "rbCurrentMonth"
        Me.rbCurrentMonth.Size = New System.Drawing.Size(98, 18)
        Me.rbCurrentMonth.TabIndex = 3
        Me.rbCurrentMonth.TabStop = True
        Me.rbCurrentMonth.Text = "Current Month"
        Me.rbCurrentMonth.UseVisualStyleBackColor = True
        '
        'rbCurrentWeek
        '
        Me.rbCurrentWeek.AutoSize = True
        Me.rbCurrentWeek.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCurrentWeek.Location = New System.Drawing.Point(32, 51)
        Me.rbCurrentWeek.Name = "rbCurrentWeek"
        Me.rbCurrentWeek.Size = New System.Drawing.Size(97, 18)
        Me.rbCurrentWeek.TabIndex = 2
        Me.rbCurrentWeek.TabStop = True
        Me.rbCurrentWeek.Text = "Current Week"
        Me.rbCurrentWeek.UseVisualStyleBackColor = True
        '
        'rbYesterday
        '
        Me.rbYesterday.AutoSize = True
        Me.rbYesterday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbYesterday.Location = New System.Drawing.Point(195, 29)
        Me.rbYesterday.Name = "rbYesterday"
        Me.rbYesterday.Size = New System.Drawing.Size(78, 18)
        Me.rbYesterday.TabIndex = 1
        Me.rbYesterday.TabStop = True
        Me.rbYesterday.Text = "Yesterday"
        Me.rbYesterday.UseVisualStyleBackColor = True
        '
        'rbToday
        '
        Me.rbToday.AutoSize = True
        Me.rbToday.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbToday.Location = New System.Drawing.Point(32, 29)
        Me.rbToday.Name = "rbToday"
        Me.rbToday.Size = New System.Drawing.Size(61, 18)
        Me.rbToday.TabIndex = 0
        Me.rbToday.TabStop = True
        Me.rbToday.Text = "Today"
        Me.rbToday.UseVisualStyleBackColor = True
        '
        'rbDateRange
        '
        Me.rbDateRange.AutoSize = True
        Me.rbDateRange.Checked = True
        Me.rbDateRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbDateRange.Location = New System.Drawing.Point(18, 8)
        Me.rbDateRange.Name = "rbDateRange"
        Me.rbDateRange.Size = New System.Drawing.Size(89, 18)
        Me.rbDateRange.TabIndex = 12
        Me.rbDateRange.TabStop = True
        Me.rbDateRange.Text = "Date Range"
        Me.rbDateRange.UseVisualStyleBackColor = True
        '
        'rbLastNote
        '
        Me.rbLastNote.AutoSize = True
        Me.rbLastNote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLastNote.Location = New System.Drawing.Point(12, 226)
        Me.rbLastNote.Name = "rbLastNote"
        Me.rbLastNote.Size = New System.Drawing.Size(228, 18)
        Me.rbLastNote.TabIndex = 13
        Me.rbLastNote.Text = "Last Note Only (max. one note per record)"
        Me.rbLastNote.UseVisualStyleBackColor = True
        '
        'frmSelectDate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(530, 255)
        Me.Controls.Add(Me.rbLastNote)
        Me.Controls.Add(Me.rbDateRange)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDate"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Date Range"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents cboSort As ComboBox
    Friend WithEvents dtFrom As DateTimePicker
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbCurrentWeek As RadioButton
    Friend WithEvents rbYesterday As RadioButton
    Friend WithEvents rbToday As RadioButton
    Friend WithEvents dtTo As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents rbSpecific As RadioButton
    Friend WithEvents rbCurrentQuarter As RadioButton
    Friend WithEvents rbLastQuarter As RadioButton
    Friend WithEvents rbLastMonth As RadioButton
    Friend WithEvents rbLastWeek As RadioButton
    Friend WithEvents rbCurrentMonth As RadioButton
    Friend WithEvents rbDateRange As RadioButton
    Friend WithEvents rbLastNote As RadioButton
End Class
