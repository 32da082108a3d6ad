<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTicketNumber
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTicketNumber))
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbFormName = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkTicketNumber = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSyntax = New System.Windows.Forms.TextBox()
        Me.txtNextNumber = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboTargetField = New Fenmelix.ACTExpo.Controls.CboACTFieldsMultiTable()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(59, 10)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(236, 21)
        Me.cboForms.Sorted = True
        Me.cboForms.TabIndex = 8
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(346, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(346, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lbFormName
        '
        Me.lbFormName.AutoSize = True
        Me.lbFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFormName.Location = New System.Drawing.Point(15, 13)
        Me.lbFormName.Name = "lbFormName"
        Me.lbFormName.Size = New System.Drawing.Size(38, 13)
        Me.lbFormName.TabIndex = 5
        Me.lbFormName.Text = "Form:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkTicketNumber)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtSyntax)
        Me.GroupBox1.Controls.Add(Me.txtNextNumber)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cboTargetField)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 186)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'chkTicketNumber
        '
        Me.chkTicketNumber.AutoSize = True
        Me.chkTicketNumber.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTicketNumber.Location = New System.Drawing.Point(6, -1)
        Me.chkTicketNumber.Name = "chkTicketNumber"
        Me.chkTicketNumber.Size = New System.Drawing.Size(250, 18)
        Me.chkTicketNumber.TabIndex = 10
        Me.chkTicketNumber.Text = "Create a Ticket Number after each submission"
        Me.chkTicketNumber.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(18, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Syntax:"
        '
        'txtSyntax
        '
        Me.txtSyntax.Enabled = False
        Me.txtSyntax.Location = New System.Drawing.Point(21, 94)
        Me.txtSyntax.Name = "txtSyntax"
        Me.txtSyntax.Size = New System.Drawing.Size(256, 20)
        Me.txtSyntax.TabIndex = 18
        '
        'txtNextNumber
        '
        Me.txtNextNumber.Enabled = False
        Me.txtNextNumber.Location = New System.Drawing.Point(21, 50)
        Me.txtNextNumber.Name = "txtNextNumber"
        Me.txtNextNumber.Size = New System.Drawing.Size(256, 20)
        Me.txtNextNumber.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Next Number to be used:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Target Field:"
        '
        'cboTargetField
        '
        Me.cboTargetField.CustomTableName = Nothing
        Me.cboTargetField.DisplayMember = "DisplayName"
        Me.cboTargetField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetField.Enabled = False
        Me.cboTargetField.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTargetField.FormattingEnabled = True
        Me.cboTargetField.HideReadonly = True
        Me.cboTargetField.Location = New System.Drawing.Point(21, 140)
        Me.cboTargetField.MainTypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
        Me.cboTargetField.Name = "cboTargetField"
        Me.cboTargetField.SecondaryTables = CType(resources.GetObject("cboTargetField.SecondaryTables"), System.Collections.Generic.List(Of String))
        Me.cboTargetField.ShowAnnualEventFields = False
        Me.cboTargetField.ShowCalculatedFields = False
        Me.cboTargetField.ShowCharacterFields = True
        Me.cboTargetField.ShowCurrencyFields = False
        Me.cboTargetField.ShowDateFields = False
        Me.cboTargetField.ShowDateTimeFields = False
        Me.cboTargetField.ShowDecimalFields = False
        Me.cboTargetField.ShowDropDownFieldsOnly = False
        Me.cboTargetField.ShowEMailFields = False
        Me.cboTargetField.ShowInitialCapsFields = True
        Me.cboTargetField.ShowLowercaseFields = True
        Me.cboTargetField.ShowMemoFields = True
        Me.cboTargetField.ShowNumberFields = True
        Me.cboTargetField.ShowPhoneFields = False
        Me.cboTargetField.ShowPictureFields = False
        Me.cboTargetField.ShowRecordManagerField = False
        Me.cboTargetField.ShowTimeFields = False
        Me.cboTargetField.ShowUppercaseFields = True
        Me.cboTargetField.ShowURLFields = False
        Me.cboTargetField.ShowWithoutDropDownFieldsOnly = False
        Me.cboTargetField.ShowYesNoFields = False
        Me.cboTargetField.Size = New System.Drawing.Size(256, 21)
        Me.cboTargetField.Sorted = True
        Me.cboTargetField.TabIndex = 10
        '
        'frmTicketNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 252)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboForms)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbFormName)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTicketNumber"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket Number Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboForms As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbFormName As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSyntax As System.Windows.Forms.TextBox
    Friend WithEvents txtNextNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTargetField As Fenmelix.ACTExpo.Controls.CboACTFieldsMultiTable
    Friend WithEvents chkTicketNumber As System.Windows.Forms.CheckBox
End Class
