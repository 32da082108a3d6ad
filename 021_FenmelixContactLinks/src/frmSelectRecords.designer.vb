<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSelectRecords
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

    Friend WithEvents cboFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cboList As System.Windows.Forms.ComboBox
    Friend WithEvents lvwOut As System.Windows.Forms.ListView
    Friend WithEvents btnMove As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btnMoveAll As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboFloating As System.Windows.Forms.ComboBox
    Friend WithEvents lvwIn As Global.ListViewWCombo
    Friend WithEvents btnRelation As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLookFor As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelectRecords))
        Me.cboFrom = New System.Windows.Forms.ComboBox
        Me.cboList = New System.Windows.Forms.ComboBox
        Me.lvwOut = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnMove = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnRemoveAll = New System.Windows.Forms.Button
        Me.btnMoveAll = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lvwIn = New Global.ListViewWCombo
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.btnRelation = New System.Windows.Forms.Button
        Me.cboFloating = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLookFor = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboFrom
        '
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.Location = New System.Drawing.Point(24, 32)
        Me.cboFrom.Name = "cboFrom"
        Me.cboFrom.Size = New System.Drawing.Size(136, 21)
        Me.cboFrom.TabIndex = 0
        '
        'cboList
        '
        Me.cboList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboList.Enabled = False
        Me.cboList.Location = New System.Drawing.Point(176, 32)
        Me.cboList.Name = "cboList"
        Me.cboList.Size = New System.Drawing.Size(360, 21)
        Me.cboList.Sorted = True
        Me.cboList.TabIndex = 1
        '
        'lvwOut
        '
        Me.lvwOut.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwOut.FullRowSelect = True
        Me.lvwOut.GridLines = True
        Me.lvwOut.Location = New System.Drawing.Point(24, 88)
        Me.lvwOut.Name = "lvwOut"
        Me.lvwOut.Size = New System.Drawing.Size(232, 220)
        Me.lvwOut.SmallImageList = Me.ImageList1
        Me.lvwOut.TabIndex = 2
        Me.lvwOut.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "ID"
        Me.ColumnHeader5.Width = 0
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 95
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Company"
        Me.ColumnHeader2.Width = 108
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(1, 21)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnMove
        '
        Me.btnMove.Enabled = False
        Me.btnMove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMove.Location = New System.Drawing.Point(264, 144)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Size = New System.Drawing.Size(40, 23)
        Me.btnMove.TabIndex = 4
        Me.btnMove.Text = ">"
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemove.Location = New System.Drawing.Point(264, 176)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(40, 23)
        Me.btnRemove.TabIndex = 5
        Me.btnRemove.Text = "<"
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Enabled = False
        Me.btnRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRemoveAll.Location = New System.Drawing.Point(264, 264)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(40, 23)
        Me.btnRemoveAll.TabIndex = 7
        Me.btnRemoveAll.Text = "<<"
        '
        'btnMoveAll
        '
        Me.btnMoveAll.Enabled = False
        Me.btnMoveAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMoveAll.Location = New System.Drawing.Point(264, 232)
        Me.btnMoveAll.Name = "btnMoveAll"
        Me.btnMoveAll.Size = New System.Drawing.Size(40, 23)
        Me.btnMoveAll.TabIndex = 6
        Me.btnMoveAll.Text = ">>"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(465, 324)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(545, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        '
        'lvwIn
        '
        Me.lvwIn.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader3})
        Me.lvwIn.FullRowSelect = True
        Me.lvwIn.GridLines = True
        Me.lvwIn.Location = New System.Drawing.Point(312, 88)
        Me.lvwIn.Name = "lvwIn"
        Me.lvwIn.Size = New System.Drawing.Size(296, 221)
        Me.lvwIn.SmallImageList = Me.ImageList1
        Me.lvwIn.TabIndex = 11
        Me.lvwIn.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ID"
        Me.ColumnHeader4.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Name"
        Me.ColumnHeader6.Width = 91
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Company"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Relationship"
        Me.ColumnHeader3.Width = 109
        '
        'btnRelation
        '
        Me.btnRelation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRelation.Location = New System.Drawing.Point(25, 324)
        Me.btnRelation.Name = "btnRelation"
        Me.btnRelation.Size = New System.Drawing.Size(112, 23)
        Me.btnRelation.TabIndex = 12
        Me.btnRelation.Text = "Relationship List..."
        '
        'cboFloating
        '
        Me.cboFloating.Location = New System.Drawing.Point(488, 296)
        Me.cboFloating.Name = "cboFloating"
        Me.cboFloating.Size = New System.Drawing.Size(121, 21)
        Me.cboFloating.TabIndex = 13
        Me.cboFloating.Text = "ComboBox1"
        Me.cboFloating.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Select from:"
        '
        'txtLookFor
        '
        Me.txtLookFor.Enabled = False
        Me.txtLookFor.Location = New System.Drawing.Point(80, 64)
        Me.txtLookFor.Name = "txtLookFor"
        Me.txtLookFor.Size = New System.Drawing.Size(176, 20)
        Me.txtLookFor.TabIndex = 15
        Me.txtLookFor.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Look for:"
        '
        'frmSelectRecords
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(632, 361)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLookFor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboFloating)
        Me.Controls.Add(Me.btnRelation)
        Me.Controls.Add(Me.lvwIn)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.btnMoveAll)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnMove)
        Me.Controls.Add(Me.lvwOut)
        Me.Controls.Add(Me.cboList)
        Me.Controls.Add(Me.cboFrom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectRecords"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Contacts"
        Me.ResumeLayout(False)

    End Sub

End Class
