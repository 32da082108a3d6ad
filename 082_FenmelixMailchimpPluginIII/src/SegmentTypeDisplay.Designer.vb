Partial Public Class SegmentTypeDisplay
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRecord As System.Windows.Forms.Label

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRecord = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmbMode = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblRecord
        '
        Me.lblRecord.AutoSize = True
        Me.lblRecord.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRecord.Location = New System.Drawing.Point(8, 8)
        Me.lblRecord.Name = "lblRecord"
        Me.lblRecord.Size = New System.Drawing.Size(56, 16)
        Me.lblRecord.TabIndex = 1
        Me.lblRecord.Text = "Record:"
        '
        'txtName
        '
        Me.txtName.Enabled = False
        Me.txtName.Location = New System.Drawing.Point(64, 8)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(444, 21)
        Me.txtName.TabIndex = 25
        '
        'cmbMode
        '
        Me.cmbMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMode.Enabled = False
        Me.cmbMode.Location = New System.Drawing.Point(64, 35)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(192, 21)
        Me.cmbMode.TabIndex = 5
        Me.cmbMode.Tag = "DBFIELD_UseAssociation"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Mode:"
        '
        'SegmentTypeDisplay
        '
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmbMode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblRecord)
        Me.Name = "SegmentTypeDisplay"
        Me.Size = New System.Drawing.Size(592, 60)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
