Namespace ACTExpo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChooseLayoutType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbContact As System.Windows.Forms.RadioButton
    Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
    Friend WithEvents rbGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rbOpp As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChooseLayoutType))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbOpp = New System.Windows.Forms.RadioButton
        Me.rbGroup = New System.Windows.Forms.RadioButton
        Me.rbCompany = New System.Windows.Forms.RadioButton
        Me.rbContact = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbOpp)
        Me.GroupBox1.Controls.Add(Me.rbGroup)
        Me.GroupBox1.Controls.Add(Me.rbCompany)
        Me.GroupBox1.Controls.Add(Me.rbContact)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(24, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 139)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Choose a layout type"
        '
        'rbOpp
        '
        Me.rbOpp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbOpp.Location = New System.Drawing.Point(24, 102)
        Me.rbOpp.Name = "rbOpp"
        Me.rbOpp.Size = New System.Drawing.Size(120, 16)
        Me.rbOpp.TabIndex = 3
        Me.rbOpp.Text = "Opportunity"
        '
        'rbGroup
        '
        Me.rbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGroup.Location = New System.Drawing.Point(24, 80)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(120, 16)
        Me.rbGroup.TabIndex = 2
        Me.rbGroup.Text = "Group"
        '
        'rbCompany
        '
        Me.rbCompany.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbCompany.Location = New System.Drawing.Point(24, 56)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(120, 16)
        Me.rbCompany.TabIndex = 1
        Me.rbCompany.Text = "Company"
        '
        'rbContact
        '
        Me.rbContact.Checked = True
        Me.rbContact.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbContact.Location = New System.Drawing.Point(24, 32)
        Me.rbContact.Name = "rbContact"
        Me.rbContact.Size = New System.Drawing.Size(120, 16)
        Me.rbContact.TabIndex = 0
        Me.rbContact.TabStop = True
        Me.rbContact.Text = "Contact"
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 40)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The addon was unable to determine which type of layout you are editing."
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(224, 24)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'FormChooseLayoutType
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 210)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChooseLayoutType"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose the type of Layout"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
