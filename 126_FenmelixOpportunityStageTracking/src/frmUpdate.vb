''' <summary>
''' A dialog form whose Cancel button closes it and reports a Cancel result to the caller.
''' </summary>
Public Class frmUpdate

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click


    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel


    End Sub
End Class
