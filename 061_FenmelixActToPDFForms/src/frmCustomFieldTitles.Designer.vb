<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomFieldTitles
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
        Me.cboField1 = New System.Windows.Forms.ComboBox()
        Me.cboField2 = New System.Windows.Forms.ComboBox()
        Me.cboField4 = New System.Windows.Forms.ComboBox()
        Me.cboField3 = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboField1
        '
        Me.cboField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField1.FormattingEnabled = True
        Me.cboField1.Location = New System.Drawing.Point(33, 42)
        Me.cboField1.Name = "cboField1"
        Me.cboField1.Size = New System.Drawing.Size(240, 21)
        Me.cboField1.Sorted = True
        Me.cboField1.TabIndex = 0
        '
        'cboField2
        '
        Me.cboField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField2.FormattingEnabled = True
        Me.cboField2.Location = New System.Drawing.Point(33, 92)
        Me.cboField2.Name = "cboField2"
        Me.cboField2.Size = New System.Drawing.Size(240, 21)
        Me.cboField2.Sorted = True
        Me.cboField2.TabIndex = 1
        '
        'cboField4
        '
        Me.cboField4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField4.FormattingEnabled = True
        Me.cboField4.Location = New System.Drawing.Point(33, 192)
        Me.cboField4.Name = "cboField4"
        Me.cboField4.Size = New System.Drawing.Size(240, 21)
        Me.cboField4.Sorted = True
        Me.cboField4.TabIndex = 3
        '
        'cboField3
        '
        Me.cboField3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboField3.FormattingEnabled = True
        Me.cboField3.Location = New System.Drawing.Point(33, 142)
        Me.cboField3.Name = "cboField3"
        Me.cboField3.Size = New System.Drawing.Size(240, 21)
        Me.cboField3.Sorted = True
        Me.cboField3.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(315, 31)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(315, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Column 1:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Column 2:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Column 3:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Column 4:"
        '
        'frmCustomFieldTitles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 248)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboField4)
        Me.Controls.Add(Me.cboField3)
        Me.Controls.Add(Me.cboField2)
        Me.Controls.Add(Me.cboField1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomFieldTitles"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fields to Display in the Grid"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboField1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboField3 As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
