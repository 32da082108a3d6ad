' 012's frmEditPagesAndGroups (pages and sections of a form), for the second generation's forms (AutoFormV2).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPagesAndGroups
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
        Me.txtTitle0 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboLastField0 = New System.Windows.Forms.ComboBox
        Me.txtTitle1 = New System.Windows.Forms.TextBox
        Me.cboLastField1 = New System.Windows.Forms.ComboBox
        Me.txtTitle2 = New System.Windows.Forms.TextBox
        Me.txtTitle3 = New System.Windows.Forms.TextBox
        Me.txtTitle4 = New System.Windows.Forms.TextBox
        Me.txtTitle5 = New System.Windows.Forms.TextBox
        Me.cboLastField2 = New System.Windows.Forms.ComboBox
        Me.cboLastField3 = New System.Windows.Forms.ComboBox
        Me.cboLastField4 = New System.Windows.Forms.ComboBox
        Me.cboLastField5 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtFirstField0 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtFirstField1 = New System.Windows.Forms.TextBox
        Me.txtFirstField2 = New System.Windows.Forms.TextBox
        Me.txtFirstField3 = New System.Windows.Forms.TextBox
        Me.txtFirstField4 = New System.Windows.Forms.TextBox
        Me.txtFirstField5 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkBorders = New System.Windows.Forms.CheckBox
        Me.rbDisplayAsPages = New System.Windows.Forms.RadioButton
        Me.rbDisplayAsGroups = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnHTML6 = New System.Windows.Forms.Button
        Me.btnHTML5 = New System.Windows.Forms.Button
        Me.btnHTML4 = New System.Windows.Forms.Button
        Me.btnHTML3 = New System.Windows.Forms.Button
        Me.btnHTML2 = New System.Windows.Forms.Button
        Me.btnHTML1 = New System.Windows.Forms.Button
        Me.btnWorkflow5 = New System.Windows.Forms.Button
        Me.btnWorkflow4 = New System.Windows.Forms.Button
        Me.btnWorkflow3 = New System.Windows.Forms.Button
        Me.btnWorkflow2 = New System.Windows.Forms.Button
        Me.btnWorkflow1 = New System.Windows.Forms.Button
        Me.btnWorkflow0 = New System.Windows.Forms.Button
        Me.cboNextPage5 = New System.Windows.Forms.ComboBox
        Me.cboNextPage4 = New System.Windows.Forms.ComboBox
        Me.cboNextPage3 = New System.Windows.Forms.ComboBox
        Me.cboNextPage2 = New System.Windows.Forms.ComboBox
        Me.cboNextPage1 = New System.Windows.Forms.ComboBox
        Me.cboNextPage0 = New System.Windows.Forms.ComboBox
        Me.txtIntro5 = New System.Windows.Forms.TextBox
        Me.txtIntro4 = New System.Windows.Forms.TextBox
        Me.txtIntro3 = New System.Windows.Forms.TextBox
        Me.txtIntro2 = New System.Windows.Forms.TextBox
        Me.txtIntro0 = New System.Windows.Forms.TextBox
        Me.txtIntro1 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnAddPage = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTitle0
        '
        Me.txtTitle0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle0.Enabled = False
        Me.txtTitle0.Location = New System.Drawing.Point(298, 7)
        Me.txtTitle0.Name = "txtTitle0"
        Me.txtTitle0.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle0.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(305, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Title:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "First Field of Group:"
        '
        'cboLastField0
        '
        Me.cboLastField0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField0.FormattingEnabled = True
        Me.cboLastField0.Location = New System.Drawing.Point(184, 8)
        Me.cboLastField0.Name = "cboLastField0"
        Me.cboLastField0.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField0.TabIndex = 4
        '
        'txtTitle1
        '
        Me.txtTitle1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle1.Enabled = False
        Me.txtTitle1.Location = New System.Drawing.Point(298, 33)
        Me.txtTitle1.Name = "txtTitle1"
        Me.txtTitle1.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle1.TabIndex = 12
        '
        'cboLastField1
        '
        Me.cboLastField1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField1.Enabled = False
        Me.cboLastField1.FormattingEnabled = True
        Me.cboLastField1.Location = New System.Drawing.Point(184, 33)
        Me.cboLastField1.Name = "cboLastField1"
        Me.cboLastField1.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField1.TabIndex = 11
        '
        'txtTitle2
        '
        Me.txtTitle2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle2.Enabled = False
        Me.txtTitle2.Location = New System.Drawing.Point(298, 59)
        Me.txtTitle2.Name = "txtTitle2"
        Me.txtTitle2.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle2.TabIndex = 19
        '
        'txtTitle3
        '
        Me.txtTitle3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle3.Enabled = False
        Me.txtTitle3.Location = New System.Drawing.Point(298, 85)
        Me.txtTitle3.Name = "txtTitle3"
        Me.txtTitle3.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle3.TabIndex = 26
        '
        'txtTitle4
        '
        Me.txtTitle4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle4.Enabled = False
        Me.txtTitle4.Location = New System.Drawing.Point(298, 111)
        Me.txtTitle4.Name = "txtTitle4"
        Me.txtTitle4.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle4.TabIndex = 33
        '
        'txtTitle5
        '
        Me.txtTitle5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle5.Enabled = False
        Me.txtTitle5.Location = New System.Drawing.Point(298, 137)
        Me.txtTitle5.Name = "txtTitle5"
        Me.txtTitle5.Size = New System.Drawing.Size(116, 20)
        Me.txtTitle5.TabIndex = 40
        '
        'cboLastField2
        '
        Me.cboLastField2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField2.Enabled = False
        Me.cboLastField2.FormattingEnabled = True
        Me.cboLastField2.Location = New System.Drawing.Point(184, 58)
        Me.cboLastField2.Name = "cboLastField2"
        Me.cboLastField2.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField2.TabIndex = 18
        '
        'cboLastField3
        '
        Me.cboLastField3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField3.Enabled = False
        Me.cboLastField3.FormattingEnabled = True
        Me.cboLastField3.Location = New System.Drawing.Point(184, 85)
        Me.cboLastField3.Name = "cboLastField3"
        Me.cboLastField3.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField3.TabIndex = 25
        '
        'cboLastField4
        '
        Me.cboLastField4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField4.Enabled = False
        Me.cboLastField4.FormattingEnabled = True
        Me.cboLastField4.Location = New System.Drawing.Point(184, 111)
        Me.cboLastField4.Name = "cboLastField4"
        Me.cboLastField4.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField4.TabIndex = 32
        '
        'cboLastField5
        '
        Me.cboLastField5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLastField5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLastField5.Enabled = False
        Me.cboLastField5.FormattingEnabled = True
        Me.cboLastField5.Location = New System.Drawing.Point(184, 137)
        Me.cboLastField5.Name = "cboLastField5"
        Me.cboLastField5.Size = New System.Drawing.Size(104, 21)
        Me.cboLastField5.TabIndex = 39
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Page 1:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Page 2:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Page 3:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Page 4:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Page 5:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 142)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Page 6:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(729, 18)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(729, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(517, 237)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(251, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Field names are indicative. Only the field # is stored."
        '
        'txtFirstField0
        '
        Me.txtFirstField0.Enabled = False
        Me.txtFirstField0.Location = New System.Drawing.Point(60, 8)
        Me.txtFirstField0.Name = "txtFirstField0"
        Me.txtFirstField0.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField0.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(189, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Last Field of Group:"
        '
        'txtFirstField1
        '
        Me.txtFirstField1.Enabled = False
        Me.txtFirstField1.Location = New System.Drawing.Point(60, 34)
        Me.txtFirstField1.Name = "txtFirstField1"
        Me.txtFirstField1.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField1.TabIndex = 10
        '
        'txtFirstField2
        '
        Me.txtFirstField2.Enabled = False
        Me.txtFirstField2.Location = New System.Drawing.Point(60, 60)
        Me.txtFirstField2.Name = "txtFirstField2"
        Me.txtFirstField2.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField2.TabIndex = 17
        '
        'txtFirstField3
        '
        Me.txtFirstField3.Enabled = False
        Me.txtFirstField3.Location = New System.Drawing.Point(60, 86)
        Me.txtFirstField3.Name = "txtFirstField3"
        Me.txtFirstField3.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField3.TabIndex = 24
        '
        'txtFirstField4
        '
        Me.txtFirstField4.Enabled = False
        Me.txtFirstField4.Location = New System.Drawing.Point(60, 112)
        Me.txtFirstField4.Name = "txtFirstField4"
        Me.txtFirstField4.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField4.TabIndex = 31
        '
        'txtFirstField5
        '
        Me.txtFirstField5.Enabled = False
        Me.txtFirstField5.Location = New System.Drawing.Point(60, 138)
        Me.txtFirstField5.Name = "txtFirstField5"
        Me.txtFirstField5.Size = New System.Drawing.Size(116, 20)
        Me.txtFirstField5.TabIndex = 38
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkBorders)
        Me.GroupBox2.Controls.Add(Me.rbDisplayAsPages)
        Me.GroupBox2.Controls.Add(Me.rbDisplayAsGroups)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(674, 111)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Display Field Groups:"
        '
        'chkBorders
        '
        Me.chkBorders.AutoSize = True
        Me.chkBorders.Location = New System.Drawing.Point(285, 67)
        Me.chkBorders.Name = "chkBorders"
        Me.chkBorders.Size = New System.Drawing.Size(83, 17)
        Me.chkBorders.TabIndex = 2
        Me.chkBorders.Text = "Use borders"
        Me.chkBorders.UseVisualStyleBackColor = True
        '
        'rbDisplayAsPages
        '
        Me.rbDisplayAsPages.AutoSize = True
        Me.rbDisplayAsPages.Checked = True
        Me.rbDisplayAsPages.Location = New System.Drawing.Point(44, 34)
        Me.rbDisplayAsPages.Name = "rbDisplayAsPages"
        Me.rbDisplayAsPages.Size = New System.Drawing.Size(113, 17)
        Me.rbDisplayAsPages.TabIndex = 0
        Me.rbDisplayAsPages.TabStop = True
        Me.rbDisplayAsPages.Text = "As Different Pages"
        Me.rbDisplayAsPages.UseVisualStyleBackColor = True
        '
        'rbDisplayAsGroups
        '
        Me.rbDisplayAsGroups.AutoSize = True
        Me.rbDisplayAsGroups.Location = New System.Drawing.Point(44, 66)
        Me.rbDisplayAsGroups.Name = "rbDisplayAsGroups"
        Me.rbDisplayAsGroups.Size = New System.Drawing.Size(169, 17)
        Me.rbDisplayAsGroups.TabIndex = 1
        Me.rbDisplayAsGroups.Text = "As Sections of the Same Page"
        Me.rbDisplayAsGroups.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.btnHTML6)
        Me.Panel1.Controls.Add(Me.btnHTML5)
        Me.Panel1.Controls.Add(Me.btnHTML4)
        Me.Panel1.Controls.Add(Me.btnHTML3)
        Me.Panel1.Controls.Add(Me.btnHTML2)
        Me.Panel1.Controls.Add(Me.btnHTML1)
        Me.Panel1.Controls.Add(Me.btnWorkflow5)
        Me.Panel1.Controls.Add(Me.btnWorkflow4)
        Me.Panel1.Controls.Add(Me.btnWorkflow3)
        Me.Panel1.Controls.Add(Me.btnWorkflow2)
        Me.Panel1.Controls.Add(Me.btnWorkflow1)
        Me.Panel1.Controls.Add(Me.btnWorkflow0)
        Me.Panel1.Controls.Add(Me.cboNextPage5)
        Me.Panel1.Controls.Add(Me.cboNextPage4)
        Me.Panel1.Controls.Add(Me.cboNextPage3)
        Me.Panel1.Controls.Add(Me.cboNextPage2)
        Me.Panel1.Controls.Add(Me.cboNextPage1)
        Me.Panel1.Controls.Add(Me.cboNextPage0)
        Me.Panel1.Controls.Add(Me.txtIntro5)
        Me.Panel1.Controls.Add(Me.txtIntro4)
        Me.Panel1.Controls.Add(Me.txtIntro3)
        Me.Panel1.Controls.Add(Me.txtIntro2)
        Me.Panel1.Controls.Add(Me.txtIntro0)
        Me.Panel1.Controls.Add(Me.txtIntro1)
        Me.Panel1.Controls.Add(Me.txtFirstField0)
        Me.Panel1.Controls.Add(Me.cboLastField5)
        Me.Panel1.Controls.Add(Me.cboLastField3)
        Me.Panel1.Controls.Add(Me.txtFirstField1)
        Me.Panel1.Controls.Add(Me.cboLastField2)
        Me.Panel1.Controls.Add(Me.txtFirstField2)
        Me.Panel1.Controls.Add(Me.cboLastField4)
        Me.Panel1.Controls.Add(Me.txtFirstField3)
        Me.Panel1.Controls.Add(Me.txtTitle5)
        Me.Panel1.Controls.Add(Me.txtFirstField4)
        Me.Panel1.Controls.Add(Me.txtTitle4)
        Me.Panel1.Controls.Add(Me.txtFirstField5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtTitle3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtTitle2)
        Me.Panel1.Controls.Add(Me.txtTitle0)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboLastField1)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtTitle1)
        Me.Panel1.Controls.Add(Me.cboLastField0)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(6, 38)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(774, 185)
        Me.Panel1.TabIndex = 25
        '
        'btnHTML6
        '
        Me.btnHTML6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML6.Enabled = False
        Me.btnHTML6.Location = New System.Drawing.Point(557, 136)
        Me.btnHTML6.Name = "btnHTML6"
        Me.btnHTML6.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML6.TabIndex = 42
        Me.btnHTML6.Text = "..."
        Me.btnHTML6.UseVisualStyleBackColor = True
        '
        'btnHTML5
        '
        Me.btnHTML5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML5.Enabled = False
        Me.btnHTML5.Location = New System.Drawing.Point(557, 110)
        Me.btnHTML5.Name = "btnHTML5"
        Me.btnHTML5.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML5.TabIndex = 35
        Me.btnHTML5.Text = "..."
        Me.btnHTML5.UseVisualStyleBackColor = True
        '
        'btnHTML4
        '
        Me.btnHTML4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML4.Enabled = False
        Me.btnHTML4.Location = New System.Drawing.Point(557, 84)
        Me.btnHTML4.Name = "btnHTML4"
        Me.btnHTML4.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML4.TabIndex = 28
        Me.btnHTML4.Text = "..."
        Me.btnHTML4.UseVisualStyleBackColor = True
        '
        'btnHTML3
        '
        Me.btnHTML3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML3.Enabled = False
        Me.btnHTML3.Location = New System.Drawing.Point(557, 60)
        Me.btnHTML3.Name = "btnHTML3"
        Me.btnHTML3.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML3.TabIndex = 21
        Me.btnHTML3.Text = "..."
        Me.btnHTML3.UseVisualStyleBackColor = True
        '
        'btnHTML2
        '
        Me.btnHTML2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML2.Enabled = False
        Me.btnHTML2.Location = New System.Drawing.Point(557, 34)
        Me.btnHTML2.Name = "btnHTML2"
        Me.btnHTML2.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML2.TabIndex = 14
        Me.btnHTML2.Text = "..."
        Me.btnHTML2.UseVisualStyleBackColor = True
        '
        'btnHTML1
        '
        Me.btnHTML1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHTML1.Enabled = False
        Me.btnHTML1.Location = New System.Drawing.Point(557, 7)
        Me.btnHTML1.Name = "btnHTML1"
        Me.btnHTML1.Size = New System.Drawing.Size(30, 23)
        Me.btnHTML1.TabIndex = 7
        Me.btnHTML1.Text = "..."
        Me.btnHTML1.UseVisualStyleBackColor = True
        '
        'btnWorkflow5
        '
        Me.btnWorkflow5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow5.Enabled = False
        Me.btnWorkflow5.Location = New System.Drawing.Point(718, 137)
        Me.btnWorkflow5.Name = "btnWorkflow5"
        Me.btnWorkflow5.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow5.TabIndex = 44
        Me.btnWorkflow5.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow5, "Click to edit the conditions")
        Me.btnWorkflow5.UseVisualStyleBackColor = True
        '
        'btnWorkflow4
        '
        Me.btnWorkflow4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow4.Enabled = False
        Me.btnWorkflow4.Location = New System.Drawing.Point(718, 111)
        Me.btnWorkflow4.Name = "btnWorkflow4"
        Me.btnWorkflow4.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow4.TabIndex = 37
        Me.btnWorkflow4.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow4, "Click to edit the conditions")
        Me.btnWorkflow4.UseVisualStyleBackColor = True
        '
        'btnWorkflow3
        '
        Me.btnWorkflow3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow3.Enabled = False
        Me.btnWorkflow3.Location = New System.Drawing.Point(718, 85)
        Me.btnWorkflow3.Name = "btnWorkflow3"
        Me.btnWorkflow3.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow3.TabIndex = 30
        Me.btnWorkflow3.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow3, "Click to edit the conditions")
        Me.btnWorkflow3.UseVisualStyleBackColor = True
        '
        'btnWorkflow2
        '
        Me.btnWorkflow2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow2.Enabled = False
        Me.btnWorkflow2.Location = New System.Drawing.Point(718, 61)
        Me.btnWorkflow2.Name = "btnWorkflow2"
        Me.btnWorkflow2.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow2.TabIndex = 23
        Me.btnWorkflow2.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow2, "Click to edit the conditions")
        Me.btnWorkflow2.UseVisualStyleBackColor = True
        '
        'btnWorkflow1
        '
        Me.btnWorkflow1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow1.Enabled = False
        Me.btnWorkflow1.Location = New System.Drawing.Point(718, 35)
        Me.btnWorkflow1.Name = "btnWorkflow1"
        Me.btnWorkflow1.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow1.TabIndex = 16
        Me.btnWorkflow1.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow1, "Click to edit the conditions")
        Me.btnWorkflow1.UseVisualStyleBackColor = True
        '
        'btnWorkflow0
        '
        Me.btnWorkflow0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkflow0.Enabled = False
        Me.btnWorkflow0.Location = New System.Drawing.Point(718, 8)
        Me.btnWorkflow0.Name = "btnWorkflow0"
        Me.btnWorkflow0.Size = New System.Drawing.Size(30, 23)
        Me.btnWorkflow0.TabIndex = 9
        Me.btnWorkflow0.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkflow0, "Click to edit the conditions")
        Me.btnWorkflow0.UseVisualStyleBackColor = True
        '
        'cboNextPage5
        '
        Me.cboNextPage5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage5.Enabled = False
        Me.cboNextPage5.FormattingEnabled = True
        Me.cboNextPage5.Location = New System.Drawing.Point(596, 137)
        Me.cboNextPage5.Name = "cboNextPage5"
        Me.cboNextPage5.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage5.TabIndex = 43
        '
        'cboNextPage4
        '
        Me.cboNextPage4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage4.Enabled = False
        Me.cboNextPage4.FormattingEnabled = True
        Me.cboNextPage4.Location = New System.Drawing.Point(596, 111)
        Me.cboNextPage4.Name = "cboNextPage4"
        Me.cboNextPage4.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage4.TabIndex = 36
        '
        'cboNextPage3
        '
        Me.cboNextPage3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage3.Enabled = False
        Me.cboNextPage3.FormattingEnabled = True
        Me.cboNextPage3.Location = New System.Drawing.Point(596, 85)
        Me.cboNextPage3.Name = "cboNextPage3"
        Me.cboNextPage3.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage3.TabIndex = 29
        '
        'cboNextPage2
        '
        Me.cboNextPage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage2.Enabled = False
        Me.cboNextPage2.FormattingEnabled = True
        Me.cboNextPage2.Location = New System.Drawing.Point(596, 61)
        Me.cboNextPage2.Name = "cboNextPage2"
        Me.cboNextPage2.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage2.TabIndex = 22
        '
        'cboNextPage1
        '
        Me.cboNextPage1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage1.Enabled = False
        Me.cboNextPage1.FormattingEnabled = True
        Me.cboNextPage1.Location = New System.Drawing.Point(596, 35)
        Me.cboNextPage1.Name = "cboNextPage1"
        Me.cboNextPage1.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage1.TabIndex = 15
        '
        'cboNextPage0
        '
        Me.cboNextPage0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNextPage0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNextPage0.Enabled = False
        Me.cboNextPage0.FormattingEnabled = True
        Me.cboNextPage0.Location = New System.Drawing.Point(596, 8)
        Me.cboNextPage0.Name = "cboNextPage0"
        Me.cboNextPage0.Size = New System.Drawing.Size(116, 21)
        Me.cboNextPage0.TabIndex = 8
        '
        'txtIntro5
        '
        Me.txtIntro5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro5.Enabled = False
        Me.txtIntro5.Location = New System.Drawing.Point(420, 137)
        Me.txtIntro5.Name = "txtIntro5"
        Me.txtIntro5.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro5.TabIndex = 41
        '
        'txtIntro4
        '
        Me.txtIntro4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro4.Enabled = False
        Me.txtIntro4.Location = New System.Drawing.Point(420, 111)
        Me.txtIntro4.Name = "txtIntro4"
        Me.txtIntro4.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro4.TabIndex = 34
        '
        'txtIntro3
        '
        Me.txtIntro3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro3.Enabled = False
        Me.txtIntro3.Location = New System.Drawing.Point(420, 85)
        Me.txtIntro3.Name = "txtIntro3"
        Me.txtIntro3.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro3.TabIndex = 27
        '
        'txtIntro2
        '
        Me.txtIntro2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro2.Enabled = False
        Me.txtIntro2.Location = New System.Drawing.Point(420, 59)
        Me.txtIntro2.Name = "txtIntro2"
        Me.txtIntro2.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro2.TabIndex = 20
        '
        'txtIntro0
        '
        Me.txtIntro0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro0.Enabled = False
        Me.txtIntro0.Location = New System.Drawing.Point(420, 7)
        Me.txtIntro0.Name = "txtIntro0"
        Me.txtIntro0.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro0.TabIndex = 6
        '
        'txtIntro1
        '
        Me.txtIntro1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntro1.Enabled = False
        Me.txtIntro1.Location = New System.Drawing.Point(420, 33)
        Me.txtIntro1.Name = "txtIntro1"
        Me.txtIntro1.Size = New System.Drawing.Size(131, 20)
        Me.txtIntro1.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.btnAddPage)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(795, 264)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Field Group Definition:"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(602, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Next Page:"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(423, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Introductory Text (HTML):"
        '
        'btnAddPage
        '
        Me.btnAddPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddPage.Location = New System.Drawing.Point(12, 232)
        Me.btnAddPage.Name = "btnAddPage"
        Me.btnAddPage.Size = New System.Drawing.Size(106, 23)
        Me.btnAddPage.TabIndex = 26
        Me.btnAddPage.Text = "Add New Page"
        Me.btnAddPage.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(729, 48)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 26
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'frmPagesAndGroups
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 405)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(838, 443)
        Me.Name = "frmPagesAndGroups"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pages or Sections"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtTitle0 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboLastField0 As System.Windows.Forms.ComboBox
    Friend WithEvents txtTitle1 As System.Windows.Forms.TextBox
    Friend WithEvents cboLastField1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtTitle2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle3 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle4 As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle5 As System.Windows.Forms.TextBox
    Friend WithEvents cboLastField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLastField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLastField4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLastField5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDisplayAsPages As System.Windows.Forms.RadioButton
    Friend WithEvents rbDisplayAsGroups As System.Windows.Forms.RadioButton
    Friend WithEvents chkBorders As System.Windows.Forms.CheckBox
    Friend WithEvents txtFirstField0 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFirstField1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstField2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstField3 As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstField4 As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstField5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAddPage As System.Windows.Forms.Button
    Friend WithEvents txtIntro5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIntro4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIntro3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIntro2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIntro0 As System.Windows.Forms.TextBox
    Friend WithEvents txtIntro1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnWorkflow5 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnWorkflow4 As System.Windows.Forms.Button
    Friend WithEvents btnWorkflow3 As System.Windows.Forms.Button
    Friend WithEvents btnWorkflow2 As System.Windows.Forms.Button
    Friend WithEvents btnWorkflow1 As System.Windows.Forms.Button
    Friend WithEvents btnWorkflow0 As System.Windows.Forms.Button
    Friend WithEvents cboNextPage5 As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextPage4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextPage3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextPage2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextPage1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboNextPage0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnHTML6 As System.Windows.Forms.Button
    Friend WithEvents btnHTML5 As System.Windows.Forms.Button
    Friend WithEvents btnHTML4 As System.Windows.Forms.Button
    Friend WithEvents btnHTML3 As System.Windows.Forms.Button
    Friend WithEvents btnHTML2 As System.Windows.Forms.Button
    Friend WithEvents btnHTML1 As System.Windows.Forms.Button
End Class
