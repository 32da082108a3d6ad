Partial Class ToggleButton
    Inherits System.Windows.Forms.UserControl

    Protected Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Protected Friend WithEvents rbOff As System.Windows.Forms.RadioButton
    Protected Friend WithEvents rbOn As System.Windows.Forms.RadioButton

    'ToggleButton overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.Panel
        Me.rbOff = New System.Windows.Forms.RadioButton
        Me.rbOn = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbOff)
        Me.GroupBox1.Controls.Add(Me.rbOn)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(80, 24)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'rbOff
        '
        Me.rbOff.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbOff.Location = New System.Drawing.Point(40, 0)
        Me.rbOff.Name = "rbOff"
        Me.rbOff.Size = New System.Drawing.Size(40, 24)
        Me.rbOff.TabIndex = 3
        Me.rbOff.Text = "Off"
        Me.rbOff.Checked = False
        Me.rbOff.Font = Me.m_OffFont
        Me.rbOff.BackColor = Me.m_B2BackColorOff
        Me.rbOff.ForeColor = Me.m_B2ForeColorOff
        Me.rbOff.TextAlign = Me.m_TextAlign
        '
        'rbOn
        '
        Me.rbOn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbOn.Checked = True
        Me.rbOn.Location = New System.Drawing.Point(0, 0)
        Me.rbOn.Name = "rbOn"
        Me.rbOn.Size = New System.Drawing.Size(40, 24)
        Me.rbOn.TabIndex = 2
        Me.rbOn.TabStop = True
        Me.rbOn.Text = "On"
        Me.rbOn.Checked = True
        Me.rbOn.Font = Me.m_OnFont
        Me.rbOn.BackColor = Me.m_B1BackColorOn
        Me.rbOn.ForeColor = Me.m_B1ForeColorOn
        Me.rbOn.TextAlign = Me.m_TextAlign
        '
        'rbOff
        '
        Me.rbOff.Visible = True
        '
        'rbOn
        '
        Me.rbOn.Visible = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Visible = True
        '
        'ToggleButton
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ToggleButton"
        Me.Size = New System.Drawing.Size(40, 24)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
