Partial Class FrmFields
  Inherits System.Windows.Forms.Form

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
  Friend WithEvents btnOK As System.Windows.Forms.Button
  Friend WithEvents chkLabel As System.Windows.Forms.CheckBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents btnClose As System.Windows.Forms.Button

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmFields))
    Me.ListBox1 = New System.Windows.Forms.ListBox()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.chkLabel = New System.Windows.Forms.CheckBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.btnClose = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'ListBox1
    '
    Me.ListBox1.Location = New System.Drawing.Point(16, 32)
    Me.ListBox1.Name = "ListBox1"
    Me.ListBox1.Size = New System.Drawing.Size(248, 186)
    Me.ListBox1.Sorted = True
    Me.ListBox1.TabIndex = 0
    '
    'btnOK
    '
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOK.Location = New System.Drawing.Point(128, 248)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(64, 24)
    Me.btnOK.TabIndex = 1
    Me.btnOK.Text = "&Add"
    '
    'chkLabel
    '
    Me.chkLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.chkLabel.Location = New System.Drawing.Point(16, 224)
    Me.chkLabel.Name = "chkLabel"
    Me.chkLabel.Size = New System.Drawing.Size(176, 16)
    Me.chkLabel.TabIndex = 2
    Me.chkLabel.Text = "Include a label"
    '
    'Label1
    '
    Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.Label1.Location = New System.Drawing.Point(16, 16)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(184, 16)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Please choose a field:"
    '
    'btnClose
    '
    Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnClose.Location = New System.Drawing.Point(200, 248)
    Me.btnClose.Name = "btnClose"
    Me.btnClose.Size = New System.Drawing.Size(64, 24)
    Me.btnClose.TabIndex = 4
    Me.btnClose.Text = "&Cancel"
    '
    'FrmFields
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(292, 286)
    Me.Controls.Add(Me.btnClose)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.chkLabel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.ListBox1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmFields"
    Me.Text = "Select Field"
    Me.ResumeLayout(False)

  End Sub

End Class
