' Uploads one local file to the default OneDrive upload folder and reports the outcome through
' DialogResult, where Yes means success. Load shows a message and starts a one-shot timer. The
' timer's tick resolves the target folder, records whether a file of the same name already exists,
' and starts an asynchronous POST through WebClient. Progress events drive the bar. The completion
' event looks the file up again by name, either taking its Link into returnedURL or deleting a
' partial copy after a cancel. The cancel button only sets a flag and asks WebClient to stop; the
' completion handler decides what that means.
Imports System.Net
Imports System.IO

Public Class frmUpload
    ''' <summary>
    ''' Set to the uploaded file's Link only on an uncancelled, error-free upload; otherwise it is
    ''' left unset.
    ''' </summary>
    Friend returnedURL As String

    Private _file As FileInfo
    Private remoteFolder As Model.File
    Private webClient As WebClient
    Private userCancelled As Boolean
    ''' <summary>
    ''' Captured before the upload so a cancel never deletes a file that was already there; it is
    ''' False when the lookup throws.
    ''' </summary>
    Private remoteFileExisted As Boolean

    Public Sub New(ByVal file As FileInfo)
        InitializeComponent()
        _file = file
    End Sub

    Private Sub frmUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbMessage.Text = "Contacting OneDrive..."
        Cursor = Cursors.WaitCursor

        ' The work runs on a timer tick rather than in Load, so the form can show its message and
        ' wait cursor before the synchronous lookups run.
        Dim tmr As New Timer
        tmr.Interval = 500
        AddHandler tmr.Tick, AddressOf tmr_Tick
        tmr.Enabled = True
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Disabling the timer on its first tick makes it fire exactly once.
        CType(sender, Timer).Enabled = False
        Try
            remoteFolder = Plugin.GetRemoteFile(Plugin.DefaultUploadFolderID)
        Catch ex As Exception
            ' Only a OneDriveException with StatusCode "0" ends the dialog here. Any other failure
            ' leaves remoteFolder as Nothing, and the check below reports that as a missing
            ' default folder.
            If TypeOf ex Is Exceptions.OneDriveException Then
                If CType(ex, Exceptions.OneDriveException).StatusCode = "0" Then
                    ' Not connected to the internet
                    Plugin.DisplayNotConnectedMessage()
                    DialogResult = DialogResult.No
                    Return
                End If
            End If
        End Try

        ' Both folders and albums pass. A default ID that resolves to any other type, for example
        ' a plain file, is rejected.
        If remoteFolder Is Nothing OrElse
          (remoteFolder.Type <> Model.Folder.FolderType AndAlso remoteFolder.Type <> Model.Album.AlbumType) Then
            MessageBox.Show("You must select a Default Remote folder under Options>Preferences",
                    Plugin.thisAddon.Name,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
            DialogResult = DialogResult.No
            Return
        End If

        Try
            remoteFileExisted = Plugin.GetRemoteFile(remoteFolder.Id, _file.Name) IsNot Nothing
        Catch ex As Exception
            remoteFileExisted = False
        End Try

        UploadWithNET(_file.FullName)
    End Sub

    Private Sub UploadWithNET(ByVal fileName As String)
        Try
            ProgressBar1.Value = 0
            ProgressBar1.Visible = True

            ' The URL is MeURL, then SkyDriveURL, then "/", the folder Id and
            ' "/files?access_token=", followed by the current token.
            Dim uploadUri = New Uri(String.Format("{0}{1}/{2}/files?access_token={3}",
                                                       Plugin.MeURL,
                                                       Plugin.SkyDriveURL,
                                                       remoteFolder.Id,
                                                       Plugin.CurrentClient.GetCurrentAccessToken))
            webClient = New WebClient()
            Using (webClient)
                AddHandler webClient.UploadProgressChanged, AddressOf UploadProgressChanged
                AddHandler webClient.UploadFileCompleted, AddressOf UploadFileCompleted

                webClient.Headers.Add("Content-Disposition", "form-data")
                webClient.Headers.Add("name", """file""")
                webClient.Headers.Add("filename", """" & Path.GetFileName(fileName) & """")
                webClient.Headers.Add("Content-Type", "application/octet-stream")
                webClient.UploadFileAsync(uploadUri, "POST", fileName)
            End Using
        Catch ex As Exception
            ' Failures while starting the upload close the dialog with No; errors during the
            ' transfer arrive in UploadFileCompleted instead.
            MsgBox("Error: " & ex.Message)
            DialogResult = DialogResult.No
        End Try
    End Sub
    Private Sub UploadProgressChanged(ByVal sender As Object, ByVal e As UploadProgressChangedEventArgs)
        ' WebClient reports upload progress on a combined send-and-receive scale where sending
        ' ends at 50, so the value is doubled. For example, 30 shows as 60%, and from 50 on the
        ' bar stays at 100 with "Attaching...".
        If 2 * e.ProgressPercentage < 100 Then
            ProgressBar1.Value = 2 * e.ProgressPercentage
            lbMessage.Text = String.Format("{0}%", 2 * e.ProgressPercentage)
        Else
            ProgressBar1.Value = 100
            lbMessage.Text = "Attaching..."
        End If
    End Sub
    Private Sub UploadFileCompleted(ByVal sender As Object, ByVal e As UploadFileCompletedEventArgs)
        Dim remotefile As Model.File = Nothing
        Try
            ' Success is judged by finding the file by name in the target folder, not from the
            ' event's result. Lookup failures other than StatusCode "0" leave remotefile as
            ' Nothing and fall into the failure branch.
            remotefile = Plugin.GetRemoteFile(remoteFolder.Id, _file.Name)
        Catch ex As Exception
            If TypeOf ex Is Exceptions.OneDriveException Then
                If CType(ex, Exceptions.OneDriveException).StatusCode = "0" Then
                    ' Not connected to the internet
                    Plugin.DisplayNotConnectedMessage()
                    DialogResult = DialogResult.No
                    Return
                End If
            End If
        End Try

        If Not remotefile Is Nothing Then
            ' A cancelled upload can still leave a partial copy, so it is removed unless a file of
            ' that name was there before the upload.
            If userCancelled Then
                ' Delete the part transfered file
                If Not remoteFileExisted Then
                    Plugin.CurrentClient.Delete(remotefile.Id)
                End If
                DialogResult = DialogResult.No
            ElseIf e.Error Is Nothing Then
                ' A Yes result requires three things: no cancel, no transfer error, and the file
                ' present remotely.
                returnedURL = remotefile.Link
                DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("File Upload failed.",
                                Plugin.thisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                DialogResult = DialogResult.No
            End If
        Else
            ' When nothing was found after a user cancel, the failure box is skipped because
            ' stopping was requested.
            If Not userCancelled Then
                MessageBox.Show("File Upload failed.",
                                Plugin.thisAddon.Name,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
            End If

            DialogResult = DialogResult.No
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If MessageBox.Show("Are you sure you want to cancel the transfer?",
                    Plugin.thisAddon.Name,
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' webClient is Nothing until UploadWithNET runs, for example when Cancel is pressed
            ' during the initial 500 ms wait.
            If Not webClient Is Nothing Then
                webClient.CancelAsync()
            End If

            ' The flag is set even when webClient is Nothing, so the completion handler can take
            ' its cancel path.
            userCancelled = True
        End If
    End Sub
End Class
