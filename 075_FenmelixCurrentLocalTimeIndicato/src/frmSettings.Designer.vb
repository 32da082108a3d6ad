<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvTimeZones = New System.Windows.Forms.ListView
        Me.colFirstValue = New System.Windows.Forms.ColumnHeader
        Me.colSecondValue = New System.Windows.Forms.ColumnHeader
        Me.colTimeZone = New System.Windows.Forms.ColumnHeader
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvTimeZones
        '
        Me.lvTimeZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFirstValue, Me.colSecondValue, Me.colTimeZone})
        Me.lvTimeZones.FullRowSelect = True
        Me.lvTimeZones.HideSelection = False
        Me.lvTimeZones.Location = New System.Drawing.Point(12, 12)
        Me.lvTimeZones.MultiSelect = False
        Me.lvTimeZones.Name = "lvTimeZones"
        Me.lvTimeZones.Size = New System.Drawing.Size(434, 260)
        Me.lvTimeZones.TabIndex = 0
        Me.lvTimeZones.View = System.Windows.Forms.View.Details
        Me.colFirstValue.Width = 120
        Me.colSecondValue.Text = "Second criteria"
        Me.colSecondValue.Width = 110
        Me.colTimeZone.Text = "Time zone"
        Me.colTimeZone.Width = 200
        '
        'btnAdd, btnEdit, btnDelete, btnClose
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 284)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add..."
        Me.btnEdit.Location = New System.Drawing.Point(93, 284)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit..."
        Me.btnDelete.Location = New System.Drawing.Point(174, 284)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Location = New System.Drawing.Point(371, 284)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(458, 319)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvTimeZones, Me.btnAdd, Me.btnEdit, Me.btnDelete, Me.btnClose})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time Zones"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lvTimeZones As System.Windows.Forms.ListView
    Friend WithEvents colFirstValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSecondValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTimeZone As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
