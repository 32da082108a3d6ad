Namespace ACTExpo.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAboutCustomDatabase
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
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.lblAddonTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbCopyright = New System.Windows.Forms.Label()
        Me.lnkSupport = New System.Windows.Forms.LinkLabel()
        Me.btnLicenses = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbVersion
        '
        Me.lbVersion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(12, 67)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(361, 16)
        Me.lbVersion.TabIndex = 33
        Me.lbVersion.Text = "Version 1.1.0.0"
        Me.lbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAddonTitle
        '
        Me.lblAddonTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAddonTitle.Font = New System.Drawing.Font("Trebuchet MS", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblAddonTitle.Location = New System.Drawing.Point(12, 7)
        Me.lblAddonTitle.Name = "lblAddonTitle"
        Me.lblAddonTitle.Size = New System.Drawing.Size(361, 54)
        Me.lblAddonTitle.TabIndex = 32
        Me.lblAddonTitle.Text = "Addon Title"
        Me.lblAddonTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(361, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "For support, please contact:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbCopyright
        '
        Me.lbCopyright.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbCopyright.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCopyright.Location = New System.Drawing.Point(14, 163)
        Me.lbCopyright.Name = "lbCopyright"
        Me.lbCopyright.Size = New System.Drawing.Size(361, 16)
        Me.lbCopyright.TabIndex = 35
        Me.lbCopyright.Text = "Copyright"
        Me.lbCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lnkSupport
        '
        Me.lnkSupport.Location = New System.Drawing.Point(12, 133)
        Me.lnkSupport.Name = "lnkSupport"
        Me.lnkSupport.Size = New System.Drawing.Size(361, 13)
        Me.lnkSupport.TabIndex = 36
        Me.lnkSupport.TabStop = True
        Me.lnkSupport.Text = "Email address"
        Me.lnkSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLicenses
        '
        Me.btnLicenses.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLicenses.Location = New System.Drawing.Point(125, 193)
        Me.btnLicenses.Name = "btnLicenses"
        Me.btnLicenses.Size = New System.Drawing.Size(135, 23)
        Me.btnLicenses.TabIndex = 37
        Me.btnLicenses.Text = "Licenses..."
        Me.btnLicenses.UseVisualStyleBackColor = True
        '
        'FormAboutCustomDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 231)
        Me.Controls.Add(Me.btnLicenses)
        Me.Controls.Add(Me.lnkSupport)
        Me.Controls.Add(Me.lbCopyright)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbVersion)
        Me.Controls.Add(Me.lblAddonTitle)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(401, 235)
        Me.Name = "FormAboutCustomDatabase"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents lblAddonTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbCopyright As System.Windows.Forms.Label
    Friend WithEvents lnkSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents btnLicenses As System.Windows.Forms.Button
End Class
End Namespace
