<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelect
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
	Me.gbSelect = New System.Windows.Forms.GroupBox
	Me.cbo = New System.Windows.Forms.ComboBox
	Me.btnCancel = New System.Windows.Forms.Button
	Me.btnOK = New System.Windows.Forms.Button
	Me.gbSelect.SuspendLayout()
	Me.SuspendLayout()
	'
	'gbSelect
	'
	Me.gbSelect.Controls.Add(Me.cbo)
	Me.gbSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
	Me.gbSelect.Location = New System.Drawing.Point(12, 12)
	Me.gbSelect.Name = "gbSelect"
	Me.gbSelect.Size = New System.Drawing.Size(320, 64)
	Me.gbSelect.TabIndex = 1
	Me.gbSelect.TabStop = False
	Me.gbSelect.Text = "Select a calculation or calculation series:"
	'
	'cbo
	'
	Me.cbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
	Me.cbo.Location = New System.Drawing.Point(16, 26)
	Me.cbo.Name = "cboTriggers"
	Me.cbo.Size = New System.Drawing.Size(280, 21)
	Me.cbo.TabIndex = 2
	'
	'btnCancel
	'
	Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
	Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
	Me.btnCancel.Location = New System.Drawing.Point(370, 53)
	Me.btnCancel.Name = "btnCancel"
	Me.btnCancel.Size = New System.Drawing.Size(64, 23)
	Me.btnCancel.TabIndex = 5
	Me.btnCancel.Text = "&Cancel"
	'
	'btnOK
	'
	Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
	Me.btnOK.Location = New System.Drawing.Point(370, 21)
	Me.btnOK.Name = "btnOK"
	Me.btnOK.Size = New System.Drawing.Size(64, 23)
	Me.btnOK.TabIndex = 4
	Me.btnOK.Text = "&OK"
	'
	'frmSelectCalc
	'
	Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.ClientSize = New System.Drawing.Size(448, 98)
	Me.Controls.Add(Me.btnCancel)
	Me.Controls.Add(Me.btnOK)
	Me.Controls.Add(Me.gbSelect)
	Me.MaximizeBox = False
	Me.MinimizeBox = False
	Me.Name = "frmSelectCalc"
	Me.ShowIcon = False
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
	Me.Text = "frmSelectCalc"
	Me.gbSelect.ResumeLayout(False)
	Me.ResumeLayout(False)

End Sub
	Friend WithEvents gbSelect As GroupBox
	Friend WithEvents cbo As ComboBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
