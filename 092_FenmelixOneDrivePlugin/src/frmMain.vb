' Options dialog for choosing the default remote upload folder. Load starts a 100 ms timer, so the
' folder lookup runs after Load returns. The tick reads the saved folder ID from the INI file and
' resolves it into a readable path through LoadingPath and the recursive GetPath. Browsing changes
' only the pending folderID. Only OK writes it to the INI file and to DefaultUploadFolderID, so
' Cancel leaves the saved setting unchanged. Changing the data location in Preferences reloads and
' redisplays the default folder.
Imports Fenmelix.OneDrivePlugin.Exceptions
Imports Fenmelix.ActAppUI
Imports Fenmelix.ACTExpo

Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A Forms timer ticks on the UI thread, so the tick handler can update controls directly.
        Dim tmr As Timer = New Timer

        tmr.Interval = 100
        AddHandler tmr.Tick, AddressOf tmr_Tick
        tmr.Enabled = True

    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.WaitCursor

        ' Disabling the timer on the first tick makes the lookup run only once.
        DirectCast(sender, Timer).Enabled = False
        folderID = iniSettings.GetKeyValue("OneDrive", "DefaultUploadFolder")
        ' A missing key that yields Nothing also shows "OneDrive Root", because VB compares
        ' Nothing as equal to String.Empty.
        If folderID <> String.Empty Then
            LoadingPath(folderID)

        Else
            txtDefaultRemoteFolderPath.Text = "OneDrive Root"
        End If

        lbContacting.Visible = False

        Me.Cursor = Cursors.Default
    End Sub



    Private Sub LoadingPath(folderID As String)
        Dim folder As Model.File = Nothing

        ' Only a OneDriveException with status "0" leaves early, with DialogResult.No, which
        ' closes the modal dialog. Any other exception is swallowed, so folder stays Nothing and
        ' the "Unable to find" text is shown.
        Try
            folder = GetRemoteFile(folderID)
        Catch ex As Exception
            If TypeOf ex Is OneDriveException AndAlso DirectCast(ex, OneDriveException).StatusCode = "0" _
                Then
                DisplayNotConnectedMessage()
                Me.DialogResult = DialogResult.No

                Return

            End If
        End Try

        If Not folder Is Nothing AndAlso folder.Name <> String.Empty _
            Then
            Dim path As String = GetPath(folder, True)

            ' GetPath returns the ancestor names, each followed by ">". Example: Docs under
            ' Projects under Work under the "OneDrive" root displays "Work>Projects>Docs". A
            ' folder directly under the root gets Nothing from GetPath and displays just "Docs".
            txtDefaultRemoteFolderPath.Text = String.Format("{0}{1}", path, folder.Name)

        Else
            txtDefaultRemoteFolderPath.Text = "<Unable to find the previously saved default folder>"

        End If
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim frm As frmSelectRemoteFolder = New frmSelectRemoteFolder(txtDefaultRemoteFolderPath.Text)

        If frm.ShowDialog() = DialogResult.OK Then

            If Not frm.ReturnedFolder Is Nothing Then
                folderID = frm.ReturnedFolder.Id
                txtDefaultRemoteFolderPath.Text = frm.ReturnedFolderPath

            Else
                ' No returned folder means the root. folderID becomes Nothing, and OK saves that.
                folderID = Nothing
                txtDefaultRemoteFolderPath.Text = "OneDrive Root"
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        iniSettings.SetKeyValue("OneDrive", "DefaultUploadFolder", folderID)
        DefaultUploadFolderID = folderID

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel

    End Sub

   
    Private folderID As String

    Private lstFolders As List(Of Model.File)

    ''' <summary>
    ''' Climbs through Parent_Id, adding each ancestor to lstFolders, until a parent is Nothing or
    ''' named "OneDrive". The top call passes initialize True to clear the list, and recursive calls
    ''' pass False so they keep adding. Each level returns the string built by the deepest call.
    ''' </summary>
    Private Function GetPath(ByVal folder As Model.File, _
                            ByVal initialize As Boolean) As String
        Dim path As String = Nothing

        If initialize Then
            lstFolders = New List(Of Model.File)
        End If

        Dim rootFolder As Model.File = GetRemoteFile(folder.Parent_Id)

        If Not rootFolder Is Nothing AndAlso rootFolder.Name <> "OneDrive" Then
            lstFolders.Add(rootFolder)
            path = GetPath(rootFolder, False)
        Else
            ' The list holds the nearest ancestor first, so putting each name in front gives
            ' top-down order. With [Projects, Work], "Projects>" becomes "Work>Projects>".
            For Each rFolder As Model.File In lstFolders
                path = String.Format("{0}>{1}", rFolder.Name, path)
            Next

        End If

        Return path
    End Function


  
    Private Sub mnuPreferences_Click(sender As Object, e As EventArgs) Handles mnuPreferences.Click
        Dim currentLocation As String = thisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
        Dim frm As frmPreferences = New frmPreferences(currentLocation)

        If frm.ShowDialog() = DialogResult.OK Then

            'save the new datapath to the appsetting file

            thisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, frm.ReturnedLocation, AppSettingsLocation)

            'check if the local appdata path has changed or no

            If (frm.ReturnedLocation <> currentLocation) Then

                'makes the changes obsolete

                txtDefaultRemoteFolderPath.Text = ""
                ' OK stays disabled while the folder reloads, so the stale folderID can't be saved
                ' midway.
                btnOK.Enabled = False
                ' DefaultUploadFolderID is read only after this call.
                Initialize_DefaultUploadFolder()

                'take the new one
                Me.Cursor = Cursors.WaitCursor
                lbContacting.Visible = True

                If DefaultUploadFolderID <> String.Empty Then
                    LoadingPath(DefaultUploadFolderID)
                Else
                    txtDefaultRemoteFolderPath.Text = "OneDrive Root"
                End If
                ' The pending folderID is reset to the reloaded value, so OK saves it rather than
                ' an earlier browse choice.
                folderID = DefaultUploadFolderID

                lbContacting.Visible = False
                Me.Cursor = Cursors.Default
                btnOK.Enabled = True

            End If

        End If

    End Sub



    Private Sub mnuOnlineHelp_Click(sender As Object, e As EventArgs) Handles mnuOnlineHelp.Click
        thisAddon.OpenOnlineManual()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        thisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuOrderNow_Click(sender As Object, e As EventArgs) Handles mnuOrderNow.Click
        thisAddon.ShowOrderPage()
    End Sub

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs) Handles mnuUpdate.Click

        Dim updb As Update = New Update(thisAddon)

        updb.CheckForUpdate()
    End Sub
End Class
