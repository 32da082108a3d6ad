<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmfacebookPixels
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtPixelMainPage = New System.Windows.Forms.TextBox
        Me.tbMainPage = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbThankYouPage = New System.Windows.Forms.TabPage
        Me.txtPixelThankYou = New System.Windows.Forms.TextBox
        Me.tbMainPage.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbThankYouPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(692, 58)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(692, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtPixelMainPage
        '
        Me.txtPixelMainPage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPixelMainPage.Location = New System.Drawing.Point(15, 13)
        Me.txtPixelMainPage.Multiline = True
        Me.txtPixelMainPage.Name = "txtPixelMainPage"
        Me.txtPixelMainPage.Size = New System.Drawing.Size(603, 185)
        Me.txtPixelMainPage.TabIndex = 5
        '
        'tbMainPage
        '
        Me.tbMainPage.BackColor = System.Drawing.SystemColors.Control
        Me.tbMainPage.Controls.Add(Me.txtPixelMainPage)
        Me.tbMainPage.Location = New System.Drawing.Point(4, 22)
        Me.tbMainPage.Name = "tbMainPage"
        Me.tbMainPage.Padding = New System.Windows.Forms.Padding(3)
        Me.tbMainPage.Size = New System.Drawing.Size(639, 211)
        Me.tbMainPage.TabIndex = 0
        Me.tbMainPage.Text = "Main Page"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tbMainPage)
        Me.TabControl1.Controls.Add(Me.tbThankYouPage)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(647, 237)
        Me.TabControl1.TabIndex = 6
        '
        'tbThankYouPage
        '
        Me.tbThankYouPage.BackColor = System.Drawing.SystemColors.Control
        Me.tbThankYouPage.Controls.Add(Me.txtPixelThankYou)
        Me.tbThankYouPage.Location = New System.Drawing.Point(4, 22)
        Me.tbThankYouPage.Name = "tbThankYouPage"
        Me.tbThankYouPage.Padding = New System.Windows.Forms.Padding(3)
        Me.tbThankYouPage.Size = New System.Drawing.Size(639, 211)
        Me.tbThankYouPage.TabIndex = 1
        Me.tbThankYouPage.Text = "Thank You Page"
        '
        'txtPixelThankYou
        '
        Me.txtPixelThankYou.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPixelThankYou.Location = New System.Drawing.Point(15, 13)
        Me.txtPixelThankYou.Multiline = True
        Me.txtPixelThankYou.Name = "txtPixelThankYou"
        Me.txtPixelThankYou.Size = New System.Drawing.Size(603, 185)
        Me.txtPixelThankYou.TabIndex = 6
        '
        'frmfacebookPixels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 261)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmfacebookPixels"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Facebook Pixels"
        Me.tbMainPage.ResumeLayout(False)
        Me.tbMainPage.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tbThankYouPage.ResumeLayout(False)
        Me.tbThankYouPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtPixelMainPage As System.Windows.Forms.TextBox
    Friend WithEvents tbMainPage As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbThankYouPage As System.Windows.Forms.TabPage
    Friend WithEvents txtPixelThankYou As System.Windows.Forms.TextBox
End Class
