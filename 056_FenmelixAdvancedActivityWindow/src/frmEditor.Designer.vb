<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents CboACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents cboFunctions As System.Windows.Forms.ComboBox
    Friend WithEvents rtbSyntax As Fenmelix.ACTExpo.Controls.RTextSyntax
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboVariables As System.Windows.Forms.ComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.cboFunctions = New System.Windows.Forms.ComboBox()
        Me.CboACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.rtbSyntax = New Fenmelix.ACTExpo.Controls.RTextSyntax()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboVariables = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(20, 20)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(557, 26)
        Me.ToolBar1.TabIndex = 0
        '
        'cboFunctions
        '
        Me.cboFunctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboFunctions.Location = New System.Drawing.Point(293, 6)
        Me.cboFunctions.Name = "cboFunctions"
        Me.cboFunctions.Size = New System.Drawing.Size(91, 21)
        Me.cboFunctions.Sorted = True
        Me.cboFunctions.TabIndex = 2
        '
        'CboACTFields
        '
        Me.CboACTFields.CustomTableName = Nothing
        Me.CboACTFields.DisplayMember = "DisplayName"
        Me.CboACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CboACTFields.HideReadonly = False
        Me.CboACTFields.Location = New System.Drawing.Point(50, 6)
        Me.CboACTFields.Name = "CboACTFields"
        Me.CboACTFields.ShowAnnualEventFields = True
        Me.CboACTFields.ShowCalculatedFields = True
        Me.CboACTFields.ShowCharacterFields = True
        Me.CboACTFields.ShowCurrencyFields = True
        Me.CboACTFields.ShowDateFields = True
        Me.CboACTFields.ShowDateTimeFields = True
        Me.CboACTFields.ShowDecimalFields = True
        Me.CboACTFields.ShowDropDownFieldsOnly = False
        Me.CboACTFields.ShowEMailFields = True
        Me.CboACTFields.ShowInitialCapsFields = True
        Me.CboACTFields.ShowLowercaseFields = True
        Me.CboACTFields.ShowMemoFields = True
        Me.CboACTFields.ShowNumberFields = True
        Me.CboACTFields.ShowPhoneFields = True
        Me.CboACTFields.ShowPictureFields = True
        Me.CboACTFields.ShowRecordManagerField = False
        Me.CboACTFields.ShowTimeFields = True
        Me.CboACTFields.ShowUppercaseFields = True
        Me.CboACTFields.ShowURLFields = True
        Me.CboACTFields.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFields.ShowYesNoFields = True
        Me.CboACTFields.Size = New System.Drawing.Size(169, 21)
        Me.CboACTFields.Sorted = True
        Me.CboACTFields.TabIndex = 1
        Me.CboACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contact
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
        Me.rtbSyntax.Location = New System.Drawing.Point(-1, 31)
        Me.rtbSyntax.Name = "rtbSyntax"
        Me.rtbSyntax.Size = New System.Drawing.Size(564, 118)
        Me.rtbSyntax.TabIndex = 0
        Me.rtbSyntax.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Fields:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(232, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Functions:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(393, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Variables:"
        '
        'cboVariables
        '
        Me.cboVariables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVariables.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboVariables.Location = New System.Drawing.Point(454, 7)
        Me.cboVariables.Name = "cboVariables"
        Me.cboVariables.Size = New System.Drawing.Size(91, 21)
        Me.cboVariables.Sorted = True
        Me.cboVariables.TabIndex = 3
        '
        'frmEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(557, 148)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboVariables)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rtbSyntax)
        Me.Controls.Add(Me.CboACTFields)
        Me.Controls.Add(Me.cboFunctions)
        Me.Controls.Add(Me.ToolBar1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Syntax Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
