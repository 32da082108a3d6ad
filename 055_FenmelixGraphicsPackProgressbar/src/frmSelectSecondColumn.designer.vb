<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectSecondColumn
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CboACTFields1 = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CboACTFields1
        '
        Me.CboACTFields1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields1.FormattingEnabled = True
        Me.CboACTFields1.Location = New System.Drawing.Point(22, 31)
        Me.CboACTFields1.Name = "CboACTFields1"
        Me.CboACTFields1.ShowAnnualEventFields = True
        Me.CboACTFields1.ShowCalculatedFields = True
        Me.CboACTFields1.ShowCharacterFields = True
        Me.CboACTFields1.ShowCurrencyFields = True
        Me.CboACTFields1.ShowDateFields = True
        Me.CboACTFields1.ShowDateTimeFields = True
        Me.CboACTFields1.ShowDecimalFields = True
        Me.CboACTFields1.ShowDropDownFieldsOnly = False
        Me.CboACTFields1.ShowEMailFields = True
        Me.CboACTFields1.ShowInitialCapsFields = True
        Me.CboACTFields1.ShowLowercaseFields = True
        Me.CboACTFields1.ShowMemoFields = True
        Me.CboACTFields1.ShowNumberFields = True
        Me.CboACTFields1.ShowPhoneFields = True
        Me.CboACTFields1.ShowPictureFields = True
        Me.CboACTFields1.ShowTimeFields = True
        Me.CboACTFields1.ShowUppercaseFields = True
        Me.CboACTFields1.ShowURLFields = True
        Me.CboACTFields1.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFields1.ShowYesNoFields = True
        Me.CboACTFields1.Size = New System.Drawing.Size(260, 21)
        Me.CboACTFields1.Sorted = True
        Me.CboACTFields1.TabIndex = 0
        Me.CboACTFields1.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.MainTable
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(332, 30)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(332, 59)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CboACTFields1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 77)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select a field:"
        '
        'frmSelectSecondColumn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 110)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectSecondColumn"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Second column field"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CboACTFields1 As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
