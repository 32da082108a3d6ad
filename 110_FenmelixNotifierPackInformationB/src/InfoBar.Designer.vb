<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoBar
   Inherits System.Windows.Forms.UserControl

   'UserControl overrides dispose to clean up the component list.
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

   Public WithEvents cmdExit As System.Windows.Forms.LinkLabel
   Friend WithEvents ImageList As System.Windows.Forms.ImageList
   Friend WithEvents lblImage As System.Windows.Forms.Label
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents Panel2 As System.Windows.Forms.Panel
   Friend WithEvents Panel3 As System.Windows.Forms.Panel
   Friend WithEvents lblInfo As System.Windows.Forms.LinkLabel
   ' NOTE: The following procedure is required by the Windows Form Designer
   ' It can be modified using the Windows Form Designer.  
   ' Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InfoBar))
      Me.lblInfo = New System.Windows.Forms.LinkLabel()
      Me.cmdExit = New System.Windows.Forms.LinkLabel()
      Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
      Me.lblImage = New System.Windows.Forms.Label()
      Me.Panel1 = New System.Windows.Forms.Panel()
      Me.Panel2 = New System.Windows.Forms.Panel()
      Me.Panel3 = New System.Windows.Forms.Panel()
      Me.Panel1.SuspendLayout()
      Me.Panel2.SuspendLayout()
      Me.Panel3.SuspendLayout()
      Me.SuspendLayout()
      '
      'lblInfo
      '
      Me.lblInfo.ActiveLinkColor = System.Drawing.Color.Black
      Me.lblInfo.BackColor = System.Drawing.SystemColors.Info
      Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Hand
      Me.lblInfo.DisabledLinkColor = System.Drawing.Color.Black
      Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
      Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblInfo.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
      Me.lblInfo.LinkColor = System.Drawing.SystemColors.ControlText
      Me.lblInfo.Location = New System.Drawing.Point(0, 0)
      Me.lblInfo.Name = "lblInfo"
      Me.lblInfo.Size = New System.Drawing.Size(416, 24)
      Me.lblInfo.TabIndex = 0
      Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.lblInfo.VisitedLinkColor = System.Drawing.Color.Black
      '
      'cmdExit
      '
      Me.cmdExit.ActiveLinkColor = System.Drawing.Color.Black
      Me.cmdExit.BackColor = System.Drawing.SystemColors.Info
      Me.cmdExit.DisabledLinkColor = System.Drawing.Color.Black
      Me.cmdExit.Dock = System.Windows.Forms.DockStyle.Right
      Me.cmdExit.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdExit.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
      Me.cmdExit.LinkColor = System.Drawing.Color.Black
      Me.cmdExit.Location = New System.Drawing.Point(0, 0)
      Me.cmdExit.Name = "cmdExit"
      Me.cmdExit.Size = New System.Drawing.Size(24, 24)
      Me.cmdExit.TabIndex = 1
      Me.cmdExit.TabStop = True
      Me.cmdExit.Text = "X"
      Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      Me.cmdExit.VisitedLinkColor = System.Drawing.Color.Black
      '
      'ImageList
      '
      Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
      Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
      '
      'lblImage
      '
      Me.lblImage.BackColor = System.Drawing.SystemColors.Info
      Me.lblImage.Cursor = System.Windows.Forms.Cursors.Hand
      Me.lblImage.Dock = System.Windows.Forms.DockStyle.Left
      Me.lblImage.ImageIndex = 13
      Me.lblImage.ImageList = Me.ImageList
      Me.lblImage.Location = New System.Drawing.Point(0, 0)
      Me.lblImage.Name = "lblImage"
      Me.lblImage.Size = New System.Drawing.Size(24, 24)
      Me.lblImage.TabIndex = 2
      '
      'Panel1
      '
      Me.Panel1.Controls.Add(Me.lblImage)
      Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
      Me.Panel1.Location = New System.Drawing.Point(0, 0)
      Me.Panel1.Name = "Panel1"
      Me.Panel1.Size = New System.Drawing.Size(24, 24)
      Me.Panel1.TabIndex = 3
      '
      'Panel2
      '
      Me.Panel2.Controls.Add(Me.cmdExit)
      Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
      Me.Panel2.Location = New System.Drawing.Point(440, 0)
      Me.Panel2.Name = "Panel2"
      Me.Panel2.Size = New System.Drawing.Size(24, 24)
      Me.Panel2.TabIndex = 4
      '
      'Panel3
      '
      Me.Panel3.BackColor = System.Drawing.SystemColors.Info
      Me.Panel3.Controls.Add(Me.lblInfo)
      Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
      Me.Panel3.Location = New System.Drawing.Point(24, 0)
      Me.Panel3.Name = "Panel3"
      Me.Panel3.Size = New System.Drawing.Size(416, 24)
      Me.Panel3.TabIndex = 5
      '
      'InfoBar
      '
      Me.BackColor = System.Drawing.SystemColors.Control
      Me.Controls.Add(Me.Panel3)
      Me.Controls.Add(Me.Panel2)
      Me.Controls.Add(Me.Panel1)
      Me.Name = "InfoBar"
      Me.Size = New System.Drawing.Size(464, 24)
      Me.Panel1.ResumeLayout(False)
      Me.Panel2.ResumeLayout(False)
      Me.Panel3.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub

End Class
