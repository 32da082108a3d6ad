' Lets the user pick an activity type and view or edit the next number stored for it in the ini
' settings, under the "NextNumber" section keyed by the type's GUID. Choosing a type loads its
' stored value into the text box and keeps a copy in currentAutoNumber. Typing then enables Save
' only when the text differs from that copy and is not empty. Saving writes the text back under
' the same key.
Imports Act.Framework.Activities
Imports System.Windows.Forms

Public Class frmNextNumber

    Private Sub frmNextNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Add ActivityTypes to the dropdown list
        Dim ActivityTypes() As ActivityType = Plugin.ACTAPPL.ActFramework.Activities.GetActivityTypes(False)
        cboActivityType.Items.AddRange(ActivityTypes)

        cboActivityType.DisplayMember = "Name"
        cboActivityType.Sorted = True

    End Sub

    ''' <summary>
    ''' Value last loaded for the selected type, used as the baseline for enabling Save.
    ''' </summary>
    Dim currentAutoNumber As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If cboActivityType.SelectedItem IsNot Nothing Then
            Dim activityType As ActivityType = CType(cboActivityType.SelectedItem, ActivityType)
            Plugin.iniSettings.SetKeyValue("NextNumber", activityType.ActivityTypeGuid.ToString(), txtNextNumber.Text)
            btnSave.Enabled = False
        End If
    End Sub

    Private Sub cboActivityType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivityType.SelectedIndexChanged
        If cboActivityType.SelectedItem IsNot Nothing Then
            Dim activityType As ActivityType = CType(cboActivityType.SelectedItem, ActivityType)
            ' A type with no stored entry starts at "1".
            txtNextNumber.Text = Plugin.iniSettings.GetKeyValue("NextNumber", activityType.ActivityTypeGuid.ToString(), "1")
            currentAutoNumber = txtNextNumber.Text
            ' Setting the text fires TextChanged before currentAutoNumber is updated, which could
            ' enable Save, so it is reset here.
            btnSave.Enabled = False
        End If
    End Sub

    Private Sub txtNextNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNextNumber.KeyPress
        ' Control characters such as backspace still pass, so editing works.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True 'Disregard keys which are not numbers or control characters
        End If
    End Sub

    Private Sub txtNextNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNextNumber.TextChanged
        ' For example, loaded "5" and typed "6" enables Save, while clearing the box disables it.
        btnSave.Enabled = (txtNextNumber.Text <> currentAutoNumber) AndAlso (txtNextNumber.Text <> String.Empty)
    End Sub
End Class
