<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddLookupToFavorites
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddLookupToFavorites))
        Me.cboFolders = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbSelectedRecords = New System.Windows.Forms.RadioButton()
        Me.rbQuery = New System.Windows.Forms.RadioButton()
        Me.rbStaticLookup = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkTS = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboFolders
        '
        Me.cboFolders.FormattingEnabled = True
        Me.cboFolders.Location = New System.Drawing.Point(78, 47)
        Me.cboFolders.Name = "cboFolders"
        Me.cboFolders.Size = New System.Drawing.Size(204, 21)
        Me.cboFolders.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Folder:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbSelectedRecords)
        Me.GroupBox1.Controls.Add(Me.rbQuery)
        Me.GroupBox1.Controls.Add(Me.rbStaticLookup)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 105)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Lookup:"
        '
        'rbSelectedRecords
        '
        Me.rbSelectedRecords.AutoSize = True
        Me.rbSelectedRecords.Location = New System.Drawing.Point(20, 27)
        Me.rbSelectedRecords.Name = "rbSelectedRecords"
        Me.rbSelectedRecords.Size = New System.Drawing.Size(187, 17)
        Me.rbSelectedRecords.TabIndex = 4
        Me.rbSelectedRecords.Text = "Currently Selected Records in Grid"
        Me.rbSelectedRecords.UseVisualStyleBackColor = True
        '
        'rbQuery
        '
        Me.rbQuery.AutoSize = True
        Me.rbQuery.Location = New System.Drawing.Point(20, 73)
        Me.rbQuery.Name = "rbQuery"
        Me.rbQuery.Size = New System.Drawing.Size(105, 17)
        Me.rbQuery.TabIndex = 3
        Me.rbQuery.Text = "Dynamic Lookup"
        Me.rbQuery.UseVisualStyleBackColor = True
        '
        'rbStaticLookup
        '
        Me.rbStaticLookup.AutoSize = True
        Me.rbStaticLookup.Location = New System.Drawing.Point(20, 50)
        Me.rbStaticLookup.Name = "rbStaticLookup"
        Me.rbStaticLookup.Size = New System.Drawing.Size(91, 17)
        Me.rbStaticLookup.TabIndex = 2
        Me.rbStaticLookup.Text = "Static Lookup"
        Me.rbStaticLookup.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(306, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(306, 14)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(78, 16)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(204, 20)
        Me.txtText.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Name:"
        '
        'chkTS
        '
        Me.chkTS.AutoSize = True
        Me.chkTS.Location = New System.Drawing.Point(27, 200)
        Me.chkTS.Name = "chkTS"
        Me.chkTS.Size = New System.Drawing.Size(175, 17)
        Me.chkTS.TabIndex = 13
        Me.chkTS.Text = "Append Name with Time Stamp"
        Me.chkTS.UseVisualStyleBackColor = True
        '
        'frmAddLookupToFavorites
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 229)
        Me.Controls.Add(Me.chkTS)
        Me.Controls.Add(Me.cboFolders)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddLookupToFavorites"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Lookup To Favorites"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboFolders As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbQuery As System.Windows.Forms.RadioButton
    Friend WithEvents rbStaticLookup As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbSelectedRecords As System.Windows.Forms.RadioButton
    Friend WithEvents chkTS As System.Windows.Forms.CheckBox
End Class
