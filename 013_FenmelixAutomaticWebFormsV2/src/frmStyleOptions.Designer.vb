<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStyleOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gpSections = New System.Windows.Forms.GroupBox()
        Me.chkRoundCorners = New System.Windows.Forms.CheckBox()
        Me.chkFonts = New System.Windows.Forms.CheckBox()
        Me.chkColors = New System.Windows.Forms.CheckBox()
        Me.chkGeneral = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lbImprotWarning = New System.Windows.Forms.Label()
        Me.gpSections.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpSections
        '
        Me.gpSections.Controls.Add(Me.chkRoundCorners)
        Me.gpSections.Controls.Add(Me.chkFonts)
        Me.gpSections.Controls.Add(Me.chkColors)
        Me.gpSections.Controls.Add(Me.chkGeneral)
        Me.gpSections.Location = New System.Drawing.Point(12, 12)
        Me.gpSections.Name = "gpSections"
        Me.gpSections.Size = New System.Drawing.Size(239, 139)
        Me.gpSections.TabIndex = 0
        Me.gpSections.TabStop = False
        Me.gpSections.Text = "Style Sections to be {0}:"
        '
        'chkRoundCorners
        '
        Me.chkRoundCorners.AutoSize = True
        Me.chkRoundCorners.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRoundCorners.Location = New System.Drawing.Point(26, 102)
        Me.chkRoundCorners.Name = "chkRoundCorners"
        Me.chkRoundCorners.Size = New System.Drawing.Size(103, 18)
        Me.chkRoundCorners.TabIndex = 4
        Me.chkRoundCorners.Text = "Round Corners"
        Me.chkRoundCorners.UseVisualStyleBackColor = True
        '
        'chkFonts
        '
        Me.chkFonts.AutoSize = True
        Me.chkFonts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFonts.Location = New System.Drawing.Point(26, 79)
        Me.chkFonts.Name = "chkFonts"
        Me.chkFonts.Size = New System.Drawing.Size(58, 18)
        Me.chkFonts.TabIndex = 2
        Me.chkFonts.Text = "Fonts"
        Me.chkFonts.UseVisualStyleBackColor = True
        '
        'chkColors
        '
        Me.chkColors.AutoSize = True
        Me.chkColors.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkColors.Location = New System.Drawing.Point(26, 56)
        Me.chkColors.Name = "chkColors"
        Me.chkColors.Size = New System.Drawing.Size(61, 18)
        Me.chkColors.TabIndex = 1
        Me.chkColors.Text = "Colors"
        Me.chkColors.UseVisualStyleBackColor = True
        '
        'chkGeneral
        '
        Me.chkGeneral.AutoSize = True
        Me.chkGeneral.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkGeneral.Location = New System.Drawing.Point(26, 33)
        Me.chkGeneral.Name = "chkGeneral"
        Me.chkGeneral.Size = New System.Drawing.Size(69, 18)
        Me.chkGeneral.TabIndex = 0
        Me.chkGeneral.Text = "General"
        Me.chkGeneral.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(267, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(267, 41)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lbImprotWarning
        '
        Me.lbImprotWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbImprotWarning.Location = New System.Drawing.Point(12, 165)
        Me.lbImprotWarning.Name = "lbImprotWarning"
        Me.lbImprotWarning.Size = New System.Drawing.Size(315, 45)
        Me.lbImprotWarning.TabIndex = 3
        Me.lbImprotWarning.Text = "The changes will be applied automatically. If your form is open in a browser, relo" & _
    "ad the  page to see the changes. Use the Revert button if you don't like the cha" & _
    "nges."
        '
        'frmStyleOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 218)
        Me.Controls.Add(Me.lbImprotWarning)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gpSections)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStyleOptions"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.gpSections.ResumeLayout(False)
        Me.gpSections.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpSections As System.Windows.Forms.GroupBox
    Friend WithEvents chkFonts As System.Windows.Forms.CheckBox
    Friend WithEvents chkColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeneral As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lbImprotWarning As System.Windows.Forms.Label
    Friend WithEvents chkRoundCorners As System.Windows.Forms.CheckBox
End Class
