Public Class frmProperties
    Dim _img As clsImage

    Public Sub New(ByVal img As clsImage)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _img = img
    End Sub

    Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' _img must be set before the form loads. Size shows as width, then height, e.g. "640 X
        ' 480".
        lblName.Text = _img.Name
        txtLocation.Text = _img.FullPath
        lblSize.Text = _img.Size.Width & " X " & _img.Size.Height
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
