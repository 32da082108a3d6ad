Partial Class frmEditor
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditor))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.cboFunctions = New System.Windows.Forms.ComboBox()
        Me.CboACTContactFields = New Global.CboACTFields()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboVariables = New System.Windows.Forms.ComboBox()
        Me.CboACTOppFields = New Global.CboACTFields()
        Me.rtbSyntax = New RTextSyntaxAA()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(20, 20)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(829, 26)
        Me.ToolBar1.TabIndex = 0
        '
        'cboFunctions
        '
        Me.cboFunctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctions.Location = New System.Drawing.Point(585, 8)
        Me.cboFunctions.Name = "cboFunctions"
        Me.cboFunctions.Size = New System.Drawing.Size(91, 21)
        Me.cboFunctions.Sorted = True
        Me.cboFunctions.TabIndex = 2
        '
        'CboACTContactFields
        '
        Me.CboACTContactFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTContactFields.Location = New System.Drawing.Point(93, 8)
        Me.CboACTContactFields.Name = "CboACTContactFields"
        Me.CboACTContactFields.ShowAnnualEventFields = True
        Me.CboACTContactFields.ShowCalculatedFields = True
        Me.CboACTContactFields.ShowCharacterFields = True
        Me.CboACTContactFields.ShowCurrencyFields = True
        Me.CboACTContactFields.ShowDateFields = True
        Me.CboACTContactFields.ShowDateTimeFields = True
        Me.CboACTContactFields.ShowDecimalFields = True
        Me.CboACTContactFields.ShowDropDownFieldsOnly = False
        Me.CboACTContactFields.ShowEMailFields = True
        Me.CboACTContactFields.ShowInitialCapsFields = True
        Me.CboACTContactFields.ShowLowercaseFields = True
        Me.CboACTContactFields.ShowMemoFields = True
        Me.CboACTContactFields.ShowNumberFields = True
        Me.CboACTContactFields.ShowPhoneFields = True
        Me.CboACTContactFields.ShowPictureFields = True
        Me.CboACTContactFields.ShowUppercaseFields = True
        Me.CboACTContactFields.ShowURLFields = True
        Me.CboACTContactFields.ShowYesNoFields = True
        Me.CboACTContactFields.Size = New System.Drawing.Size(169, 21)
        Me.CboACTContactFields.Sorted = True
        Me.CboACTContactFields.TabIndex = 1
        Me.CboACTContactFields.TypeOfField = Global.CboACTFields.ACTFieldType.Contact
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Contact Fields:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(528, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Functions:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(680, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Variables:"
        '
        'cboVariables
        '
        Me.cboVariables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVariables.Location = New System.Drawing.Point(735, 8)
        Me.cboVariables.Name = "cboVariables"
        Me.cboVariables.Size = New System.Drawing.Size(91, 21)
        Me.cboVariables.Sorted = True
        Me.cboVariables.TabIndex = 3
        '
        'CboACTOppFields
        '
        Me.CboACTOppFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTOppFields.Location = New System.Drawing.Point(366, 8)
        Me.CboACTOppFields.Name = "CboACTOppFields"
        Me.CboACTOppFields.ShowAnnualEventFields = True
        Me.CboACTOppFields.ShowCalculatedFields = True
        Me.CboACTOppFields.ShowCharacterFields = True
        Me.CboACTOppFields.ShowCurrencyFields = True
        Me.CboACTOppFields.ShowDateFields = True
        Me.CboACTOppFields.ShowDateTimeFields = True
        Me.CboACTOppFields.ShowDecimalFields = True
        Me.CboACTOppFields.ShowDropDownFieldsOnly = False
        Me.CboACTOppFields.ShowEMailFields = True
        Me.CboACTOppFields.ShowInitialCapsFields = True
        Me.CboACTOppFields.ShowLowercaseFields = True
        Me.CboACTOppFields.ShowMemoFields = True
        Me.CboACTOppFields.ShowNumberFields = True
        Me.CboACTOppFields.ShowPhoneFields = True
        Me.CboACTOppFields.ShowPictureFields = True
        Me.CboACTOppFields.ShowUppercaseFields = True
        Me.CboACTOppFields.ShowURLFields = True
        Me.CboACTOppFields.ShowYesNoFields = True
        Me.CboACTOppFields.Size = New System.Drawing.Size(157, 21)
        Me.CboACTOppFields.Sorted = True
        Me.CboACTOppFields.TabIndex = 13
        Me.CboACTOppFields.TypeOfField = Global.CboACTFields.ACTFieldType.Contact
        '
        'rtbSyntax
        '
        Me.rtbSyntax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbSyntax.DetectUrls = False
        Me.rtbSyntax.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSyntax.Location = New System.Drawing.Point(-1, 31)
        Me.rtbSyntax.Multiline = False
        Me.rtbSyntax.Name = "rtbSyntax"
        Me.rtbSyntax.Size = New System.Drawing.Size(831, 61)
        Me.rtbSyntax.TabIndex = 0
        Me.rtbSyntax.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(272, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Opportunity Fields:"
        '
        'frmEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(829, 83)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CboACTOppFields)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboVariables)
        Me.Controls.Add(Me.CboACTContactFields)
        Me.Controls.Add(Me.cboFunctions)
        Me.Controls.Add(Me.rtbSyntax)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Syntax Editor"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFunctions As System.Windows.Forms.ComboBox
    Friend WithEvents cboVariables As System.Windows.Forms.ComboBox
    Friend WithEvents CboACTContactFields As Global.CboACTFields
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CboACTOppFields As Global.CboACTFields
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rtbSyntax As RTextSyntaxAA

End Class
