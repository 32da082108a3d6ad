Imports Fenmelix.ACTExpo.Controls
Imports Fenmelix.ACTExpo.ACTFunctions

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
    Friend WithEvents CboACTFieldsContent As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents txtContent As Fenmelix.ACTExpo.Controls.RTextSyntax
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
        Me.CboACTFieldsContent = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.txtContent = New Fenmelix.ACTExpo.Controls.RTextSyntax
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CboACTFieldsTitle = New Fenmelix.ACTExpo.Controls.CboACTFields
        Me.txtTitle = New Fenmelix.ACTExpo.Controls.RTextSyntax
        Me.SuspendLayout()
        '
        'CboACTFieldsContent
        '
        Me.CboACTFieldsContent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboACTFieldsContent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFieldsContent.HideReadonly = False
        Me.CboACTFieldsContent.Location = New System.Drawing.Point(154, 97)
        Me.CboACTFieldsContent.Name = "CboACTFieldsContent"
        Me.CboACTFieldsContent.ShowAnnualEventFields = True
        Me.CboACTFieldsContent.ShowCalculatedFields = True
        Me.CboACTFieldsContent.ShowCharacterFields = True
        Me.CboACTFieldsContent.ShowCurrencyFields = True
        Me.CboACTFieldsContent.ShowDateFields = True
        Me.CboACTFieldsContent.ShowDateTimeFields = True
        Me.CboACTFieldsContent.ShowDecimalFields = True
        Me.CboACTFieldsContent.ShowDropDownFieldsOnly = False
        Me.CboACTFieldsContent.ShowEMailFields = True
        Me.CboACTFieldsContent.ShowInitialCapsFields = True
        Me.CboACTFieldsContent.ShowLowercaseFields = True
        Me.CboACTFieldsContent.ShowMemoFields = True
        Me.CboACTFieldsContent.ShowNumberFields = True
        Me.CboACTFieldsContent.ShowPhoneFields = True
        Me.CboACTFieldsContent.ShowPictureFields = True
        Me.CboACTFieldsContent.ShowTimeFields = True
        Me.CboACTFieldsContent.ShowUppercaseFields = True
        Me.CboACTFieldsContent.ShowURLFields = True
        Me.CboACTFieldsContent.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFieldsContent.ShowYesNoFields = True
        Me.CboACTFieldsContent.Size = New System.Drawing.Size(190, 21)
        Me.CboACTFieldsContent.Sorted = True
        Me.CboACTFieldsContent.TabIndex = 3
        Me.CboACTFieldsContent.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.CONTACT
        '
        'txtContent
        '
        Me.txtContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContent.DetectUrls = False
        Me.txtContent.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContent.Location = New System.Drawing.Point(12, 124)
        Me.txtContent.Name = "txtContent"
        Me.txtContent.Size = New System.Drawing.Size(332, 99)
        Me.txtContent.TabIndex = 2
        Me.txtContent.Text = ""
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(111, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Fields:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(364, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(364, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(12, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Content:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Ttitle:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(111, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Fields:"
        '
        'CboACTFieldsTitle
        '
        Me.CboACTFieldsTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboACTFieldsTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFieldsTitle.HideReadonly = False
        Me.CboACTFieldsTitle.Location = New System.Drawing.Point(154, 17)
        Me.CboACTFieldsTitle.Name = "CboACTFieldsTitle"
        Me.CboACTFieldsTitle.ShowAnnualEventFields = True
        Me.CboACTFieldsTitle.ShowCalculatedFields = True
        Me.CboACTFieldsTitle.ShowCharacterFields = True
        Me.CboACTFieldsTitle.ShowCurrencyFields = True
        Me.CboACTFieldsTitle.ShowDateFields = True
        Me.CboACTFieldsTitle.ShowDateTimeFields = True
        Me.CboACTFieldsTitle.ShowDecimalFields = True
        Me.CboACTFieldsTitle.ShowDropDownFieldsOnly = False
        Me.CboACTFieldsTitle.ShowEMailFields = True
        Me.CboACTFieldsTitle.ShowInitialCapsFields = True
        Me.CboACTFieldsTitle.ShowLowercaseFields = True
        Me.CboACTFieldsTitle.ShowMemoFields = True
        Me.CboACTFieldsTitle.ShowNumberFields = True
        Me.CboACTFieldsTitle.ShowPhoneFields = True
        Me.CboACTFieldsTitle.ShowPictureFields = True
        Me.CboACTFieldsTitle.ShowTimeFields = True
        Me.CboACTFieldsTitle.ShowUppercaseFields = True
        Me.CboACTFieldsTitle.ShowURLFields = True
        Me.CboACTFieldsTitle.ShowWithoutDropDownFieldsOnly = False
        Me.CboACTFieldsTitle.ShowYesNoFields = True
        Me.CboACTFieldsTitle.Size = New System.Drawing.Size(190, 21)
        Me.CboACTFieldsTitle.Sorted = True
        Me.CboACTFieldsTitle.TabIndex = 1
        Me.CboACTFieldsTitle.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.CONTACT
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.DetectUrls = False
        Me.txtTitle.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(12, 44)
        Me.txtTitle.Multiline = False
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(333, 24)
        Me.txtTitle.TabIndex = 0
        Me.txtTitle.Text = ""
        '
        'frmEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(451, 229)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CboACTFieldsTitle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtContent)
        Me.Controls.Add(Me.CboACTFieldsContent)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(467, 268)
        Me.Name = "frmEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Send to Evernote Template"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CboACTFieldsTitle As Fenmelix.ACTExpo.Controls.CboACTFields
    Friend WithEvents txtTitle As Fenmelix.ACTExpo.Controls.RTextSyntax
End Class
