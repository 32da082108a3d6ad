Partial Class FormFields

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

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbPleaseChoose As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Friend WithEvents lbMinLength As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFields))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbPleaseChoose = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lbMinLength = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(16, 47)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(248, 186)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(128, 258)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&Add"
        '
        'lbPleaseChoose
        '
        Me.lbPleaseChoose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbPleaseChoose.Location = New System.Drawing.Point(16, 16)
        Me.lbPleaseChoose.Name = "lbPleaseChoose"
        Me.lbPleaseChoose.Size = New System.Drawing.Size(248, 26)
        Me.lbPleaseChoose.TabIndex = 3
        Me.lbPleaseChoose.Text = "Please choose a field:"
        Me.lbPleaseChoose.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(200, 258)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 24)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        '
        'lbMinLength
        '
        Me.lbMinLength.AutoSize = True
        Me.lbMinLength.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbMinLength.Location = New System.Drawing.Point(14, 236)
        Me.lbMinLength.Name = "lbMinLength"
        Me.lbMinLength.Size = New System.Drawing.Size(0, 13)
        Me.lbMinLength.TabIndex = 5
        '
        'FormFields
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(280, 294)
        Me.Controls.Add(Me.lbMinLength)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lbPleaseChoose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.ListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFields"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Field"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
