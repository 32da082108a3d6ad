' The import settings window's helpers that its other code calls and no file held, and its handlers
' (written from the window's other code).
Partial Public Class frmImportSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>Fills the group list with the database's groups.</summary>
    Private Sub PopulateGroups()
        cboGroups.Items.Clear()
        cboGroups.DisplayMember = "Name"
        cboGroups.Items.AddRange(Plugin.ACTAPPL.ActFramework.Groups.GetGroups(Nothing).Cast(Of Object)().ToArray())
    End Sub

    ''' <summary>Selects the user who is logged on in a list of users (the default owner of an activity).</summary>
    Private Sub SelectCurrentUserInActivityRMCombo(ByVal cbo As Fenmelix.ACTExpo.Controls.cboACTUsers)
        Dim me_ = Plugin.ACTAPPL.ActFramework.CurrentUser
        For Each item In cbo.Items
            If TypeOf item Is Act.Framework.Users.User AndAlso CType(item, Act.Framework.Users.User).ID = me_.ID Then
                cbo.SelectedItem = item
                Exit For
            End If
        Next
    End Sub

End Class
