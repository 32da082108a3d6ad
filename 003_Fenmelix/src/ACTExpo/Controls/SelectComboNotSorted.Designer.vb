Namespace ACTExpo.Controls
Partial Class SelectComboNotSorted
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'SelectComboNotSorted overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " All Fields that need disposal by forms GUI editor "
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents btnAddAll As System.Windows.Forms.Button
    Public WithEvents btnRemove As System.Windows.Forms.Button
    Public WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lstTarget As System.Windows.Forms.ListBox
    Public WithEvents btnUp As System.Windows.Forms.Button
    Public WithEvents btnDown As System.Windows.Forms.Button
    Public WithEvents lstSource As System.Windows.Forms.ListBox
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectComboNotSorted))
        Me.lstSource = New System.Windows.Forms.ListBox
        Me.lstTarget = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnAddAll = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lstSource
        '
        Me.lstSource.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstSource.HorizontalScrollbar = True
        Me.lstSource.Location = New System.Drawing.Point(0, 0)
        Me.lstSource.Name = "lstSource"
        Me.lstSource.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSource.Size = New System.Drawing.Size(136, 192)
        Me.lstSource.Sorted = True
        Me.lstSource.TabIndex = 0
        '
        'lstTarget
        '
        Me.lstTarget.HorizontalScrollbar = True
        Me.lstTarget.Location = New System.Drawing.Point(184, 0)
        Me.lstTarget.Name = "lstTarget"
        Me.lstTarget.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTarget.Size = New System.Drawing.Size(136, 186)
        Me.lstTarget.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnRemove, "Remove")
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(144, 61)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(32, 23)
        Me.btnAdd.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnAdd, "Add")
        '
        'btnAddAll
        '
        Me.btnAddAll.Enabled = False
        Me.btnAddAll.Image = CType(resources.GetObject("btnAddAll.Image"), System.Drawing.Image)
        Me.btnAddAll.Location = New System.Drawing.Point(144, 24)
        Me.btnAddAll.Name = "btnAddAll"
        Me.btnAddAll.Size = New System.Drawing.Size(32, 23)
        Me.btnAddAll.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnAddAll, "Add All")
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(144, 98)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(32, 23)
        Me.btnRemove.TabIndex = 4
        '
        'btnClear
        '
        Me.btnClear.Enabled = False
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(144, 135)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(32, 23)
        Me.btnClear.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnClear, "Remove All")
        '
        'btnUp
        '
        Me.btnUp.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnUp.Enabled = False
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(336, 60)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 32)
        Me.btnUp.TabIndex = 6
        '
        'btnDown
        '
        Me.btnDown.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnDown.Enabled = False
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(336, 100)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 32)
        Me.btnDown.TabIndex = 7
        '
        'SelectComboNotSorted
        '
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAddAll)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lstTarget)
        Me.Controls.Add(Me.lstSource)
        Me.Name = "SelectComboNotSorted"
        Me.Size = New System.Drawing.Size(368, 192)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
