' Lets the user choose the default remote upload folder and save it to the plugin's ini settings
' and to Plugin.DefaultUploadFolderPath. Load starts a one-shot timer, and its tick reads the
' saved folder and resolves it through LoadingPath. Browse and the preferences menu both change
' the shared folderPath field, which OK then saves. An empty value or "/" means the root, which is
' shown as the "Dropbox Root" label.
Imports Fenmelix.DropboxPlugin.DropNet


Public Class frmMain
    ''' <summary>
    ''' Path that OK saves. Browse sets it to Nothing for the root, while the ini value may also be
    ''' empty or "/".
    ''' </summary>
    Dim folderPath As String

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tmrTimeDisplay As New Timer()
        ' The tick handler turns this timer off, so it fires only once, after Load has returned.
        tmrTimeDisplay.Interval = 100
        AddHandler tmrTimeDisplay.Tick, AddressOf tmr_Tick
        tmrTimeDisplay.Enabled = True

        ' The order menu is shown only to unregistered users.
        mnuOrderNow.Visible = Not Plugin.thisAddon.Registration.IsCurrentUserRegistered

    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.WaitCursor
        CType(sender, Timer).Enabled = False

        folderPath = Plugin.iniSettings.GetKeyValue("Dropbox", "DefaultUploadFolder")

        ' For example, "/Photos" is looked up remotely, while "" or "/" just shows the root label
        ' with no remote call.
        If Not folderPath = String.Empty AndAlso Not folderPath = "/" Then
            ' show content of subfolder
            Call LoadingPath(folderPath)
        Else
            txtDefaultRemoteFolderPath.Text = "Dropbox Root"
        End If

        lbContacting.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LoadingPath(ByVal folderPath As String)
        ' on charge le dossier passé
        Dim folder As Models.MetaData = Nothing
        Try
            folder = Plugin.GetRemoteFile(folderPath)
        Catch ex As Exception
            ' Only a DropboxException with status code "0" shows the not-connected message.
            ' Setting DialogResult to No closes the form if it was opened with ShowDialog.
            If TypeOf ex Is Exceptions.DropboxException Then
                If DirectCast(ex, Exceptions.DropboxException).StatusCode = "0" Then
                    Plugin.DisplayNotConnectedMessage()
                    Me.DialogResult = Windows.Forms.DialogResult.No
                    Exit Sub
                End If
            End If
        End Try


        ' After any other exception folder stays Nothing, so the text box keeps its current text.
        If Not folder Is Nothing Then
            ' Root keeps the label text; any other path shows the Path taken from the returned
            ' metadata.
            If folderPath = "/" Then
                txtDefaultRemoteFolderPath.Text = "Dropbox Root"
            Else
                txtDefaultRemoteFolderPath.Text = folder.Path
            End If
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The current text, which may be the root label, is passed to the picker as its starting
        ' folder.
        Dim frmSlctRmtFldr As New frmSelectRemoteFolder(txtDefaultRemoteFolderPath.Text)
        If frmSlctRmtFldr.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A missing result and "/" are both treated as the root.
            If Not frmSlctRmtFldr.ReturnedFolder Is Nothing AndAlso Not frmSlctRmtFldr.ReturnedFolder.Path = "/" Then
                folderPath = frmSlctRmtFldr.ReturnedFolder.Path
                txtDefaultRemoteFolderPath.Text = frmSlctRmtFldr.ReturnedFolder.Path
            Else
                folderPath = Nothing
                txtDefaultRemoteFolderPath.Text = "Dropbox Root"
            End If

        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Saves whatever folderPath holds, including Nothing after choosing the root.
        Call Plugin.iniSettings.SetKeyValue("Dropbox", "DefaultUploadFolder", folderPath)
        Plugin.DefaultUploadFolderPath = folderPath
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim previousPath As String = Plugin.thisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        Dim frm As New frmPreferences(previousPath)
        Dim dialogRes As DialogResult = frm.ShowDialog
        If dialogRes = Windows.Forms.DialogResult.OK Then
            Plugin.thisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, frm.ReturnedLocation, Plugin.AppSettingsLocation)
            ' The default folder is reloaded only when the data location has changed. OK stays
            ' disabled until the reload finishes.
            If Not frm.ReturnedLocation = previousPath Then
                txtDefaultRemoteFolderPath.Text = ""
                btnOK.Enabled = False
                Plugin.Initialize_DefaultUploadFolder()
                Me.Cursor = Cursors.WaitCursor
                lbContacting.Visible = True
                If Not Plugin.DefaultUploadFolderPath = String.Empty AndAlso Not Plugin.DefaultUploadFolderPath = "/" Then
                    Call LoadingPath(Plugin.DefaultUploadFolderPath)
                Else
                    txtDefaultRemoteFolderPath.Text = "Dropbox Root"
                End If
                ' Copied even if LoadingPath failed, so OK saves the freshly initialized default.
                folderPath = Plugin.DefaultUploadFolderPath
                lbContacting.Visible = False
                Me.Cursor = Cursors.Default
                btnOK.Enabled = True
            End If
        End If
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        Plugin.thisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Plugin.thisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click
        Plugin.thisAddon.ShowOrderPage()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim u As New ACTExpo.Update(Plugin.thisAddon)
        u.CheckForUpdate()

    End Sub
End Class
