' Form that shows text in TextBox1 and copies all of it to the clipboard when btnCopy is clicked.
Namespace ACTExpo
Public Class FormInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps no separate copy: the value lives in TextBox1, so reading it returns the box's current
    ''' text.
    ''' </summary>
    Public Property Information() As String
        Get
            Return Me.TextBox1.Text
        End Get
        Set(ByVal value As String)
            Me.TextBox1.Text = value
        End Set
    End Property

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Clipboard.SetText throws when Information is empty.
        Clipboard.SetText(Me.Information)
    End Sub


    Private Sub FormInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus starts on Copy, not the text.
        btnCopy.Select()
    End Sub
End Class
End Namespace
