<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
            Partial Class frmEditor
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
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents CboACTFields As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents rtbSyntax As Fenmelix.ACTExpo.Controls.RTextSyntax
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
            Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
            <System.Diagnostics.DebuggerStepThrough()> _
            Private Sub InitializeComponent()
                Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
                Me.ToolBar1 = New System.Windows.Forms.ToolBar()
                Me.CboACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields()
                Me.rtbSyntax = New Fenmelix.ACTExpo.Controls.RTextSyntax()
                Me.Label1 = New System.Windows.Forms.Label()
                Me.btnOK = New System.Windows.Forms.Button()
                Me.btnCancel = New System.Windows.Forms.Button()
                Me.SuspendLayout()
        '
        'ToolBar1
        '
                Me.ToolBar1.ButtonSize = New System.Drawing.Size(20, 20)
                Me.ToolBar1.DropDownArrows = True
                Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
                Me.ToolBar1.Name = "ToolBar1"
                Me.ToolBar1.ShowToolTips = True
                Me.ToolBar1.Size = New System.Drawing.Size(447, 26)
                Me.ToolBar1.TabIndex = 0
        '
        'CboACTFields
        '
                Me.CboACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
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
                Me.CboACTFields.ShowTimeFields = True
                Me.CboACTFields.ShowUppercaseFields = True
                Me.CboACTFields.ShowURLFields = True
                Me.CboACTFields.ShowWithoutDropDownFieldsOnly = False
                Me.CboACTFields.ShowYesNoFields = True
                Me.CboACTFields.Size = New System.Drawing.Size(169, 21)
                Me.CboACTFields.Sorted = True
                Me.CboACTFields.TabIndex = 1
                Me.CboACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Contacts
        '
        'rtbSyntax
        '
                Me.rtbSyntax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
                Me.rtbSyntax.DetectUrls = False
                Me.rtbSyntax.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.rtbSyntax.Location = New System.Drawing.Point(-1, 31)
                Me.rtbSyntax.Name = "rtbSyntax"
                Me.rtbSyntax.Size = New System.Drawing.Size(345, 198)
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
        'btnOK
        '
                Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                Me.btnOK.Location = New System.Drawing.Point(359, 32)
                Me.btnOK.Name = "btnOK"
                Me.btnOK.Size = New System.Drawing.Size(75, 23)
                Me.btnOK.TabIndex = 10
                Me.btnOK.Text = "OK"
                Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
                Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
                Me.btnCancel.Location = New System.Drawing.Point(359, 61)
                Me.btnCancel.Name = "btnCancel"
                Me.btnCancel.Size = New System.Drawing.Size(75, 23)
                Me.btnCancel.TabIndex = 11
                Me.btnCancel.Text = "Cancel"
                Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmEditor
        '
                Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
                Me.ClientSize = New System.Drawing.Size(447, 230)
                Me.Controls.Add(Me.btnCancel)
                Me.Controls.Add(Me.btnOK)
                Me.Controls.Add(Me.Label1)
                Me.Controls.Add(Me.rtbSyntax)
                Me.Controls.Add(Me.CboACTFields)
                Me.Controls.Add(Me.ToolBar1)
                Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
                Me.MaximizeBox = False
                Me.MinimizeBox = False
                Me.MinimumSize = New System.Drawing.Size(463, 268)
                Me.Name = "frmEditor"
                Me.ShowIcon = False
                Me.ShowInTaskbar = False
                Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                Me.Text = "CopyToClipboard Command"
                Me.ResumeLayout(False)
                Me.PerformLayout()

            End Sub
        End Class
