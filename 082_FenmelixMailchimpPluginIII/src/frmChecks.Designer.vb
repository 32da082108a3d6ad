<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChecks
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
        Me.rtfProblems = New System.Windows.Forms.RichTextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.rtfOK = New System.Windows.Forms.RichTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.rtfWarn = New System.Windows.Forms.RichTextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout
        '
        'rtfProblems
        '
        Me.rtfProblems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfProblems.Location = New System.Drawing.Point(3, 3)
        Me.rtfProblems.Name = "rtfProblems"
        Me.rtfProblems.ReadOnly = true
        Me.rtfProblems.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.rtfProblems.Size = New System.Drawing.Size(417, 205)
        Me.rtfProblems.TabIndex = 0
        Me.rtfProblems.Text = ""
        Me.rtfProblems.WordWrap = false
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(431, 237)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rtfProblems)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(423, 211)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Failed"
        Me.TabPage1.UseVisualStyleBackColor = true
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.rtfOK)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(423, 211)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Passed"
        Me.TabPage2.UseVisualStyleBackColor = true
        '
        'rtfOK
        '
        Me.rtfOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfOK.Location = New System.Drawing.Point(3, 3)
        Me.rtfOK.Name = "rtfOK"
        Me.rtfOK.ReadOnly = true
        Me.rtfOK.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.rtfOK.Size = New System.Drawing.Size(417, 205)
        Me.rtfOK.TabIndex = 1
        Me.rtfOK.Text = ""
        Me.rtfOK.WordWrap = false
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.rtfWarn)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(423, 211)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Warnings"
        Me.TabPage3.UseVisualStyleBackColor = true
        '
        'rtfWarn
        '
        Me.rtfWarn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfWarn.Location = New System.Drawing.Point(0, 0)
        Me.rtfWarn.Name = "rtfWarn"
        Me.rtfWarn.ReadOnly = true
        Me.rtfWarn.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.rtfWarn.Size = New System.Drawing.Size(423, 211)
        Me.rtfWarn.TabIndex = 2
        Me.rtfWarn.Text = ""
        Me.rtfWarn.WordWrap = false
        '
        'frmChecks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 261)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmChecks"
        Me.ShowIcon = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Checks"
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage3.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents rtfProblems As RichTextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents rtfOK As RichTextBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents rtfWarn As RichTextBox
End Class
