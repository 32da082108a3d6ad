<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoBarCtrl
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

   Public WithEvents ImageList As System.Windows.Forms.ImageList

   Friend WithEvents lblLayout As System.Windows.Forms.Label
  ' NOTE: The following procedure is required by the Windows Form Designer
  ' It can be modified using the Windows Form Designer.  
  ' Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InfoBarCtrl))
    Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.lblLayout = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'ImageList
    '
    Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList.Images.SetKeyName(0, "")
    Me.ImageList.Images.SetKeyName(1, "")
    Me.ImageList.Images.SetKeyName(2, "")
    '
    'lblLayout
    '
    Me.lblLayout.Location = New System.Drawing.Point(0, 0)
    Me.lblLayout.Name = "lblLayout"
    Me.lblLayout.Size = New System.Drawing.Size(272, 23)
    Me.lblLayout.TabIndex = 0
    Me.lblLayout.Text = "Information Bar"
    '
    'InfoBarCtrl
    '
    Me.Controls.Add(Me.lblLayout)
    Me.Name = "InfoBarCtrl"
    Me.Size = New System.Drawing.Size(272, 20)
    Me.ResumeLayout(False)

  End Sub

End Class
