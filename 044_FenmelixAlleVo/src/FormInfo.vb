''' <summary>
''' Shows a block of text through the Information property, which reads and writes TextBox1, copies
''' that text to the clipboard on request, and focuses the copy button on load.
''' </summary>
Public Class FormInfo


    Public Property Information() As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        System.Windows.Forms.Clipboard.SetText(Information)
    End Sub

    Private Sub FormInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        btnCopy.Select()
    End Sub
End Class
