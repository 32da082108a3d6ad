''' <summary>
''' Dialog whose single button closes it with an OK result.
''' </summary>
Public Class frmWarningChanges

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
