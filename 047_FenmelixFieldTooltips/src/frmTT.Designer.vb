Partial Class frmTT
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLocation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMultiWindows As System.Windows.Forms.MenuItem
    Friend WithEvents txtTooltip As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtTooltip = New System.Windows.Forms.TextBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.mnuSize = New System.Windows.Forms.MenuItem()
        Me.mnuLocation = New System.Windows.Forms.MenuItem()
        Me.mnuMultiWindows = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'txtTooltip
        '
        Me.txtTooltip.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.txtTooltip.BackColor = System.Drawing.SystemColors.Info
        Me.txtTooltip.Location = New System.Drawing.Point(0, 0)
        Me.txtTooltip.Multiline = True
        Me.txtTooltip.Name = "txtTooltip"
        Me.txtTooltip.Size = New System.Drawing.Size(218, 141)
        Me.txtTooltip.TabIndex = 0
        Me.txtTooltip.Text = ""
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSize, Me.mnuLocation, Me.mnuMultiWindows})
        '
        'mnuSize
        '
        Me.mnuSize.Index = 0
        Me.mnuSize.Text = "Save Window Size"
        '
        'mnuLocation
        '
        Me.mnuLocation.Index = 1
        Me.mnuLocation.Text = "Save Window Location"
        '
        'mnuMultiWindows
        '
        Me.mnuMultiWindows.Index = 2
        Me.mnuMultiWindows.Text = "Allow Multiple Tooltips Windows"
        '
        'frmTT
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(212, 124)
        Me.Controls.Add(Me.txtTooltip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmTT"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tooltip"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
