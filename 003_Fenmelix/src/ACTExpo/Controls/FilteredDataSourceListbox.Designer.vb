Namespace ACTExpo.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilteredDatasourceListbox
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
        Me.lstBox = New System.Windows.Forms.ListBox()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lstBox
        '
        Me.lstBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstBox.FormattingEnabled = True
        Me.lstBox.Location = New System.Drawing.Point(0, 22)
        Me.lstBox.Name = "lstBox"
        Me.lstBox.Size = New System.Drawing.Size(334, 301)
        Me.lstBox.TabIndex = 0
        '
        'txtFilter
        '
        Me.txtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFilter.Location = New System.Drawing.Point(0, 0)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(334, 20)
        Me.txtFilter.TabIndex = 1
        '
        'FilteredListbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.lstBox)
        Me.Name = "FilteredListbox"
        Me.Size = New System.Drawing.Size(334, 325)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lstBox As System.Windows.Forms.ListBox
    Private WithEvents txtFilter As System.Windows.Forms.TextBox


End Class
End Namespace
