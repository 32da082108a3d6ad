' Dialog whose constructor presets the read-only checkbox from the disabled argument; OK and
' Cancel set DialogResult, which closes a modally shown form and reports the choice.
Partial Public Class frmEditFieldValidationSettings

    Public Sub New(ByVal disabled As Boolean)

        InitializeComponent()
        chkReadOnly.Checked = disabled

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
