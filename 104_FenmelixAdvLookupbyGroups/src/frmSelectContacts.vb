' Modal dialog with no logic of its own: OK and Cancel only set DialogResult, which closes a form
' shown with ShowDialog and hands the choice back to the caller.
Imports Act.UI.GroupCompanyPicker

Public Class frmSelectContacts
    Private Sub frmSelectContacts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
