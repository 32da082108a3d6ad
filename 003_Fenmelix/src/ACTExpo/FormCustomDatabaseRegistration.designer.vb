Namespace ACTExpo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCustomDatabaseRegistration
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbAddonTitle = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.lbSiteLicense2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.lbCopyright = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbAddonTitle
        '
        Me.lbAddonTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbAddonTitle.Font = New System.Drawing.Font("Trebuchet MS", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lbAddonTitle.Location = New System.Drawing.Point(12, 17)
        Me.lbAddonTitle.Name = "lbAddonTitle"
        Me.lbAddonTitle.Size = New System.Drawing.Size(280, 69)
        Me.lbAddonTitle.TabIndex = 10
        Me.lbAddonTitle.Text = "Excel Templates"
        Me.lbAddonTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(349, 17)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 24)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "Close"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(35, 27)
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.Location = New System.Drawing.Point(12, 217)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(418, 19)
        Me.LinkLabel2.TabIndex = 13
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "To buy licenses for this database, visit our online order page."
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'lbSiteLicense2
        '
        Me.lbSiteLicense2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSiteLicense2.Location = New System.Drawing.Point(9, 142)
        Me.lbSiteLicense2.Name = "lbSiteLicense2"
        Me.lbSiteLicense2.Size = New System.Drawing.Size(349, 16)
        Me.lbSiteLicense2.TabIndex = 23
        Me.lbSiteLicense2.Text = "There are enough licenses for {0} active users in this database. "
        Me.lbSiteLicense2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 174)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(275, 23)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "Enter more licenses..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lbCopyright
        '
        Me.lbCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCopyright.Location = New System.Drawing.Point(12, 108)
        Me.lbCopyright.Name = "lbCopyright"
        Me.lbCopyright.Size = New System.Drawing.Size(349, 16)
        Me.lbCopyright.TabIndex = 25
        Me.lbCopyright.Text = "Copyright"
        '
        'FormCustomDatabaseRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 245)
        Me.Controls.Add(Me.lbCopyright)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbSiteLicense2)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbAddonTitle)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCustomDatabaseRegistration"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormCustomDatabaseRegistration"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbAddonTitle As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lbSiteLicense2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbCopyright As System.Windows.Forms.Label
End Class
End Namespace
