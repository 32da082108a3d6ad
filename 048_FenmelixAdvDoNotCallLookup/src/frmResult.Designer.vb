<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResult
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

    Friend WithEvents picOK As System.Windows.Forms.PictureBox
    Friend WithEvents picNo As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents picBackground As System.Windows.Forms.PictureBox
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResult))
        Me.picBackground = New System.Windows.Forms.PictureBox
        Me.picOK = New System.Windows.Forms.PictureBox
        Me.picNo = New System.Windows.Forms.PictureBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblNumber = New System.Windows.Forms.Label
        Me.lnkDetails = New System.Windows.Forms.LinkLabel
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picBackground
        '
        Me.picBackground.BackColor = System.Drawing.Color.Red
        Me.picBackground.Location = New System.Drawing.Point(1, 1)
        Me.picBackground.Name = "picBackground"
        Me.picBackground.Size = New System.Drawing.Size(290, 83)
        Me.picBackground.TabIndex = 0
        Me.picBackground.TabStop = False
        '
        'picOK
        '
        Me.picOK.BackColor = System.Drawing.Color.Green
        Me.picOK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picOK.Image = CType(resources.GetObject("picOK.Image"), System.Drawing.Image)
        Me.picOK.Location = New System.Drawing.Point(14, 16)
        Me.picOK.Name = "picOK"
        Me.picOK.Size = New System.Drawing.Size(51, 50)
        Me.picOK.TabIndex = 9
        Me.picOK.TabStop = False
        '
        'picNo
        '
        Me.picNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picNo.Image = CType(resources.GetObject("picNo.Image"), System.Drawing.Image)
        Me.picNo.Location = New System.Drawing.Point(14, 16)
        Me.picNo.Name = "picNo"
        Me.picNo.Size = New System.Drawing.Size(51, 50)
        Me.picNo.TabIndex = 8
        Me.picNo.TabStop = False
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblStatus.Location = New System.Drawing.Point(75, 42)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(208, 28)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "is not listed."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNumber
        '
        Me.lblNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumber.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblNumber.Location = New System.Drawing.Point(68, 14)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(220, 28)
        Me.lblNumber.TabIndex = 6
        Me.lblNumber.Text = "Some submitted values"
        Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lnkDetails
        '
        Me.lnkDetails.ForeColor = System.Drawing.Color.White
        Me.lnkDetails.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkDetails.LinkColor = System.Drawing.Color.White
        Me.lnkDetails.Location = New System.Drawing.Point(247, 69)
        Me.lnkDetails.Name = "lnkDetails"
        Me.lnkDetails.Size = New System.Drawing.Size(40, 13)
        Me.lnkDetails.TabIndex = 10
        Me.lnkDetails.TabStop = True
        Me.lnkDetails.Text = "Details"
        '
        'frmResult
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(292, 85)
        Me.Controls.Add(Me.lnkDetails)
        Me.Controls.Add(Me.picOK)
        Me.Controls.Add(Me.picNo)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.picBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmResult"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmResult"
        CType(Me.picBackground, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
