<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMemoryManagementOptions
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.upMaxPoolSize = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.upMaxMessageSize = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.upMaxArrayLength = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.upStringContentLength = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.upNameTableCharCount = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.upBytesPerRead = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.upMaxDepth = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.upMaxPoolSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upMaxMessageSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upMaxArrayLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upStringContentLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upNameTableCharCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upBytesPerRead, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upMaxDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.upMaxDepth)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.upNameTableCharCount)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.upBytesPerRead)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.upMaxArrayLength)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.upStringContentLength)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.upMaxPoolSize)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.upMaxMessageSize)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(325, 249)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Do Not change unless instructed to do so:"
        '
        'upMaxPoolSize
        '
        Me.upMaxPoolSize.Location = New System.Drawing.Point(178, 59)
        Me.upMaxPoolSize.Name = "upMaxPoolSize"
        Me.upMaxPoolSize.Size = New System.Drawing.Size(48, 20)
        Me.upMaxPoolSize.TabIndex = 6
        Me.upMaxPoolSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(232, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "MB"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Max. Pool Size:"
        '
        'upMaxMessageSize
        '
        Me.upMaxMessageSize.Location = New System.Drawing.Point(178, 28)
        Me.upMaxMessageSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upMaxMessageSize.Name = "upMaxMessageSize"
        Me.upMaxMessageSize.Size = New System.Drawing.Size(48, 20)
        Me.upMaxMessageSize.TabIndex = 3
        Me.upMaxMessageSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(232, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "MB"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Max. Received Message Size:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(365, 22)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(365, 51)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'upMaxArrayLength
        '
        Me.upMaxArrayLength.Location = New System.Drawing.Point(178, 122)
        Me.upMaxArrayLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upMaxArrayLength.Name = "upMaxArrayLength"
        Me.upMaxArrayLength.Size = New System.Drawing.Size(48, 20)
        Me.upMaxArrayLength.TabIndex = 12
        Me.upMaxArrayLength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(232, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "MB"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 124)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Max. Array Length:"
        '
        'upStringContentLength
        '
        Me.upStringContentLength.Location = New System.Drawing.Point(178, 91)
        Me.upStringContentLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upStringContentLength.Name = "upStringContentLength"
        Me.upStringContentLength.Size = New System.Drawing.Size(48, 20)
        Me.upStringContentLength.TabIndex = 9
        Me.upStringContentLength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(232, 93)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "MB"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Max. String Content Length:"
        '
        'upNameTableCharCount
        '
        Me.upNameTableCharCount.Location = New System.Drawing.Point(178, 184)
        Me.upNameTableCharCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upNameTableCharCount.Name = "upNameTableCharCount"
        Me.upNameTableCharCount.Size = New System.Drawing.Size(48, 20)
        Me.upNameTableCharCount.TabIndex = 18
        Me.upNameTableCharCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(232, 186)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "MB"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(21, 186)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(153, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Max. Name Table Char. Count:"
        '
        'upBytesPerRead
        '
        Me.upBytesPerRead.Location = New System.Drawing.Point(178, 153)
        Me.upBytesPerRead.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upBytesPerRead.Name = "upBytesPerRead"
        Me.upBytesPerRead.Size = New System.Drawing.Size(48, 20)
        Me.upBytesPerRead.TabIndex = 15
        Me.upBytesPerRead.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(232, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "MB"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(21, 155)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Max. Bytes Per Read:"
        '
        'upMaxDepth
        '
        Me.upMaxDepth.Location = New System.Drawing.Point(178, 216)
        Me.upMaxDepth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upMaxDepth.Name = "upMaxDepth"
        Me.upMaxDepth.Size = New System.Drawing.Size(48, 20)
        Me.upMaxDepth.TabIndex = 21
        Me.upMaxDepth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(21, 218)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 13)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Max. Depth:"
        '
        'frmMemoryManagementOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 276)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMemoryManagementOptions"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Memory Management Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.upMaxPoolSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upMaxMessageSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upMaxArrayLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upStringContentLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upNameTableCharCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upBytesPerRead, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upMaxDepth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents upMaxMessageSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents upMaxPoolSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents upMaxDepth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents upNameTableCharCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents upBytesPerRead As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents upMaxArrayLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents upStringContentLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
