<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmReschedule
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReschedule))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtNewDate = New System.Windows.Forms.DateTimePicker()
        Me.rbDateCustom = New System.Windows.Forms.RadioButton()
        Me.rbDateToday = New System.Windows.Forms.RadioButton()
        Me.rbDateTomorrow = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dtTime = New System.Windows.Forms.DateTimePicker()
        Me.rbTimeNew = New System.Windows.Forms.RadioButton()
        Me.rbTimeSame = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New ACTExpo.Controls.RemoteLinkedLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(247, 43)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(247, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(335, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtNewDate)
        Me.GroupBox1.Controls.Add(Me.rbDateCustom)
        Me.GroupBox1.Controls.Add(Me.rbDateToday)
        Me.GroupBox1.Controls.Add(Me.rbDateTomorrow)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(218, 113)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Change Date to:"
        '
        'dtNewDate
        '
        Me.dtNewDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtNewDate.Location = New System.Drawing.Point(46, 74)
        Me.dtNewDate.Name = "dtNewDate"
        Me.dtNewDate.Size = New System.Drawing.Size(94, 20)
        Me.dtNewDate.TabIndex = 3
        '
        'rbDateCustom
        '
        Me.rbDateCustom.AutoSize = True
        Me.rbDateCustom.Location = New System.Drawing.Point(26, 76)
        Me.rbDateCustom.Name = "rbDateCustom"
        Me.rbDateCustom.Size = New System.Drawing.Size(14, 13)
        Me.rbDateCustom.TabIndex = 2
        Me.rbDateCustom.UseVisualStyleBackColor = True
        '
        'rbDateToday
        '
        Me.rbDateToday.AutoSize = True
        Me.rbDateToday.Checked = True
        Me.rbDateToday.Location = New System.Drawing.Point(26, 26)
        Me.rbDateToday.Name = "rbDateToday"
        Me.rbDateToday.Size = New System.Drawing.Size(55, 17)
        Me.rbDateToday.TabIndex = 1
        Me.rbDateToday.TabStop = True
        Me.rbDateToday.Text = "Today"
        Me.rbDateToday.UseVisualStyleBackColor = True
        '
        'rbDateTomorrow
        '
        Me.rbDateTomorrow.AutoSize = True
        Me.rbDateTomorrow.Location = New System.Drawing.Point(26, 51)
        Me.rbDateTomorrow.Name = "rbDateTomorrow"
        Me.rbDateTomorrow.Size = New System.Drawing.Size(72, 17)
        Me.rbDateTomorrow.TabIndex = 0
        Me.rbDateTomorrow.Text = "Tomorrow"
        Me.rbDateTomorrow.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dtTime)
        Me.GroupBox2.Controls.Add(Me.rbTimeNew)
        Me.GroupBox2.Controls.Add(Me.rbTimeSame)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(218, 90)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Time:"
        '
        'dtTime
        '
        Me.dtTime.CustomFormat = "hh:mm tt"
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTime.Location = New System.Drawing.Point(46, 53)
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.dtTime.Size = New System.Drawing.Size(94, 20)
        Me.dtTime.TabIndex = 4
        '
        'rbTimeNew
        '
        Me.rbTimeNew.AutoSize = True
        Me.rbTimeNew.Location = New System.Drawing.Point(26, 55)
        Me.rbTimeNew.Name = "rbTimeNew"
        Me.rbTimeNew.Size = New System.Drawing.Size(14, 13)
        Me.rbTimeNew.TabIndex = 3
        Me.rbTimeNew.UseVisualStyleBackColor = True
        '
        'rbTimeSame
        '
        Me.rbTimeSame.AutoSize = True
        Me.rbTimeSame.Checked = True
        Me.rbTimeSame.Location = New System.Drawing.Point(26, 30)
        Me.rbTimeSame.Name = "rbTimeSame"
        Me.rbTimeSame.Size = New System.Drawing.Size(78, 17)
        Me.rbTimeSame.TabIndex = 2
        Me.rbTimeSame.TabStop = True
        Me.rbTimeSame.Text = "Same Time"
        Me.rbTimeSame.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 251)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(194, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "NOTE: Recurring activities are skipped."
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(13, 273)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(170, 12)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        '
        'frmReschedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 295)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReschedule"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reschedule"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dtNewDate As DateTimePicker
    Friend WithEvents rbDateCustom As RadioButton
    Friend WithEvents rbDateToday As RadioButton
    Friend WithEvents rbDateTomorrow As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rbTimeNew As RadioButton
    Friend WithEvents rbTimeSame As RadioButton
    Friend WithEvents dtTime As DateTimePicker
    Friend WithEvents Label1 As Label
    Friend WithEvents LinkLabel1 As ACTExpo.Controls.RemoteLinkedLabel
End Class
