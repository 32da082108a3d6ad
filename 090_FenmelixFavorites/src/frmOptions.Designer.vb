<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.chkShowOppFavorites = New System.Windows.Forms.CheckBox()
        Me.chkShowGroupFavorites = New System.Windows.Forms.CheckBox()
        Me.chkShowCompanyFavorites = New System.Windows.Forms.CheckBox()
        Me.chkShowContactFavorites = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbLastNameFirst = New System.Windows.Forms.RadioButton()
        Me.rbFullName = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkPromptResetLookup = New System.Windows.Forms.CheckBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.chkDoNotShow = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkAppendCountContact = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkAppendCountCompany = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chkAppendCountGroup = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkAppendCountOpp = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlineHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkAppendCompanyName = New System.Windows.Forms.CheckBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkShowOppFavorites
        '
        Me.chkShowOppFavorites.AutoSize = True
        Me.chkShowOppFavorites.Location = New System.Drawing.Point(27, 23)
        Me.chkShowOppFavorites.Name = "chkShowOppFavorites"
        Me.chkShowOppFavorites.Size = New System.Drawing.Size(83, 17)
        Me.chkShowOppFavorites.TabIndex = 3
        Me.chkShowOppFavorites.Text = "Show Menu"
        Me.chkShowOppFavorites.UseVisualStyleBackColor = True
        '
        'chkShowGroupFavorites
        '
        Me.chkShowGroupFavorites.AutoSize = True
        Me.chkShowGroupFavorites.Location = New System.Drawing.Point(27, 23)
        Me.chkShowGroupFavorites.Name = "chkShowGroupFavorites"
        Me.chkShowGroupFavorites.Size = New System.Drawing.Size(83, 17)
        Me.chkShowGroupFavorites.TabIndex = 2
        Me.chkShowGroupFavorites.Text = "Show Menu"
        Me.chkShowGroupFavorites.UseVisualStyleBackColor = True
        '
        'chkShowCompanyFavorites
        '
        Me.chkShowCompanyFavorites.AutoSize = True
        Me.chkShowCompanyFavorites.Location = New System.Drawing.Point(27, 23)
        Me.chkShowCompanyFavorites.Name = "chkShowCompanyFavorites"
        Me.chkShowCompanyFavorites.Size = New System.Drawing.Size(83, 17)
        Me.chkShowCompanyFavorites.TabIndex = 1
        Me.chkShowCompanyFavorites.Text = "Show Menu"
        Me.chkShowCompanyFavorites.UseVisualStyleBackColor = True
        '
        'chkShowContactFavorites
        '
        Me.chkShowContactFavorites.AutoSize = True
        Me.chkShowContactFavorites.Location = New System.Drawing.Point(27, 23)
        Me.chkShowContactFavorites.Name = "chkShowContactFavorites"
        Me.chkShowContactFavorites.Size = New System.Drawing.Size(83, 17)
        Me.chkShowContactFavorites.TabIndex = 0
        Me.chkShowContactFavorites.Text = "Show Menu"
        Me.chkShowContactFavorites.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(491, 57)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(491, 87)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAppendCompanyName)
        Me.GroupBox2.Controls.Add(Me.rbLastNameFirst)
        Me.GroupBox2.Controls.Add(Me.rbFullName)
        Me.GroupBox2.Location = New System.Drawing.Point(27, 74)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(331, 97)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Contact Favorite Naming Convention:"
        '
        'rbLastNameFirst
        '
        Me.rbLastNameFirst.AutoSize = True
        Me.rbLastNameFirst.Location = New System.Drawing.Point(21, 48)
        Me.rbLastNameFirst.Name = "rbLastNameFirst"
        Me.rbLastNameFirst.Size = New System.Drawing.Size(147, 17)
        Me.rbLastNameFirst.TabIndex = 1
        Me.rbLastNameFirst.Text = "[Last Name], [First Name] "
        Me.rbLastNameFirst.UseVisualStyleBackColor = True
        '
        'rbFullName
        '
        Me.rbFullName.AutoSize = True
        Me.rbFullName.Checked = True
        Me.rbFullName.Location = New System.Drawing.Point(21, 25)
        Me.rbFullName.Name = "rbFullName"
        Me.rbFullName.Size = New System.Drawing.Size(141, 17)
        Me.rbFullName.TabIndex = 0
        Me.rbFullName.TabStop = True
        Me.rbFullName.Text = "[First Name] [Last Name]"
        Me.rbFullName.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(21, 36)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(453, 203)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Controls.Add(Me.chkPromptResetLookup)
        Me.TabPage5.Controls.Add(Me.label13)
        Me.TabPage5.Controls.Add(Me.chkDoNotShow)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(445, 167)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "General"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(49, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(363, 36)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "When navigating to a single record favorite, prompt me before resetting the curren" & _
    "t lookup."
        '
        'chkPromptResetLookup
        '
        Me.chkPromptResetLookup.AutoSize = True
        Me.chkPromptResetLookup.Location = New System.Drawing.Point(28, 49)
        Me.chkPromptResetLookup.Name = "chkPromptResetLookup"
        Me.chkPromptResetLookup.Size = New System.Drawing.Size(15, 14)
        Me.chkPromptResetLookup.TabIndex = 23
        Me.chkPromptResetLookup.UseVisualStyleBackColor = True
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Transparent
        Me.label13.Image = CType(resources.GetObject("label13.Image"), System.Drawing.Image)
        Me.label13.Location = New System.Drawing.Point(308, 21)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(19, 25)
        Me.label13.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.label13, "You'll save time because you won't be prompted to select a folder: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Favorite will be added " & _
                "automatically to the Favorite menu." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To move it to another folder, you'll need to edit the Favor" & _
                "ite.")
        '
        'chkDoNotShow
        '
        Me.chkDoNotShow.AutoSize = True
        Me.chkDoNotShow.Location = New System.Drawing.Point(28, 24)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.chkDoNotShow.Size = New System.Drawing.Size(274, 17)
        Me.chkDoNotShow.TabIndex = 5
        Me.chkDoNotShow.Text = "Do not show the ""Add Record to Favorites"" window."
        Me.chkDoNotShow.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.chkAppendCountContact)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.chkShowContactFavorites)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(445, 177)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Contact Favorites"
        '
        'chkAppendCountContact
        '
        Me.chkAppendCountContact.AutoSize = True
        Me.chkAppendCountContact.Location = New System.Drawing.Point(27, 46)
        Me.chkAppendCountContact.Name = "chkAppendCountContact"
        Me.chkAppendCountContact.Size = New System.Drawing.Size(206, 17)
        Me.chkAppendCountContact.TabIndex = 5
        Me.chkAppendCountContact.Text = "Append Count to Static Lookup Name"
        Me.chkAppendCountContact.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.chkAppendCountCompany)
        Me.TabPage2.Controls.Add(Me.chkShowCompanyFavorites)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(445, 167)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Company Favorites"
        '
        'chkAppendCountCompany
        '
        Me.chkAppendCountCompany.AutoSize = True
        Me.chkAppendCountCompany.Location = New System.Drawing.Point(27, 46)
        Me.chkAppendCountCompany.Name = "chkAppendCountCompany"
        Me.chkAppendCountCompany.Size = New System.Drawing.Size(206, 17)
        Me.chkAppendCountCompany.TabIndex = 5
        Me.chkAppendCountCompany.Text = "Append Count to Static Lookup Name"
        Me.chkAppendCountCompany.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.chkAppendCountGroup)
        Me.TabPage3.Controls.Add(Me.chkShowGroupFavorites)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(445, 167)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Group Favorites"
        '
        'chkAppendCountGroup
        '
        Me.chkAppendCountGroup.AutoSize = True
        Me.chkAppendCountGroup.Location = New System.Drawing.Point(27, 46)
        Me.chkAppendCountGroup.Name = "chkAppendCountGroup"
        Me.chkAppendCountGroup.Size = New System.Drawing.Size(206, 17)
        Me.chkAppendCountGroup.TabIndex = 5
        Me.chkAppendCountGroup.Text = "Append Count to Static Lookup Name"
        Me.chkAppendCountGroup.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.chkAppendCountOpp)
        Me.TabPage4.Controls.Add(Me.chkShowOppFavorites)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(445, 167)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Opportunity Favorite"
        '
        'chkAppendCountOpp
        '
        Me.chkAppendCountOpp.AutoSize = True
        Me.chkAppendCountOpp.Location = New System.Drawing.Point(27, 46)
        Me.chkAppendCountOpp.Name = "chkAppendCountOpp"
        Me.chkAppendCountOpp.Size = New System.Drawing.Size(206, 17)
        Me.chkAppendCountOpp.TabIndex = 4
        Me.chkAppendCountOpp.Text = "Append Count to Static Lookup Name"
        Me.chkAppendCountOpp.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(584, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOnlineHelp, Me.mnuUpdate, Me.ToolStripSeparator1, Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuOnlineHelp
        '
        Me.mnuOnlineHelp.Name = "mnuOnlineHelp"
        Me.mnuOnlineHelp.Size = New System.Drawing.Size(165, 22)
        Me.mnuOnlineHelp.Text = "Online Help"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Name = "mnuUpdate"
        Me.mnuUpdate.Size = New System.Drawing.Size(165, 22)
        Me.mnuUpdate.Text = "Check for update"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(162, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(165, 22)
        Me.mnuAbout.Text = "About..."
        '
        'chkAppendCompanyName
        '
        Me.chkAppendCompanyName.AutoSize = True
        Me.chkAppendCompanyName.Location = New System.Drawing.Point(21, 74)
        Me.chkAppendCompanyName.Name = "chkAppendCompanyName"
        Me.chkAppendCompanyName.Size = New System.Drawing.Size(187, 17)
        Me.chkAppendCompanyName.TabIndex = 2
        Me.chkAppendCompanyName.Text = "Append the Company Name if any"
        Me.chkAppendCompanyName.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 261)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkShowOppFavorites As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowGroupFavorites As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowCompanyFavorites As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowContactFavorites As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbLastNameFirst As System.Windows.Forms.RadioButton
    Friend WithEvents rbFullName As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents chkDoNotShow As System.Windows.Forms.CheckBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkAppendCountContact As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppendCountCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppendCountGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppendCountOpp As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlineHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents chkPromptResetLookup As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkAppendCompanyName As System.Windows.Forms.CheckBox
End Class
