<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutosizeHelpPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnBackground = New System.Windows.Forms.Panel
        Me.pnForeground = New System.Windows.Forms.Panel
        Me.lbText = New System.Windows.Forms.Label
        Me.pnForeground.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBackground
        '
        Me.pnBackground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnBackground.BackColor = System.Drawing.Color.Gray
        Me.pnBackground.Location = New System.Drawing.Point(3, 3)
        Me.pnBackground.Name = "pnBackground"
        Me.pnBackground.Size = New System.Drawing.Size(222, 118)
        Me.pnBackground.TabIndex = 2
        '
        'pnForeground
        '
        Me.pnForeground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnForeground.BackColor = System.Drawing.Color.LightYellow
        Me.pnForeground.Controls.Add(Me.lbText)
        Me.pnForeground.Location = New System.Drawing.Point(0, 0)
        Me.pnForeground.Name = "pnForeground"
        Me.pnForeground.Size = New System.Drawing.Size(222, 118)
        Me.pnForeground.TabIndex = 3
        '
        'lbText
        '
        Me.lbText.AutoSize = True
        Me.lbText.Location = New System.Drawing.Point(14, 14)
        Me.lbText.MaximumSize = New System.Drawing.Size(200, 0)
        Me.lbText.Name = "lbText"
        Me.lbText.Size = New System.Drawing.Size(0, 13)
        Me.lbText.TabIndex = 1
        '
        'AutosizeHelpPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnForeground)
        Me.Controls.Add(Me.pnBackground)
        Me.MinimumSize = New System.Drawing.Size(150, 34)
        Me.Name = "AutosizeHelpPanel"
        Me.Size = New System.Drawing.Size(225, 121)
        Me.pnForeground.ResumeLayout(False)
        Me.pnForeground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnBackground As System.Windows.Forms.Panel
    Friend WithEvents pnForeground As System.Windows.Forms.Panel
    Friend WithEvents lbText As System.Windows.Forms.Label
End Class
