Imports System.IO
Imports Fenmelix.DropboxPlugin.DropNet

''' <summary>
''' Uploads a file into the default Dropbox upload folder. A DialogResult of Yes means returnedURL
''' holds the file's shared link; No covers a cancel and every failure.
''' </summary>
Public Class frmUpload
    Inherits Form

    Friend returnedURL As String
    Private ReadOnly _file As FileInfo
    Private ReadOnly lbMessage As New Label With {.Text = "Contacting Dropbox...", .Location = New Point(12, 12), .AutoSize = True}
    Private ReadOnly ProgressBar1 As New ProgressBar With {.Location = New Point(12, 40), .Width = 300, .Style = ProgressBarStyle.Marquee}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(237, 72), .DialogResult = DialogResult.No}

    Public Sub New(file As FileInfo)
        _file = file
        Text = "Upload to Dropbox"
        ClientSize = New Size(324, 104)
        Controls.AddRange({lbMessage, ProgressBar1, btnCancel})
    End Sub

    ''' <summary>A one-shot timer lets the form paint before the upload blocks it.</summary>
    Private Sub frmUpload_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tmr As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler tmr.Tick, AddressOf tmr_Tick
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs)
        CType(sender, Timer).Enabled = False
        Try
            If Plugin.CurrentClient Is Nothing Then
                DialogResult = DialogResult.No
                Return
            End If
            lbMessage.Text = "Uploading " & _file.Name & "..."
            Dim uploaded = Plugin.CurrentClient.UploadFile(If(Plugin.DefaultUploadFolderPath, "/"), _file.Name, IO.File.ReadAllBytes(_file.FullName))
            returnedURL = Plugin.GetSharedLink(uploaded)
            DialogResult = If(returnedURL Is Nothing, DialogResult.No, DialogResult.Yes)
        Catch ex As Exceptions.DropboxException
            If ex.StatusCode = 0 Then Plugin.DisplayNotConnectedMessage() Else MessageBox.Show("File Upload failed." & vbCrLf & ex.Message, Plugin.thisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = DialogResult.No
        End Try
    End Sub
End Class
