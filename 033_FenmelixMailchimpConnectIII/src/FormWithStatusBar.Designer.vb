<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWithStatusBar
    Inherits System.Windows.Forms.Form

    'Le Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWithStatusBar))
        Me.FormStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.FormProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.FormStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FormCancelButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.FormStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormStatusStrip
        '
        Me.FormStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormProgressBar, Me.FormStatusLabel, Me.FormCancelButton})
        Me.FormStatusStrip.Location = New System.Drawing.Point(0, 428)
        Me.FormStatusStrip.Name = "FormStatusStrip"
        Me.FormStatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.FormStatusStrip.Size = New System.Drawing.Size(673, 22)
        Me.FormStatusStrip.SizingGrip = False
        Me.FormStatusStrip.TabIndex = 30
        Me.FormStatusStrip.Text = "StatusStrip"
        '
        'FormProgressBar
        '
        Me.FormProgressBar.AutoSize = False
        Me.FormProgressBar.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.FormProgressBar.Name = "FormProgressBar"
        Me.FormProgressBar.Size = New System.Drawing.Size(300, 16)
        '
        'FormStatusLabel
        '
        Me.FormStatusLabel.Name = "FormStatusLabel"
        Me.FormStatusLabel.Size = New System.Drawing.Size(277, 17)
        Me.FormStatusLabel.Spring = True
        Me.FormStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormCancelButton
        '
        Me.FormCancelButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FormCancelButton.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.FormCancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FormCancelButton.DropDownButtonWidth = 0
        Me.FormCancelButton.ForeColor = System.Drawing.Color.Red
        Me.FormCancelButton.Image = CType(resources.GetObject("FormCancelButton.Image"), System.Drawing.Image)
        Me.FormCancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FormCancelButton.Name = "FormCancelButton"
        Me.FormCancelButton.Size = New System.Drawing.Size(48, 20)
        Me.FormCancelButton.Text = "Cancel"
        '
        'FormWithStatusBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 450)
        Me.Controls.Add(Me.FormStatusStrip)
        Me.Name = "FormWithStatusBar"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormStatusStrip.ResumeLayout(False)
        Me.FormStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents FormStatusStrip As System.Windows.Forms.StatusStrip
    Public WithEvents FormProgressBar As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents FormStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents FormCancelButton As System.Windows.Forms.ToolStripSplitButton
End Class
