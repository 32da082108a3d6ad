' Dialog that asks for an image web address and accepts it only after the picture actually
' downloads. On load, a matching address on the clipboard is filled in. OK first checks the
' address format, then fetches the image to prove it can be read.
Imports Fenmelix.ACTExpo.Windows.Windows

Public Class frmImageFromWeb
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If isPathImageURI(Me.txtURL.Text) = False Then
            MessageBox.Show("This does not appear to be a valid url. A valid url should start with http:// or https:// and end with .jpg, .png, .gif or .bmp", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim Err As String = Nothing
            ' The download only confirms the address works. On failure the text placed in Err is
            ' shown and the dialog stays open.
            Dim img As Bitmap = GetImageFromURL(Me.txtURL.Text, Err)
            If img Is Nothing Then
                MessageBox.Show(Err, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' The bitmap is not kept, so it is disposed here and the dialog returns only the
                ' entered address.
                img.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmImageFromWeb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The clipboard text is used only when it already passes the same address check as OK.
        If isPathImageURI(Clipboard.GetText) Then
            txtURL.Text = Clipboard.GetText
        End If
    End Sub
End Class
