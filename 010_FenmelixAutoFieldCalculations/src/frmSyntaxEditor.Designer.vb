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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents tlbCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tlbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tlbComments As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenu
    Friend WithEvents cboOperators As System.Windows.Forms.ComboBox
    Friend WithEvents CboACTFields As ACTExpo.Controls.CboACTFields
    Friend WithEvents cboFunctions As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents rtbSyntax As ACTExpo.Controls.RTextSyntax
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExamples As System.Windows.Forms.MenuItem
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lbTarget As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyntaxEditor))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.tlbCut = New System.Windows.Forms.ToolBarButton()
        Me.tlbCopy = New System.Windows.Forms.ToolBarButton()
        Me.tlbPaste = New System.Windows.Forms.ToolBarButton()
        Me.tlbSep1 = New System.Windows.Forms.ToolBarButton()
        Me.tlbComments = New System.Windows.Forms.ToolBarButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuExamples = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuCut = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuPaste = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuFont = New System.Windows.Forms.MenuItem()
        Me.mnuPopup = New System.Windows.Forms.ContextMenu()
        Me.mnuPopCut = New System.Windows.Forms.MenuItem()
        Me.mnuPopCopy = New System.Windows.Forms.MenuItem()
        Me.mnuPopPaste = New System.Windows.Forms.MenuItem()
        Me.cboFunctions = New System.Windows.Forms.ComboBox()
        Me.cboOperators = New System.Windows.Forms.ComboBox()
        Me.CboACTFields = New Fenmelix.ACTExpo.Controls.CboACTFields()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rtbSyntax = New Fenmelix.ACTExpo.Controls.RTextSyntax()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lbTarget = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnExamples = New System.Windows.Forms.Button()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbCut, Me.tlbCopy, Me.tlbPaste, Me.tlbSep1, Me.tlbComments})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(20, 20)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(734, 32)
        Me.ToolBar1.TabIndex = 0
        '
        'tlbCut
        '
        Me.tlbCut.ImageIndex = 0
        Me.tlbCut.Name = "tlbCut"
        Me.tlbCut.Tag = "Cut"
        Me.tlbCut.ToolTipText = "Cut"
        '
        'tlbCopy
        '
        Me.tlbCopy.ImageIndex = 2
        Me.tlbCopy.Name = "tlbCopy"
        Me.tlbCopy.Tag = "Copy"
        Me.tlbCopy.ToolTipText = "Copy"
        '
        'tlbPaste
        '
        Me.tlbPaste.ImageIndex = 4
        Me.tlbPaste.Name = "tlbPaste"
        Me.tlbPaste.Tag = "Paste"
        Me.tlbPaste.ToolTipText = "Paste"
        '
        'tlbSep1
        '
        Me.tlbSep1.Name = "tlbSep1"
        Me.tlbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbComments
        '
        Me.tlbComments.ImageIndex = 9
        Me.tlbComments.Name = "tlbComments"
        Me.tlbComments.Tag = "Comments"
        Me.tlbComments.ToolTipText = "Insert a comment"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExamples, Me.MenuItem4, Me.mnuExit})
        Me.MenuItem1.Text = "&File"
        '
        'mnuExamples
        '
        Me.mnuExamples.Index = 0
        Me.mnuExamples.Text = "Examples..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.Text = "&Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste})
        Me.MenuItem2.Text = "&Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "&Paste"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFont})
        Me.MenuItem3.Text = "Options"
        '
        'mnuFont
        '
        Me.mnuFont.Index = 0
        Me.mnuFont.Text = "Font..."
        '
        'mnuPopup
        '
        Me.mnuPopup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPopCut, Me.mnuPopCopy, Me.mnuPopPaste})
        '
        'mnuPopCut
        '
        Me.mnuPopCut.Index = 0
        Me.mnuPopCut.Text = "Cut"
        '
        'mnuPopCopy
        '
        Me.mnuPopCopy.Index = 1
        Me.mnuPopCopy.Text = "Copy"
        '
        'mnuPopPaste
        '
        Me.mnuPopPaste.Index = 2
        Me.mnuPopPaste.Text = "Paste"
        '
        'cboFunctions
        '
        Me.cboFunctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctions.Location = New System.Drawing.Point(465, 5)
        Me.cboFunctions.Name = "cboFunctions"
        Me.cboFunctions.Size = New System.Drawing.Size(134, 21)
        Me.cboFunctions.Sorted = True
        Me.cboFunctions.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboFunctions, "Insert a function")
        '
        'cboOperators
        '
        Me.cboOperators.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperators.Location = New System.Drawing.Point(664, 5)
        Me.cboOperators.Name = "cboOperators"
        Me.cboOperators.Size = New System.Drawing.Size(62, 21)
        Me.cboOperators.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.cboOperators, "Insert an operator")
        '
        'CboACTFields
        '
        Me.CboACTFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboACTFields.Location = New System.Drawing.Point(171, 5)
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
        Me.CboACTFields.Size = New System.Drawing.Size(228, 21)
        Me.CboACTFields.Sorted = True
        Me.CboACTFields.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.CboACTFields, "Insert a field")
        Me.CboACTFields.TypeOfField = Fenmelix.ACTExpo.ACTFunctions.TableType.Companies
        '
        'rtbSyntax
        '
        Me.rtbSyntax.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbSyntax.DetectUrls = False
        Me.rtbSyntax.Font = New System.Drawing.Font("Consolas", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSyntax.Location = New System.Drawing.Point(10, 59)
        Me.rtbSyntax.Name = "rtbSyntax"
        Me.rtbSyntax.Size = New System.Drawing.Size(638, 155)
        Me.rtbSyntax.TabIndex = 0
        Me.rtbSyntax.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(132, 9)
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
        Me.Label2.Location = New System.Drawing.Point(408, 9)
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
        Me.Label3.Location = New System.Drawing.Point(606, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Operators:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(656, 61)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(656, 94)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'lbTarget
        '
        Me.lbTarget.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbTarget.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTarget.ForeColor = System.Drawing.Color.Magenta
        Me.lbTarget.Location = New System.Drawing.Point(73, 221)
        Me.lbTarget.Name = "lbTarget"
        Me.lbTarget.Size = New System.Drawing.Size(577, 16)
        Me.lbTarget.TabIndex = 15
        Me.lbTarget.Text = "Target Field"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(9, 222)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Target field:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Calculation syntax:"
        '
        'btnExamples
        '
        Me.btnExamples.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExamples.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExamples.Location = New System.Drawing.Point(656, 190)
        Me.btnExamples.Name = "btnExamples"
        Me.btnExamples.Size = New System.Drawing.Size(72, 24)
        Me.btnExamples.TabIndex = 18
        Me.btnExamples.Text = "Examples..."
        '
        'frmSyntaxEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(734, 242)
        Me.Controls.Add(Me.btnExamples)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbTarget)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rtbSyntax)
        Me.Controls.Add(Me.CboACTFields)
        Me.Controls.Add(Me.cboOperators)
        Me.Controls.Add(Me.cboFunctions)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(742, 236)
        Me.Name = "frmSyntaxEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Syntax Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFont As System.Windows.Forms.MenuItem
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents btnExamples As System.Windows.Forms.Button
End Class
