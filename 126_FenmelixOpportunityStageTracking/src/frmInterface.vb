' Serves as the add-on's main menu window, titled with the add-on name. Help, about and order
' items pass straight through to Plugin.ThisAddon. Preferences and the update dialog open only
' when UserRoles.isAdministrator accepts Plugin.ACTAPPL, and otherwise show an error box. Each
' dialog opens modally and is disposed when it closes.
Imports System.Windows.Forms
Imports fenmelix.ACTExpo

Public Class frmInterface

    Private Sub frmInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Plugin.ThisAddon.Name

        ' For unregistered users the order item keeps its designer visibility.
        If Plugin.ThisAddon.Registration.IsCurrentUserRegistered Then
            OrderNowToolStripMenuItem.Visible = False
        End If

    End Sub


    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click

        If UserRoles.isAdministrator(Plugin.ACTAPPL) = False Then
            MessageBox.Show("Sorry! You need to be an administrator of the database to change preferences.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' ShowDialog does not dispose a form when it closes, so Using releases it after the
            ' modal call returns.
            Using f As New frmPreferences
                f.ShowDialog()
            End Using
        End If

    End Sub

    Private Sub OnlineHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpToolStripMenuItem.Click
        Plugin.ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Plugin.ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub OrderNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderNowToolStripMenuItem.Click
        Plugin.ThisAddon.ShowOrderPage()
    End Sub

    Private Sub AllExistingRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Uses the same administrator check as preferences before it opens frmUpdate.
        If UserRoles.isAdministrator(Plugin.ACTAPPL) = False Then
            MessageBox.Show("Sorry! You need to be an administrator of the database to run this command.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Using f As New frmUpdate
                f.ShowDialog()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Handles btnAlerts.Click and opens alert management with no role check, unlike preferences.
    ''' </summary>
    Private Sub ManageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlerts.Click
        Using f As New frmAlertManagement
            f.ShowDialog()
        End Using
    End Sub
End Class
