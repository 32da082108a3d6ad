<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotifierControl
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

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents imgList16 As System.Windows.Forms.ImageList
    Friend WithEvents imgList32 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotifierControl))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.imgList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.imgList32 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'imgList16
        '
        Me.imgList16.ImageStream = CType(resources.GetObject("imgList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList16.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList16.Images.SetKeyName(0, "")
        Me.imgList16.Images.SetKeyName(1, "")
        Me.imgList16.Images.SetKeyName(2, "")
        Me.imgList16.Images.SetKeyName(3, "")
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'imgList32
        '
        Me.imgList32.ImageStream = CType(resources.GetObject("imgList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList32.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList32.Images.SetKeyName(0, "")
        Me.imgList32.Images.SetKeyName(1, "")
        Me.imgList32.Images.SetKeyName(2, "")
        Me.imgList32.Images.SetKeyName(3, "")
        '
        'NotifierControl
        '
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "NotifierControl"
        Me.Size = New System.Drawing.Size(16, 16)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
