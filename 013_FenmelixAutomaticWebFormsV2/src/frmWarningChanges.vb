''' <summary>
''' Dialog whose only button closes it with an OK result.
''' </summary>
Public Class frmWarningChanges

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
