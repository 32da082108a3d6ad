Namespace ACTExpo.Forms
    Partial Class FormError
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Clean up any resources being used.
        ''' </summary>
        Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#Region " Windows Form Designer generated code "

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormError))
            Me.btnOK = New System.Windows.Forms.Button()
            Me.txtErrorMessage = New System.Windows.Forms.TextBox()
            Me.btnCopy = New System.Windows.Forms.Button()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.PictureBox1 = New System.Windows.Forms.PictureBox()
            Me.btnContinue = New System.Windows.Forms.Button()
            Me.lbReport = New System.Windows.Forms.Label()
            Me.lbUpdateFirst1 = New System.Windows.Forms.Label()
            Me.btnDownload = New System.Windows.Forms.Button()
            Me.lbUpdateFirst2 = New System.Windows.Forms.Label()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'btnOK
            '
            Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnOK.Location = New System.Drawing.Point(449, 70)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.Size = New System.Drawing.Size(64, 24)
            Me.btnOK.TabIndex = 0
            Me.btnOK.Text = "&Quit ACT!"
            '
            'txtErrorMessage
            '
            Me.txtErrorMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtErrorMessage.BackColor = System.Drawing.SystemColors.Control
            Me.txtErrorMessage.Location = New System.Drawing.Point(64, 40)
            Me.txtErrorMessage.Multiline = True
            Me.txtErrorMessage.Name = "txtErrorMessage"
            Me.txtErrorMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
            Me.txtErrorMessage.Size = New System.Drawing.Size(369, 191)
            Me.txtErrorMessage.TabIndex = 2
            Me.txtErrorMessage.Text = "TextBox1"
            Me.txtErrorMessage.WordWrap = False
            '
            'btnCopy
            '
            Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnCopy.Location = New System.Drawing.Point(449, 150)
            Me.btnCopy.Name = "btnCopy"
            Me.btnCopy.Size = New System.Drawing.Size(64, 24)
            Me.btnCopy.TabIndex = 3
            Me.btnCopy.Text = "Copy error"
            '
            'Label1
            '
            Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label1.Location = New System.Drawing.Point(64, 16)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(304, 16)
            Me.Label1.TabIndex = 6
            Me.Label1.Text = "An unhandled exception has occurred in your application."
            '
            'PictureBox1
            '
            Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
            Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
            Me.PictureBox1.Name = "PictureBox1"
            Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
            Me.PictureBox1.TabIndex = 7
            Me.PictureBox1.TabStop = False
            '
            'btnContinue
            '
            Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnContinue.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.btnContinue.Location = New System.Drawing.Point(449, 40)
            Me.btnContinue.Name = "btnContinue"
            Me.btnContinue.Size = New System.Drawing.Size(64, 24)
            Me.btnContinue.TabIndex = 8
            Me.btnContinue.Text = "Ignore"
            '
            'lbReport
            '
            Me.lbReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lbReport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.lbReport.Location = New System.Drawing.Point(58, 243)
            Me.lbReport.Name = "lbReport"
            Me.lbReport.Size = New System.Drawing.Size(363, 77)
            Me.lbReport.TabIndex = 9
            Me.lbReport.Text = resources.GetString("lbReport.Text")
            '
            'lbUpdateFirst1
            '
            Me.lbUpdateFirst1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lbUpdateFirst1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            Me.lbUpdateFirst1.Location = New System.Drawing.Point(61, 243)
            Me.lbUpdateFirst1.Name = "lbUpdateFirst1"
            Me.lbUpdateFirst1.Size = New System.Drawing.Size(353, 28)
            Me.lbUpdateFirst1.TabIndex = 10
            Me.lbUpdateFirst1.Text = "You do not have the latest version of this add-on. Before reporting the error, pl" & _
            "ease update your add-on first by clicking the Download button."
            '
            'btnDownload
            '
            Me.btnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.btnDownload.Location = New System.Drawing.Point(191, 274)
            Me.btnDownload.Name = "btnDownload"
            Me.btnDownload.Size = New System.Drawing.Size(75, 23)
            Me.btnDownload.TabIndex = 11
            Me.btnDownload.Text = "Download"
            Me.btnDownload.UseVisualStyleBackColor = True
            '
            'lbUpdateFirst2
            '
            Me.lbUpdateFirst2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.lbUpdateFirst2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            Me.lbUpdateFirst2.Location = New System.Drawing.Point(61, 300)
            Me.lbUpdateFirst2.Name = "lbUpdateFirst2"
            Me.lbUpdateFirst2.Size = New System.Drawing.Size(334, 31)
            Me.lbUpdateFirst2.TabIndex = 12
            Me.lbUpdateFirst2.Text = "Before installing the add-on, close ACT!. You are not going to lose your settings " & _
            "because of the update."
            '
            'FormError
            '
            Me.AcceptButton = Me.btnContinue
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.BackColor = System.Drawing.SystemColors.Control
            Me.ClientSize = New System.Drawing.Size(529, 329)
            Me.Controls.Add(Me.lbUpdateFirst2)
            Me.Controls.Add(Me.btnDownload)
            Me.Controls.Add(Me.lbUpdateFirst1)
            Me.Controls.Add(Me.lbReport)
            Me.Controls.Add(Me.btnContinue)
            Me.Controls.Add(Me.PictureBox1)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.btnCopy)
            Me.Controls.Add(Me.txtErrorMessage)
            Me.Controls.Add(Me.btnOK)
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.MinimumSize = New System.Drawing.Size(537, 363)
            Me.Name = "FormError"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "FormError"
            Me.TopMost = True
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub 'InitializeComponent

#End Region

        Friend WithEvents lbReport As System.Windows.Forms.Label
        Friend WithEvents lbUpdateFirst1 As System.Windows.Forms.Label
        Friend WithEvents btnDownload As System.Windows.Forms.Button
        Friend WithEvents lbUpdateFirst2 As System.Windows.Forms.Label
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents txtErrorMessage As System.Windows.Forms.TextBox
        Friend WithEvents btnCopy As System.Windows.Forms.Button
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        Friend WithEvents btnContinue As System.Windows.Forms.Button
    End Class
End Namespace
