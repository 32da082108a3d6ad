''' <summary>
''' Main window of the plugin: on load it tries to log into Evernote if not already logged in, then
''' shows either the username or a status message, and hides the link for switching accounts when no
''' login succeeded. Its buttons and menu items pass control to the import routines and to the
''' preferences, sync, integration, update and help features. Each modal dialog is created, shown
''' and disposed inside its own handler.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadUser()
    End Sub

    Private Sub LoadUser()
        ' A login is tried only when not already logged in, and isLogged is checked again
        ' afterwards because the attempt can fail.
        If Not isLogged Then LoginEvernote()

        If isLogged Then

            Me.LinkLabel1.Visible = True
            ' A successful login can still leave User as Nothing, and this branch reports that
            ' case.
            If Not User Is Nothing Then
                Me.lbStatus.Text = String.Format("Logged as ""{0}""", User.Username)
            Else
                Me.lbStatus.Text = "Can't retrieve your username."
            End If
        Else

            Me.lbStatus.Text = "Not logged into Evernote"
            Me.LinkLabel1.Visible = False
        End If

    End Sub

    Private Sub mnuImportNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ImportNoteFromEvernote()


    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If LoginEvernote() Then LoadUser()

    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click

        ' Templates are loaded before the dialog opens, and loaded again only when it returns OK.
        LoadTemplates()
        Dim f As New frmPreferences
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LoadTemplates()
        End If
        f.Dispose()

    End Sub
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        ThisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckUpdate.Click
        Dim udt As New Fenmelix.ACTExpo.Update(ThisAddon)
        udt.CheckForUpdate()
    End Sub

    Private Sub mnuSyncEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyncEnvironment.Click
        Dim f As New frmSyncOptions(ACTAPPL, ThisAddon)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LoginUnderOtherAccount()
        ' Refreshes the status text and link visibility for whichever account is now logged in.
        LoadUser()
    End Sub

    Private Sub btnImportNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportNote.Click
        ' The form is closed before the import starts, so the import does not run behind this
        ' window.
        Me.Close()
        ImportNoteFromEvernote()
    End Sub

    Private Sub btnImportActivities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportActivities.Click
        Close()
        ImportActivitiesFromEvernote(Nothing, Nothing)
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click

        Dim f As New Fenmelix.ACTExpo.Forms.FormIntegrate(ThisAddon, AddonCommandInterface, Icon, ThisAddon.RegistryKey)
        f.ShowDialog()
        f.Dispose()

    End Sub
End Class
