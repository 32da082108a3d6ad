Partial Public Class InfoBarCtrl
    Inherits System.Windows.Forms.UserControl

    Public WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents lblLayout As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'The control overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    'Do not modify the following code using the code editor.
    'It can be modified using the Windows Form Designer. 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InfoBarCtrl))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblLayout = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblLayout
        '
        Me.lblLayout.Location = New System.Drawing.Point(0, 0)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(272, 23)
        Me.lblLayout.TabIndex = 0
        Me.lblLayout.Text = "Label1"
        '
        'InfoBarCtrl
        '
        Me.Controls.Add(Me.lblLayout)
        Me.Name = "InfoBarCtrl"
        Me.Size = New System.Drawing.Size(272, 20)
        Me.ResumeLayout(False)

    End Sub

End Class
