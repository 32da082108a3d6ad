' A gallery tile that shows an item's name, description and two preview images fetched from the
' current server by item ID. Clicking either image downloads the item's content into the style
' folder, but only if the resulting path resolves inside that folder. `FileDownloadCompleted` is
' raised with the saved path, and every failure shows an error box instead.
Imports Fenmelix.ACTExpo
Public Class GalleryItem
    Public Event FileDownloadCompleted(fileName As String)

    Private _galleryItem As AutoForms.GalleryItem

    Friend Sub LoadGalleryItem(galleryItem As AutoForms.GalleryItem)
        _galleryItem = galleryItem
        lbName.Text = _galleryItem.Name
        lbDescription.Text = _galleryItem.Description

        ' The image URLs follow "<server>/galleryV2/<ID>_1.png" and "_2.png", so an item with ID 7
        ' loads "…/galleryV2/7_1.png".
        pic1.ImageLocation = $"{Plugin.ServerAddress(Plugin.CurrentServer)}/galleryV2/{_galleryItem.ID}_1.png"
        pic2.ImageLocation = $"{Plugin.ServerAddress(Plugin.CurrentServer)}/galleryV2/{_galleryItem.ID}_2.png"

    End Sub

    Private Sub pic1_Click(sender As Object, e As EventArgs) Handles pic1.Click, pic2.Click
        ' Clearing `Content` first means a failed fetch leaves Nothing and reaches the error
        ' branch, rather than saving content from an earlier click.
        _galleryItem.Content = Nothing
        Try
            _galleryItem.Content = Plugin.ServiceClient.GetV2GalleryFileContent(_galleryItem)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex, False)
        End Try

        If _galleryItem.Content IsNot Nothing Then
            Dim styleFolder As String = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.AllUsers)
            ' Folder and file name are joined with no separator, so this works only when the
            ' stored style folder ends with one.
            Dim path As String = $"{styleFolder}{_galleryItem.Filename}"
            ' This rejects server file names such as "..\x.xml" that would resolve outside the
            ' style folder.
            If Not IsInsideFolder(styleFolder, path) Then
                MessageBox.Show($"Unable to retrieve the settings of the '{_galleryItem.Name}' style!",
                                Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ACTRecords.SaveDownloadedFileToComputer(_galleryItem.Content, path) Then
                RaiseEvent FileDownloadCompleted(path)
            End If
        Else
            MessageBox.Show($"Unable to retrieve the settings of the '{_galleryItem.Name}' style!",
                            Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Both paths are made absolute. The path must be strictly longer than the base and start with
    ''' it, ignoring case. For example, base "C:\S\" accepts "C:\S\a.xml", but rejects
    ''' "C:\S\..\b.xml", which resolves to "C:\b.xml". An empty folder means the current directory
    ''' plus a trailing separator, and any exception counts as outside.
    ''' </summary>
    Private Shared Function IsInsideFolder(folder As String, path As String) As Boolean
        Try
            Dim baseFull As String
            If String.IsNullOrEmpty(folder) Then
                baseFull = IO.Path.GetFullPath(".")
                If Not baseFull.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
                    baseFull &= IO.Path.DirectorySeparatorChar
                End If
            Else
                baseFull = IO.Path.GetFullPath(folder)
            End If
            Dim fullPath As String = IO.Path.GetFullPath(path)
            Return fullPath.Length > baseFull.Length AndAlso fullPath.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
