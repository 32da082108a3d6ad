' Dialog that asks how a lookup result should be applied and whether to show it in a contact list.
' On load it pre-checks the list option from a stored add-on setting. On OK it copies both choices
' into public fields, saves the checkbox for the current user, and closes with OK for the caller
' to read.
Imports Fenmelix.ACTExpo.ApplicationSettings

Public Class frmSelectLookup
    Public iReturnedLookup As LookupType
    Public bContactList As Boolean
    Enum LookupType
        Replace
        Add
        Narrow
    End Enum
    Private Sub frmSelectLookup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSetting As String
        strSetting = CStr(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DISPLAY_IN_LIST, Nothing))
        ' Only the exact string "1" checks the box; any other value, or none, leaves the designer
        ' default.
        If strSetting = "1" Then
            chkContactList.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbReplace.Checked Then
            Me.iReturnedLookup = LookupType.Replace
        ElseIf rbAdd.Checked Then
            Me.iReturnedLookup = LookupType.Add
        Else
            Me.iReturnedLookup = LookupType.Narrow
        End If

        Me.bContactList = chkContactList.Checked

        If chkContactList.Checked Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISPLAY_IN_LIST, True, Fenmelix.ACTExpo.ApplicationSettings.Location.ForCurrentUserOnly)
        Else
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISPLAY_IN_LIST, False, Fenmelix.ACTExpo.ApplicationSettings.Location.ForCurrentUserOnly)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
