Partial Public Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpLocation As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAdmin As System.Windows.Forms.CheckBox
    Friend WithEvents chkTracingOn As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dlgFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboLabels As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkIcon As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseContact As System.Windows.Forms.Button
    Friend WithEvents txtContactLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseCompany As System.Windows.Forms.Button
    Friend WithEvents txtCompanyLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseGroup As System.Windows.Forms.Button
    Friend WithEvents txtGroupLocation As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPreferences))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpLocation = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBrowseCompany = New System.Windows.Forms.Button()
        Me.txtCompanyLocation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseContact = New System.Windows.Forms.Button()
        Me.txtContactLocation = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBrowseGroup = New System.Windows.Forms.Button()
        Me.txtGroupLocation = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAdmin = New System.Windows.Forms.CheckBox()
        Me.chkTracingOn = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dlgFile = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkIcon = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboLabels = New System.Windows.Forms.ComboBox()
        Me.grpLocation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(396, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(396, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'grpLocation
        '
        Me.grpLocation.Controls.Add(Me.Label3)
        Me.grpLocation.Controls.Add(Me.btnBrowseCompany)
        Me.grpLocation.Controls.Add(Me.txtCompanyLocation)
        Me.grpLocation.Controls.Add(Me.Label2)
        Me.grpLocation.Controls.Add(Me.btnBrowseContact)
        Me.grpLocation.Controls.Add(Me.txtContactLocation)
        Me.grpLocation.Controls.Add(Me.Label4)
        Me.grpLocation.Controls.Add(Me.btnBrowseGroup)
        Me.grpLocation.Controls.Add(Me.txtGroupLocation)
        Me.grpLocation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpLocation.Location = New System.Drawing.Point(16, 16)
        Me.grpLocation.Name = "grpLocation"
        Me.grpLocation.Size = New System.Drawing.Size(371, 122)
        Me.grpLocation.TabIndex = 2
        Me.grpLocation.TabStop = False
        Me.grpLocation.Text = "Location of the Tooltips Data Files:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Company:"
        '
        'btnBrowseCompany
        '
        Me.btnBrowseCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseCompany.Location = New System.Drawing.Point(328, 56)
        Me.btnBrowseCompany.Name = "btnBrowseCompany"
        Me.btnBrowseCompany.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseCompany.TabIndex = 4
        Me.btnBrowseCompany.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseCompany, "Click to browse for a file")
        '
        'txtCompanyLocation
        '
        Me.txtCompanyLocation.Location = New System.Drawing.Point(72, 56)
        Me.txtCompanyLocation.Name = "txtCompanyLocation"
        Me.txtCompanyLocation.Size = New System.Drawing.Size(248, 20)
        Me.txtCompanyLocation.TabIndex = 3
        Me.txtCompanyLocation.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Contact:"
        '
        'btnBrowseContact
        '
        Me.btnBrowseContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseContact.Location = New System.Drawing.Point(328, 24)
        Me.btnBrowseContact.Name = "btnBrowseContact"
        Me.btnBrowseContact.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseContact.TabIndex = 1
        Me.btnBrowseContact.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseContact, "Click to browse for a file")
        '
        'txtContactLocation
        '
        Me.txtContactLocation.Location = New System.Drawing.Point(72, 24)
        Me.txtContactLocation.Name = "txtContactLocation"
        Me.txtContactLocation.Size = New System.Drawing.Size(248, 20)
        Me.txtContactLocation.TabIndex = 0
        Me.txtContactLocation.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Group:"
        '
        'btnBrowseGroup
        '
        Me.btnBrowseGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseGroup.Location = New System.Drawing.Point(328, 87)
        Me.btnBrowseGroup.Name = "btnBrowseGroup"
        Me.btnBrowseGroup.Size = New System.Drawing.Size(32, 20)
        Me.btnBrowseGroup.TabIndex = 8
        Me.btnBrowseGroup.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseGroup, "Click to browse for a file")
        '
        'txtGroupLocation
        '
        Me.txtGroupLocation.Location = New System.Drawing.Point(72, 87)
        Me.txtGroupLocation.Name = "txtGroupLocation"
        Me.txtGroupLocation.Size = New System.Drawing.Size(248, 20)
        Me.txtGroupLocation.TabIndex = 7
        Me.txtGroupLocation.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAdmin)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(17, 262)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 55)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Administration:"
        '
        'chkAdmin
        '
        Me.chkAdmin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAdmin.Location = New System.Drawing.Point(24, 20)
        Me.chkAdmin.Name = "chkAdmin"
        Me.chkAdmin.Size = New System.Drawing.Size(295, 24)
        Me.chkAdmin.TabIndex = 0
        Me.chkAdmin.Text = "Only users with Admin rights can administrate tooltips"
        '
        'chkTracingOn
        '
        Me.chkTracingOn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTracingOn.Location = New System.Drawing.Point(25, 20)
        Me.chkTracingOn.Name = "chkTracingOn"
        Me.chkTracingOn.TabIndex = 0
        Me.chkTracingOn.Text = "Tracing on"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkTracingOn)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(16, 323)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(370, 57)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Troubleshooting:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkIcon)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cboLabels)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(17, 153)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(370, 106)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Label Formatting:"
        '
        'chkIcon
        '
        Me.chkIcon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIcon.Location = New System.Drawing.Point(24, 72)
        Me.chkIcon.Name = "chkIcon"
        Me.chkIcon.Size = New System.Drawing.Size(176, 24)
        Me.chkIcon.TabIndex = 2
        Me.chkIcon.Text = "Use the Help icon"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(312, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Format labels with tooltips like this label:"
        '
        'cboLabels
        '
        Me.cboLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLabels.Location = New System.Drawing.Point(24, 40)
        Me.cboLabels.Name = "cboLabels"
        Me.cboLabels.Size = New System.Drawing.Size(312, 21)
        Me.cboLabels.Sorted = True
        Me.cboLabels.TabIndex = 0
        '
        'frmPreferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(470, 390)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpLocation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.grpLocation.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
