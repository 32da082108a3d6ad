<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddFormSeries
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboForm1 = New System.Windows.Forms.ComboBox()
        Me.cboForm2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboForm3 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt1To2Link = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt2To3Link = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnRelationship1to3 = New System.Windows.Forms.Button()
        Me.btnRelationship1to2 = New System.Windows.Forms.Button()
        Me.pnTransition2 = New System.Windows.Forms.Panel()
        Me.rb2to3Optional = New System.Windows.Forms.RadioButton()
        Me.rb2to3Automatic = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnTransition1 = New System.Windows.Forms.Panel()
        Me.rb1to2Optional = New System.Windows.Forms.RadioButton()
        Me.rb1to2Automatic = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tcWizard = New System.Windows.Forms.TabControl()
        Me.P1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnCredentials = New System.Windows.Forms.Button()
        Me.rbPrivateAccess = New System.Windows.Forms.RadioButton()
        Me.rbPublicAccess = New System.Windows.Forms.RadioButton()
        Me.P2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLastFormLoopText = New System.Windows.Forms.TextBox()
        Me.chkLastFormLoop = New System.Windows.Forms.CheckBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lbDesc = New System.Windows.Forms.Label()
        Me.lbtitle = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.pnTransition2.SuspendLayout()
        Me.pnTransition1.SuspendLayout()
        Me.tcWizard.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.P2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(496, 458)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Series Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(41, 50)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(223, 20)
        Me.txtName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Form 1:"
        '
        'cboForm1
        '
        Me.cboForm1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForm1.FormattingEnabled = True
        Me.cboForm1.Location = New System.Drawing.Point(10, 44)
        Me.cboForm1.Name = "cboForm1"
        Me.cboForm1.Size = New System.Drawing.Size(167, 21)
        Me.cboForm1.TabIndex = 0
        '
        'cboForm2
        '
        Me.cboForm2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForm2.Enabled = False
        Me.cboForm2.FormattingEnabled = True
        Me.cboForm2.Location = New System.Drawing.Point(10, 119)
        Me.cboForm2.Name = "cboForm2"
        Me.cboForm2.Size = New System.Drawing.Size(167, 21)
        Me.cboForm2.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Form 2:"
        '
        'cboForm3
        '
        Me.cboForm3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForm3.Enabled = False
        Me.cboForm3.FormattingEnabled = True
        Me.cboForm3.Location = New System.Drawing.Point(10, 191)
        Me.cboForm3.Name = "cboForm3"
        Me.cboForm3.Size = New System.Drawing.Size(167, 21)
        Me.cboForm3.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 174)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Form 3 (optional):"
        '
        'txt1To2Link
        '
        Me.txt1To2Link.Enabled = False
        Me.txt1To2Link.Location = New System.Drawing.Point(370, 45)
        Me.txt1To2Link.Name = "txt1To2Link"
        Me.txt1To2Link.Size = New System.Drawing.Size(167, 20)
        Me.txt1To2Link.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(367, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Transition Link Text:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(367, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Transition Link Text:"
        '
        'txt2To3Link
        '
        Me.txt2To3Link.Enabled = False
        Me.txt2To3Link.Location = New System.Drawing.Point(370, 120)
        Me.txt2To3Link.Name = "txt2To3Link"
        Me.txt2To3Link.Size = New System.Drawing.Size(167, 20)
        Me.txt2To3Link.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnRelationship1to3)
        Me.GroupBox1.Controls.Add(Me.btnRelationship1to2)
        Me.GroupBox1.Controls.Add(Me.pnTransition2)
        Me.GroupBox1.Controls.Add(Me.pnTransition1)
        Me.GroupBox1.Controls.Add(Me.txt1To2Link)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt2To3Link)
        Me.GroupBox1.Controls.Add(Me.cboForm1)
        Me.GroupBox1.Controls.Add(Me.cboForm3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboForm2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(36, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 232)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Series"
        '
        'btnRelationship1to3
        '
        Me.btnRelationship1to3.Location = New System.Drawing.Point(370, 203)
        Me.btnRelationship1to3.Name = "btnRelationship1to3"
        Me.btnRelationship1to3.Size = New System.Drawing.Size(167, 23)
        Me.btnRelationship1to3.TabIndex = 20
        Me.btnRelationship1to3.Text = "Relationship Form 1/Form 3..."
        Me.btnRelationship1to3.UseVisualStyleBackColor = True
        Me.btnRelationship1to3.Visible = False
        '
        'btnRelationship1to2
        '
        Me.btnRelationship1to2.Location = New System.Drawing.Point(370, 178)
        Me.btnRelationship1to2.Name = "btnRelationship1to2"
        Me.btnRelationship1to2.Size = New System.Drawing.Size(167, 23)
        Me.btnRelationship1to2.TabIndex = 19
        Me.btnRelationship1to2.Text = "Relationship Form 1/Form 2..."
        Me.btnRelationship1to2.UseVisualStyleBackColor = True
        Me.btnRelationship1to2.Visible = False
        '
        'pnTransition2
        '
        Me.pnTransition2.Controls.Add(Me.rb2to3Optional)
        Me.pnTransition2.Controls.Add(Me.rb2to3Automatic)
        Me.pnTransition2.Controls.Add(Me.Label9)
        Me.pnTransition2.Enabled = False
        Me.pnTransition2.Location = New System.Drawing.Point(189, 94)
        Me.pnTransition2.Name = "pnTransition2"
        Me.pnTransition2.Size = New System.Drawing.Size(178, 70)
        Me.pnTransition2.TabIndex = 18
        '
        'rb2to3Optional
        '
        Me.rb2to3Optional.AutoSize = True
        Me.rb2to3Optional.Location = New System.Drawing.Point(7, 50)
        Me.rb2to3Optional.Name = "rb2to3Optional"
        Me.rb2to3Optional.Size = New System.Drawing.Size(64, 17)
        Me.rb2to3Optional.TabIndex = 6
        Me.rb2to3Optional.Text = "Optional"
        Me.rb2to3Optional.UseVisualStyleBackColor = True
        '
        'rb2to3Automatic
        '
        Me.rb2to3Automatic.AutoSize = True
        Me.rb2to3Automatic.Checked = True
        Me.rb2to3Automatic.Location = New System.Drawing.Point(7, 27)
        Me.rb2to3Automatic.Name = "rb2to3Automatic"
        Me.rb2to3Automatic.Size = New System.Drawing.Size(72, 17)
        Me.rb2to3Automatic.TabIndex = 5
        Me.rb2to3Automatic.TabStop = True
        Me.rb2to3Automatic.Text = "Automatic"
        Me.rb2to3Automatic.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(113, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Transition to Form 3 is:"
        '
        'pnTransition1
        '
        Me.pnTransition1.Controls.Add(Me.rb1to2Optional)
        Me.pnTransition1.Controls.Add(Me.rb1to2Automatic)
        Me.pnTransition1.Controls.Add(Me.Label8)
        Me.pnTransition1.Enabled = False
        Me.pnTransition1.Location = New System.Drawing.Point(189, 19)
        Me.pnTransition1.Name = "pnTransition1"
        Me.pnTransition1.Size = New System.Drawing.Size(178, 70)
        Me.pnTransition1.TabIndex = 16
        '
        'rb1to2Optional
        '
        Me.rb1to2Optional.AutoSize = True
        Me.rb1to2Optional.Location = New System.Drawing.Point(7, 50)
        Me.rb1to2Optional.Name = "rb1to2Optional"
        Me.rb1to2Optional.Size = New System.Drawing.Size(64, 17)
        Me.rb1to2Optional.TabIndex = 2
        Me.rb1to2Optional.Text = "Optional"
        Me.rb1to2Optional.UseVisualStyleBackColor = True
        '
        'rb1to2Automatic
        '
        Me.rb1to2Automatic.AutoSize = True
        Me.rb1to2Automatic.Checked = True
        Me.rb1to2Automatic.Location = New System.Drawing.Point(7, 27)
        Me.rb1to2Automatic.Name = "rb1to2Automatic"
        Me.rb1to2Automatic.Size = New System.Drawing.Size(72, 17)
        Me.rb1to2Automatic.TabIndex = 1
        Me.rb1to2Automatic.TabStop = True
        Me.rb1to2Automatic.Text = "Automatic"
        Me.rb1to2Automatic.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Transition to Form 2 is:"
        '
        'tcWizard
        '
        Me.tcWizard.Controls.Add(Me.P1)
        Me.tcWizard.Controls.Add(Me.P2)
        Me.tcWizard.Location = New System.Drawing.Point(-19, 37)
        Me.tcWizard.Name = "tcWizard"
        Me.tcWizard.SelectedIndex = 0
        Me.tcWizard.Size = New System.Drawing.Size(682, 408)
        Me.tcWizard.TabIndex = 17
        '
        'P1
        '
        Me.P1.BackColor = System.Drawing.SystemColors.Control
        Me.P1.Controls.Add(Me.GroupBox5)
        Me.P1.Controls.Add(Me.txtName)
        Me.P1.Controls.Add(Me.Label1)
        Me.P1.Location = New System.Drawing.Point(4, 22)
        Me.P1.Name = "P1"
        Me.P1.Padding = New System.Windows.Forms.Padding(3)
        Me.P1.Size = New System.Drawing.Size(674, 382)
        Me.P1.TabIndex = 0
        Me.P1.Text = "TabPage1"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnCredentials)
        Me.GroupBox5.Controls.Add(Me.rbPrivateAccess)
        Me.GroupBox5.Controls.Add(Me.rbPublicAccess)
        Me.GroupBox5.Location = New System.Drawing.Point(41, 89)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(223, 81)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Access Type:"
        '
        'btnCredentials
        '
        Me.btnCredentials.Location = New System.Drawing.Point(107, 43)
        Me.btnCredentials.Name = "btnCredentials"
        Me.btnCredentials.Size = New System.Drawing.Size(93, 23)
        Me.btnCredentials.TabIndex = 3
        Me.btnCredentials.Text = "Credentials..."
        Me.btnCredentials.UseVisualStyleBackColor = True
        '
        'rbPrivateAccess
        '
        Me.rbPrivateAccess.AutoSize = True
        Me.rbPrivateAccess.Location = New System.Drawing.Point(24, 46)
        Me.rbPrivateAccess.Name = "rbPrivateAccess"
        Me.rbPrivateAccess.Size = New System.Drawing.Size(58, 17)
        Me.rbPrivateAccess.TabIndex = 2
        Me.rbPrivateAccess.Text = "Private"
        Me.rbPrivateAccess.UseVisualStyleBackColor = True
        '
        'rbPublicAccess
        '
        Me.rbPublicAccess.AutoSize = True
        Me.rbPublicAccess.Checked = True
        Me.rbPublicAccess.Location = New System.Drawing.Point(24, 23)
        Me.rbPublicAccess.Name = "rbPublicAccess"
        Me.rbPublicAccess.Size = New System.Drawing.Size(54, 17)
        Me.rbPublicAccess.TabIndex = 1
        Me.rbPublicAccess.TabStop = True
        Me.rbPublicAccess.Text = "Public"
        Me.rbPublicAccess.UseVisualStyleBackColor = True
        '
        'P2
        '
        Me.P2.BackColor = System.Drawing.SystemColors.Control
        Me.P2.Controls.Add(Me.GroupBox1)
        Me.P2.Controls.Add(Me.GroupBox2)
        Me.P2.Location = New System.Drawing.Point(4, 22)
        Me.P2.Name = "P2"
        Me.P2.Padding = New System.Windows.Forms.Padding(3)
        Me.P2.Size = New System.Drawing.Size(674, 382)
        Me.P2.TabIndex = 1
        Me.P2.Text = "TabPage2"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txtLastFormLoopText)
        Me.GroupBox2.Controls.Add(Me.chkLastFormLoop)
        Me.GroupBox2.Location = New System.Drawing.Point(36, 274)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(550, 75)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Last Form:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(190, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Multiple Entry Link Text:"
        '
        'txtLastFormLoopText
        '
        Me.txtLastFormLoopText.Enabled = False
        Me.txtLastFormLoopText.Location = New System.Drawing.Point(193, 35)
        Me.txtLastFormLoopText.Name = "txtLastFormLoopText"
        Me.txtLastFormLoopText.Size = New System.Drawing.Size(344, 20)
        Me.txtLastFormLoopText.TabIndex = 10
        '
        'chkLastFormLoop
        '
        Me.chkLastFormLoop.AutoSize = True
        Me.chkLastFormLoop.Location = New System.Drawing.Point(10, 38)
        Me.chkLastFormLoop.Name = "chkLastFormLoop"
        Me.chkLastFormLoop.Size = New System.Drawing.Size(125, 17)
        Me.chkLastFormLoop.TabIndex = 9
        Me.chkLastFormLoop.Text = "Allow Multiple Entries"
        Me.chkLastFormLoop.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(412, 458)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 19
        Me.btnNext.Text = "Next >"
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(327, 458)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(75, 23)
        Me.btnPrevious.TabIndex = 18
        Me.btnPrevious.Text = "< Previous"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.lbDesc)
        Me.GroupBox3.Controls.Add(Me.lbtitle)
        Me.GroupBox3.Location = New System.Drawing.Point(-57, -6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(706, 85)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        '
        'lbDesc
        '
        Me.lbDesc.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbDesc.Location = New System.Drawing.Point(69, 40)
        Me.lbDesc.Name = "lbDesc"
        Me.lbDesc.Size = New System.Drawing.Size(504, 35)
        Me.lbDesc.TabIndex = 111
        Me.lbDesc.Text = "Description"
        '
        'lbtitle
        '
        Me.lbtitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbtitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbtitle.Location = New System.Drawing.Point(69, 16)
        Me.lbtitle.Name = "lbtitle"
        Me.lbtitle.Size = New System.Drawing.Size(504, 24)
        Me.lbtitle.TabIndex = 110
        Me.lbtitle.Text = "Title"
        '
        'frmAddFormSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 493)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.tcWizard)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddFormSeries"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Series"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnTransition2.ResumeLayout(False)
        Me.pnTransition2.PerformLayout()
        Me.pnTransition1.ResumeLayout(False)
        Me.pnTransition1.PerformLayout()
        Me.tcWizard.ResumeLayout(False)
        Me.P1.ResumeLayout(False)
        Me.P1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.P2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboForm1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboForm2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboForm3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt1To2Link As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt2To3Link As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnTransition2 As System.Windows.Forms.Panel
    Friend WithEvents rb2to3Optional As System.Windows.Forms.RadioButton
    Friend WithEvents rb2to3Automatic As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnTransition1 As System.Windows.Forms.Panel
    Friend WithEvents rb1to2Optional As System.Windows.Forms.RadioButton
    Friend WithEvents rb1to2Automatic As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tcWizard As System.Windows.Forms.TabControl
    Friend WithEvents P1 As System.Windows.Forms.TabPage
    Friend WithEvents P2 As System.Windows.Forms.TabPage
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lbDesc As System.Windows.Forms.Label
    Friend WithEvents lbtitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCredentials As System.Windows.Forms.Button
    Friend WithEvents rbPrivateAccess As System.Windows.Forms.RadioButton
    Friend WithEvents rbPublicAccess As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtLastFormLoopText As System.Windows.Forms.TextBox
    Friend WithEvents chkLastFormLoop As System.Windows.Forms.CheckBox
    Friend WithEvents btnRelationship1to3 As System.Windows.Forms.Button
    Friend WithEvents btnRelationship1to2 As System.Windows.Forms.Button
End Class
