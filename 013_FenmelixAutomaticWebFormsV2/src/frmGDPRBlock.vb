''' <summary>
''' Dialog whose button closes it, returning OK to the caller that showed it modally.
''' </summary>
Public Class frmGDPRBlock
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = DialogResult.OK
    End Sub
End Class
