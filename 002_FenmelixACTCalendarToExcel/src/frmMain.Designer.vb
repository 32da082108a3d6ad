<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.cboTemplate = New System.Windows.Forms.ComboBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
        Me.lblTypes = New System.Windows.Forms.Label()
        Me.clbTypes = New System.Windows.Forms.CheckedListBox()
        Me.lblPriorities = New System.Windows.Forms.Label()
        Me.clbPriorities = New System.Windows.Forms.CheckedListBox()
        Me.lblUsers = New System.Windows.Forms.Label()
        Me.clbUsers = New System.Windows.Forms.CheckedListBox()
        Me.chkShowCleared = New System.Windows.Forms.CheckBox()
        Me.chkDoNotPrintEmpty = New System.Windows.Forms.CheckBox()
        Me.chkDoNotPrintWeekEnds = New System.Windows.Forms.CheckBox()
        Me.chkUseColors = New System.Windows.Forms.CheckBox()
        Me.chkAutoFit = New System.Windows.Forms.CheckBox()
        Me.chkDoNotStrikeThrough = New System.Windows.Forms.CheckBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(12, 15)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Text = "Template:"
        '
        'cboTemplate
        '
        Me.cboTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplate.Location = New System.Drawing.Point(90, 12)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.Size = New System.Drawing.Size(330, 21)
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(430, 10)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(90, 24)
        Me.btnEdit.Text = "Edit template"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(12, 48)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Text = "From:"
        '
        'dtpStart
        '
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpStart.Location = New System.Drawing.Point(90, 45)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(120, 20)
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(230, 48)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Text = "To:"
        '
        'dtpEnd
        '
        Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEnd.Location = New System.Drawing.Point(270, 45)
        Me.dtpEnd.Name = "dtpEnd"
        Me.dtpEnd.Size = New System.Drawing.Size(120, 20)
        '
        'lblTypes
        '
        Me.lblTypes.AutoSize = True
        Me.lblTypes.Location = New System.Drawing.Point(12, 80)
        Me.lblTypes.Name = "lblTypes"
        Me.lblTypes.Text = "Types:"
        '
        'clbTypes
        '
        Me.clbTypes.CheckOnClick = True
        Me.clbTypes.Location = New System.Drawing.Point(12, 98)
        Me.clbTypes.Name = "clbTypes"
        Me.clbTypes.Size = New System.Drawing.Size(160, 109)
        '
        'lblPriorities
        '
        Me.lblPriorities.AutoSize = True
        Me.lblPriorities.Location = New System.Drawing.Point(186, 80)
        Me.lblPriorities.Name = "lblPriorities"
        Me.lblPriorities.Text = "Priorities:"
        '
        'clbPriorities
        '
        Me.clbPriorities.CheckOnClick = True
        Me.clbPriorities.Location = New System.Drawing.Point(186, 98)
        Me.clbPriorities.Name = "clbPriorities"
        Me.clbPriorities.Size = New System.Drawing.Size(160, 109)
        '
        'lblUsers
        '
        Me.lblUsers.AutoSize = True
        Me.lblUsers.Location = New System.Drawing.Point(360, 80)
        Me.lblUsers.Name = "lblUsers"
        Me.lblUsers.Text = "Users:"
        '
        'clbUsers
        '
        Me.clbUsers.CheckOnClick = True
        Me.clbUsers.Location = New System.Drawing.Point(360, 98)
        Me.clbUsers.Name = "clbUsers"
        Me.clbUsers.Size = New System.Drawing.Size(160, 109)
        '
        'chkShowCleared
        '
        Me.chkShowCleared.AutoSize = True
        Me.chkShowCleared.Location = New System.Drawing.Point(12, 220)
        Me.chkShowCleared.Name = "chkShowCleared"
        Me.chkShowCleared.Text = "Show cleared activities"
        '
        'chkDoNotPrintEmpty
        '
        Me.chkDoNotPrintEmpty.AutoSize = True
        Me.chkDoNotPrintEmpty.Location = New System.Drawing.Point(12, 243)
        Me.chkDoNotPrintEmpty.Name = "chkDoNotPrintEmpty"
        Me.chkDoNotPrintEmpty.Text = "Hide days without activities"
        '
        'chkDoNotPrintWeekEnds
        '
        Me.chkDoNotPrintWeekEnds.AutoSize = True
        Me.chkDoNotPrintWeekEnds.Location = New System.Drawing.Point(12, 266)
        Me.chkDoNotPrintWeekEnds.Name = "chkDoNotPrintWeekEnds"
        Me.chkDoNotPrintWeekEnds.Text = "Hide week-ends"
        '
        'chkUseColors
        '
        Me.chkUseColors.AutoSize = True
        Me.chkUseColors.Location = New System.Drawing.Point(270, 220)
        Me.chkUseColors.Name = "chkUseColors"
        Me.chkUseColors.Text = "Use the activities' colors"
        '
        'chkAutoFit
        '
        Me.chkAutoFit.AutoSize = True
        Me.chkAutoFit.Location = New System.Drawing.Point(270, 243)
        Me.chkAutoFit.Name = "chkAutoFit"
        Me.chkAutoFit.Text = "Fit rows to their text"
        '
        'chkDoNotStrikeThrough
        '
        Me.chkDoNotStrikeThrough.AutoSize = True
        Me.chkDoNotStrikeThrough.Location = New System.Drawing.Point(270, 266)
        Me.chkDoNotStrikeThrough.Name = "chkDoNotStrikeThrough"
        Me.chkDoNotStrikeThrough.Text = "Do not strike cleared activities through"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(340, 300)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(85, 25)
        Me.btnExport.Text = "Export"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(435, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 25)
        Me.btnCancel.Text = "Cancel"
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnExport
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(534, 337)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTemplate, Me.cboTemplate, Me.btnEdit, Me.lblFrom, Me.dtpStart, Me.lblTo, Me.dtpEnd, _
            Me.lblTypes, Me.clbTypes, Me.lblPriorities, Me.clbPriorities, Me.lblUsers, Me.clbUsers, Me.chkShowCleared, Me.chkDoNotPrintEmpty, _
            Me.chkDoNotPrintWeekEnds, Me.chkUseColors, Me.chkAutoFit, Me.chkDoNotStrikeThrough, Me.btnExport, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTypes As System.Windows.Forms.Label
    Friend WithEvents clbTypes As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblPriorities As System.Windows.Forms.Label
    Friend WithEvents clbPriorities As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblUsers As System.Windows.Forms.Label
    Friend WithEvents clbUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkShowCleared As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoNotPrintEmpty As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoNotPrintWeekEnds As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoFit As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoNotStrikeThrough As System.Windows.Forms.CheckBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
