<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSyntaxEditor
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
    Friend WithEvents cboFunctions As System.Windows.Forms.ComboBox
    Friend WithEvents rtbSyntax As Fenmelix.ACTExpo.Controls.RTextSyntax
    Friend WithEvents lbFields As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboVariables As System.Windows.Forms.ComboBox
    Friend WithEvents cboContactACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents cboOppACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label4 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyntaxEditor))
        Me.cboFunctions = New System.Windows.Forms.ComboBox
        Me.cboContactACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.lbFields = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboVariables = New System.Windows.Forms.ComboBox
        Me.cboOppACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.rtbSyntax = New Fenmelix.ACTExpo.Controls.RTextSyntax
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboCompanyACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboGroupACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cboFunctions
        '
        Me.cboFunctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctions.Enabled = False
        Me.cboFunctions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFunctions.Location = New System.Drawing.Point(607, 15)
        Me.cboFunctions.Name = "cboFunctions"
        Me.cboFunctions.Size = New System.Drawing.Size(169, 21)
        Me.cboFunctions.Sorted = True
        Me.cboFunctions.TabIndex = 2
        '
        'cboContactACTFields
        '
        Me.cboContactACTFields.CustomTableName = Nothing
        Me.cboContactACTFields.DisplayMember = "DisplayName"
        Me.cboContactACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContactACTFields.Enabled = False
        Me.cboContactACTFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboContactACTFields.HideReadonly = False
        Me.cboContactACTFields.Location = New System.Drawing.Point(93, 15)
        Me.cboContactACTFields.Name = "cboContactACTFields"
        Me.cboContactACTFields.ShowAnnualEventFields = True
        Me.cboContactACTFields.ShowCalculatedFields = True
        Me.cboContactACTFields.ShowCharacterFields = True
        Me.cboContactACTFields.ShowCurrencyFields = True
        Me.cboContactACTFields.ShowDateFields = True
        Me.cboContactACTFields.ShowDateTimeFields = True
        Me.cboContactACTFields.ShowDecimalFields = True
        Me.cboContactACTFields.ShowDropDownFieldsOnly = False
        Me.cboContactACTFields.ShowEMailFields = True
        Me.cboContactACTFields.ShowInitialCapsFields = True
        Me.cboContactACTFields.ShowLowercaseFields = True
        Me.cboContactACTFields.ShowMemoFields = True
        Me.cboContactACTFields.ShowNumberFields = True
        Me.cboContactACTFields.ShowPhoneFields = True
        Me.cboContactACTFields.ShowPictureFields = True
        Me.cboContactACTFields.ShowRecordManagerField = False
        Me.cboContactACTFields.ShowTimeFields = True
        Me.cboContactACTFields.ShowUppercaseFields = True
        Me.cboContactACTFields.ShowURLFields = True
        Me.cboContactACTFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboContactACTFields.ShowYesNoFields = True
        Me.cboContactACTFields.Size = New System.Drawing.Size(169, 21)
        Me.cboContactACTFields.Sorted = True
        Me.cboContactACTFields.TabIndex = 1
        Me.cboContactACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.ACT_CONTACT_FIELDS
        '
        'lbFields
        '
        Me.lbFields.AutoSize = True
        Me.lbFields.BackColor = System.Drawing.SystemColors.Control
        Me.lbFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbFields.Location = New System.Drawing.Point(10, 18)
        Me.lbFields.Name = "lbFields"
        Me.lbFields.Size = New System.Drawing.Size(77, 13)
        Me.lbFields.TabIndex = 9
        Me.lbFields.Text = "Contact Fields:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(550, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Functions:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(550, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Variables:"
        '
        'cboVariables
        '
        Me.cboVariables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVariables.Enabled = False
        Me.cboVariables.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboVariables.Location = New System.Drawing.Point(607, 42)
        Me.cboVariables.Name = "cboVariables"
        Me.cboVariables.Size = New System.Drawing.Size(169, 21)
        Me.cboVariables.Sorted = True
        Me.cboVariables.TabIndex = 3
        '
        'cboOppACTFields
        '
        Me.cboOppACTFields.CustomTableName = Nothing
        Me.cboOppACTFields.DisplayMember = "DisplayName"
        Me.cboOppACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOppACTFields.Enabled = False
        Me.cboOppACTFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboOppACTFields.HideReadonly = False
        Me.cboOppACTFields.Location = New System.Drawing.Point(366, 42)
        Me.cboOppACTFields.Name = "cboOppACTFields"
        Me.cboOppACTFields.ShowAnnualEventFields = True
        Me.cboOppACTFields.ShowCalculatedFields = True
        Me.cboOppACTFields.ShowCharacterFields = True
        Me.cboOppACTFields.ShowCurrencyFields = True
        Me.cboOppACTFields.ShowDateFields = True
        Me.cboOppACTFields.ShowDateTimeFields = True
        Me.cboOppACTFields.ShowDecimalFields = True
        Me.cboOppACTFields.ShowDropDownFieldsOnly = False
        Me.cboOppACTFields.ShowEMailFields = True
        Me.cboOppACTFields.ShowInitialCapsFields = True
        Me.cboOppACTFields.ShowLowercaseFields = True
        Me.cboOppACTFields.ShowMemoFields = True
        Me.cboOppACTFields.ShowNumberFields = True
        Me.cboOppACTFields.ShowPhoneFields = True
        Me.cboOppACTFields.ShowPictureFields = True
        Me.cboOppACTFields.ShowRecordManagerField = False
        Me.cboOppACTFields.ShowTimeFields = True
        Me.cboOppACTFields.ShowUppercaseFields = True
        Me.cboOppACTFields.ShowURLFields = True
        Me.cboOppACTFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboOppACTFields.ShowYesNoFields = True
        Me.cboOppACTFields.Size = New System.Drawing.Size(169, 21)
        Me.cboOppACTFields.Sorted = True
        Me.cboOppACTFields.TabIndex = 13
        Me.cboOppACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.ACT_OPPOR_FIELDS
        '
        'rtbSyntax
        '
        Me.rtbSyntax.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbSyntax.DetectUrls = False
        Me.rtbSyntax.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSyntax.IgnoreComments = False
        Me.rtbSyntax.IgnoreFunctions = False
        Me.rtbSyntax.Location = New System.Drawing.Point(-1, 86)
        Me.rtbSyntax.Multiline = False
        Me.rtbSyntax.Name = "rtbSyntax"
        Me.rtbSyntax.Size = New System.Drawing.Size(895, 166)
        Me.rtbSyntax.TabIndex = 0
        Me.rtbSyntax.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(272, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Opportunity Fields:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Company Fields:"
        '
        'cboCompanyACTFields
        '
        Me.cboCompanyACTFields.CustomTableName = Nothing
        Me.cboCompanyACTFields.DisplayMember = "DisplayName"
        Me.cboCompanyACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompanyACTFields.Enabled = False
        Me.cboCompanyACTFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCompanyACTFields.HideReadonly = False
        Me.cboCompanyACTFields.Location = New System.Drawing.Point(93, 42)
        Me.cboCompanyACTFields.Name = "cboCompanyACTFields"
        Me.cboCompanyACTFields.ShowAnnualEventFields = True
        Me.cboCompanyACTFields.ShowCalculatedFields = True
        Me.cboCompanyACTFields.ShowCharacterFields = True
        Me.cboCompanyACTFields.ShowCurrencyFields = True
        Me.cboCompanyACTFields.ShowDateFields = True
        Me.cboCompanyACTFields.ShowDateTimeFields = True
        Me.cboCompanyACTFields.ShowDecimalFields = True
        Me.cboCompanyACTFields.ShowDropDownFieldsOnly = False
        Me.cboCompanyACTFields.ShowEMailFields = True
        Me.cboCompanyACTFields.ShowInitialCapsFields = True
        Me.cboCompanyACTFields.ShowLowercaseFields = True
        Me.cboCompanyACTFields.ShowMemoFields = True
        Me.cboCompanyACTFields.ShowNumberFields = True
        Me.cboCompanyACTFields.ShowPhoneFields = True
        Me.cboCompanyACTFields.ShowPictureFields = True
        Me.cboCompanyACTFields.ShowRecordManagerField = False
        Me.cboCompanyACTFields.ShowTimeFields = True
        Me.cboCompanyACTFields.ShowUppercaseFields = True
        Me.cboCompanyACTFields.ShowURLFields = True
        Me.cboCompanyACTFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboCompanyACTFields.ShowYesNoFields = True
        Me.cboCompanyACTFields.Size = New System.Drawing.Size(169, 21)
        Me.cboCompanyACTFields.Sorted = True
        Me.cboCompanyACTFields.TabIndex = 15
        Me.cboCompanyACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.ACT_ACCOUN_FIELDS
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(272, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Group Fields:"
        '
        'cboGroupACTFields
        '
        Me.cboGroupACTFields.CustomTableName = Nothing
        Me.cboGroupACTFields.DisplayMember = "DisplayName"
        Me.cboGroupACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupACTFields.Enabled = False
        Me.cboGroupACTFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboGroupACTFields.HideReadonly = False
        Me.cboGroupACTFields.Location = New System.Drawing.Point(366, 15)
        Me.cboGroupACTFields.Name = "cboGroupACTFields"
        Me.cboGroupACTFields.ShowAnnualEventFields = True
        Me.cboGroupACTFields.ShowCalculatedFields = True
        Me.cboGroupACTFields.ShowCharacterFields = True
        Me.cboGroupACTFields.ShowCurrencyFields = True
        Me.cboGroupACTFields.ShowDateFields = True
        Me.cboGroupACTFields.ShowDateTimeFields = True
        Me.cboGroupACTFields.ShowDecimalFields = True
        Me.cboGroupACTFields.ShowDropDownFieldsOnly = False
        Me.cboGroupACTFields.ShowEMailFields = True
        Me.cboGroupACTFields.ShowInitialCapsFields = True
        Me.cboGroupACTFields.ShowLowercaseFields = True
        Me.cboGroupACTFields.ShowMemoFields = True
        Me.cboGroupACTFields.ShowNumberFields = True
        Me.cboGroupACTFields.ShowPhoneFields = True
        Me.cboGroupACTFields.ShowPictureFields = True
        Me.cboGroupACTFields.ShowRecordManagerField = False
        Me.cboGroupACTFields.ShowTimeFields = True
        Me.cboGroupACTFields.ShowUppercaseFields = True
        Me.cboGroupACTFields.ShowURLFields = True
        Me.cboGroupACTFields.ShowWithoutDropDownFieldsOnly = False
        Me.cboGroupACTFields.ShowYesNoFields = True
        Me.cboGroupACTFields.Size = New System.Drawing.Size(169, 21)
        Me.cboGroupACTFields.Sorted = True
        Me.cboGroupACTFields.TabIndex = 17
        Me.cboGroupACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.ACT_GROUP_FIELDS
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "OpenFileDialog1"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(810, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(71, 25)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(810, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 25)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSyntaxEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(893, 238)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboGroupACTFields)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCompanyACTFields)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboOppACTFields)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbFields)
        Me.Controls.Add(Me.cboVariables)
        Me.Controls.Add(Me.cboContactACTFields)
        Me.Controls.Add(Me.cboFunctions)
        Me.Controls.Add(Me.rtbSyntax)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSyntaxEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Syntax Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCompanyACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboGroupACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
