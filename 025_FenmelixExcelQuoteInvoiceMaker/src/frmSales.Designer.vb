<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSales
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rtb As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnUsers As System.Windows.Forms.Button
    Friend WithEvents gbStatus As System.Windows.Forms.GroupBox
    Friend WithEvents chkInactive As System.Windows.Forms.CheckBox
    Friend WithEvents chkLost As System.Windows.Forms.CheckBox
    Friend WithEvents chkWon As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDates As System.Windows.Forms.ComboBox
    Friend WithEvents lvwSales As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSales))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.rtb = New System.Windows.Forms.RichTextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboShowFor = New System.Windows.Forms.ComboBox
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnUsers = New System.Windows.Forms.Button
        Me.gbStatus = New System.Windows.Forms.GroupBox
        Me.chkInactive = New System.Windows.Forms.CheckBox
        Me.chkLost = New System.Windows.Forms.CheckBox
        Me.chkWon = New System.Windows.Forms.CheckBox
        Me.chkOpen = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDates = New System.Windows.Forms.ComboBox
        Me.lvwSales = New System.Windows.Forms.ListView
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1.SuspendLayout()
        Me.gbStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(673, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(673, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'rtb
        '
        Me.rtb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtb.Location = New System.Drawing.Point(673, 177)
        Me.rtb.Name = "rtb"
        Me.rtb.Size = New System.Drawing.Size(64, 56)
        Me.rtb.TabIndex = 7
        Me.rtb.Text = ""
        Me.rtb.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboShowFor)
        Me.GroupBox1.Controls.Add(Me.btnDown)
        Me.GroupBox1.Controls.Add(Me.btnUp)
        Me.GroupBox1.Controls.Add(Me.btnUsers)
        Me.GroupBox1.Controls.Add(Me.gbStatus)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cboDates)
        Me.GroupBox1.Controls.Add(Me.lvwSales)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(649, 263)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(16, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Show For:"
        '
        'cboShowFor
        '
        Me.cboShowFor.Location = New System.Drawing.Point(16, 30)
        Me.cboShowFor.Name = "cboShowFor"
        Me.cboShowFor.Size = New System.Drawing.Size(107, 21)
        Me.cboShowFor.TabIndex = 17
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDown.Location = New System.Drawing.Point(601, 168)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(40, 24)
        Me.btnDown.TabIndex = 16
        Me.btnDown.Text = "Down"
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUp.Location = New System.Drawing.Point(601, 136)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(40, 24)
        Me.btnUp.TabIndex = 15
        Me.btnUp.Text = "Up"
        '
        'btnUsers
        '
        Me.btnUsers.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUsers.Location = New System.Drawing.Point(544, 30)
        Me.btnUsers.Name = "btnUsers"
        Me.btnUsers.Size = New System.Drawing.Size(88, 23)
        Me.btnUsers.TabIndex = 14
        Me.btnUsers.Text = "Select users..."
        '
        'gbStatus
        '
        Me.gbStatus.Controls.Add(Me.chkInactive)
        Me.gbStatus.Controls.Add(Me.chkLost)
        Me.gbStatus.Controls.Add(Me.chkWon)
        Me.gbStatus.Controls.Add(Me.chkOpen)
        Me.gbStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbStatus.Location = New System.Drawing.Point(248, 14)
        Me.gbStatus.Name = "gbStatus"
        Me.gbStatus.Size = New System.Drawing.Size(288, 40)
        Me.gbStatus.TabIndex = 13
        Me.gbStatus.TabStop = False
        Me.gbStatus.Text = "Status:"
        '
        'chkInactive
        '
        Me.chkInactive.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkInactive.Location = New System.Drawing.Point(216, 16)
        Me.chkInactive.Name = "chkInactive"
        Me.chkInactive.Size = New System.Drawing.Size(64, 16)
        Me.chkInactive.TabIndex = 3
        Me.chkInactive.Tag = "3"
        Me.chkInactive.Text = "Inactive"
        '
        'chkLost
        '
        Me.chkLost.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLost.Location = New System.Drawing.Point(144, 16)
        Me.chkLost.Name = "chkLost"
        Me.chkLost.Size = New System.Drawing.Size(64, 16)
        Me.chkLost.TabIndex = 2
        Me.chkLost.Tag = "2"
        Me.chkLost.Text = "Lost"
        '
        'chkWon
        '
        Me.chkWon.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkWon.Location = New System.Drawing.Point(72, 16)
        Me.chkWon.Name = "chkWon"
        Me.chkWon.Size = New System.Drawing.Size(56, 16)
        Me.chkWon.TabIndex = 1
        Me.chkWon.Tag = "1"
        Me.chkWon.Text = "Won"
        '
        'chkOpen
        '
        Me.chkOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkOpen.Location = New System.Drawing.Point(8, 16)
        Me.chkOpen.Name = "chkOpen"
        Me.chkOpen.Size = New System.Drawing.Size(56, 16)
        Me.chkOpen.TabIndex = 0
        Me.chkOpen.Tag = "0"
        Me.chkOpen.Text = "Open"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(129, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Dates:"
        '
        'cboDates
        '
        Me.cboDates.Location = New System.Drawing.Point(132, 30)
        Me.cboDates.Name = "cboDates"
        Me.cboDates.Size = New System.Drawing.Size(109, 21)
        Me.cboDates.TabIndex = 11
        '
        'lvwSales
        '
        Me.lvwSales.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSales.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.lvwSales.FullRowSelect = True
        Me.lvwSales.GridLines = True
        Me.lvwSales.Location = New System.Drawing.Point(16, 72)
        Me.lvwSales.Name = "lvwSales"
        Me.lvwSales.Size = New System.Drawing.Size(577, 173)
        Me.lvwSales.TabIndex = 0
        Me.lvwSales.UseCompatibleStateImageBehavior = False
        Me.lvwSales.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = ""
        Me.ColumnHeader7.Width = 0
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Opp. Name"
        Me.ColumnHeader1.Width = 122
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Status"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Stage"
        Me.ColumnHeader3.Width = 175
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "%"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 34
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Total"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmSales
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(745, 285)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rtb)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(750, 308)
        Me.Name = "frmSales"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opportunities List for the Current Contact"
        Me.GroupBox1.ResumeLayout(False)
        Me.gbStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboShowFor As System.Windows.Forms.ComboBox
End Class
