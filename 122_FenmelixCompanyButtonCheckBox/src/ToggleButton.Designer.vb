Partial Public Class ToggleButton
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents rbOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbOn As System.Windows.Forms.RadioButton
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
        Me.rbOff.Font = m_OffFont
        Me.rbOff.BackColor = m_B2BackColorOff
        Me.rbOff.ForeColor = m_B2ForeColorOff
        Me.rbOff.TextAlign = m_TextAlign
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
        Me.rbOn.Font = m_OnFont
        Me.rbOn.BackColor = m_B1BackColorOn
        Me.rbOn.ForeColor = m_B1ForeColorOn
        Me.rbOn.TextAlign = m_TextAlign
        '
        ' Added
        '
        Me.rbOff.Visible = True
        Me.rbOn.Visible = True
        Me.GroupBox1.Visible = True

        '
        'Toggle
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ToggleButton"
        Me.Size = New System.Drawing.Size(40, 24)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
