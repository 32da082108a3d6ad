''' <summary>
''' Shows one style from a server gallery and, when either preview picture is clicked, downloads
''' that item's file, writes it into the current user's style folder and raises
''' FileDownloadCompleted with the saved path. LoadGalleryItem has to run before any click, because
''' the click handler works on the item it stores. ImportSummary, the second class, tallies what
''' happened while form results were imported. Callers fill its counters and lists, Combine folds
''' another summary's totals into this one, and Message turns the nonzero counts into a multi-line
''' report.
''' </summary>
Public Class GalleryItem

    Public Event FileDownloadCompleted(ByVal fileName As String)
    ''' <summary>
    ''' Holds the item from the last LoadGalleryItem call. It stays Nothing until then, so it must
    ''' be set before a picture is clicked.
    ''' </summary>
    Dim _galleryItem As AutoForms.GalleryItem


    Friend Sub LoadGalleryItem(ByVal galleryItem As AutoForms.GalleryItem)
        _galleryItem = galleryItem

        lbName.Text = _galleryItem.Name
        lbDescription.Text = _galleryItem.Description

        ' Each preview address is the current server's address plus the item ID and a fixed
        ' suffix. For example, ID 7 gives "{server}/gallery/7_1.png" and
        ' "{server}/gallery/7_2.png".
        pic1.ImageLocation = String.Format("{0}/gallery/{1}_1.png", Plugin.ServerAddress(Plugin.CurrentServer), _galleryItem.ID)
        pic2.ImageLocation = String.Format("{0}/gallery/{1}_2.png", Plugin.ServerAddress(Plugin.CurrentServer), _galleryItem.ID)
    End Sub

    ''' <summary>
    ''' One handler serves both pictures, so clicking either starts the same download.
    ''' </summary>
    Private Sub pic1_Click(sender As System.Object, e As System.EventArgs) Handles pic2.Click, pic1.Click
        ' Clearing Content first means a failed download leaves it Nothing, so content from an
        ' earlier click is never saved again.
        _galleryItem.Content = Nothing
        Try
            _galleryItem.Content = Plugin.ServiceClient.GetGalleryFileContent(_galleryItem)

        Catch ex As Exception
            ' The exception is passed on and not rethrown. Execution continues to the Nothing
            ' check below, which then shows the error message.
            Plugin.TreatConnectionIssues(ex)
        End Try

        ' The server-supplied name must be a bare file name, with no separators and not "." or
        ' "..", so the saved file lands directly inside the style folder.
        If _galleryItem.Content IsNot Nothing AndAlso IsPlainFileName(_galleryItem.Filename) Then
            ' The path is plain concatenation, so the folder setting needs its trailing separator.
            ' For example, "C:\Styles\" plus "blue.xml" gives "C:\Styles\blue.xml".
            Dim filePath As String = String.Format("{0}{1}", Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser), _galleryItem.Filename)

            ' The event is raised only when the save reports success; a failed save shows no
            ' message here.
            If ACTRecords.SaveDownloadedFileToComputer(_galleryItem.Content, filePath) Then
                RaiseEvent FileDownloadCompleted(filePath)
            End If
        Else
            System.Windows.Forms.MessageBox.Show(String.Format("Unable to retrieve the settings of the '{0}' style!", _galleryItem.Name), Plugin.ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub

    Private Shared Function IsPlainFileName(ByVal fileName As String) As Boolean
        ' These cases are rejected explicitly because none of them contains an invalid file-name
        ' character.
        If String.IsNullOrEmpty(fileName) OrElse fileName = "." OrElse fileName = ".." Then
            Return False
        End If
        ' The invalid-character set includes the directory separator characters, so any name
        ' carrying a path is rejected.
        Return fileName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
    End Function
End Class

Public Class ImportSummary
    Public Property ActIDsForFinalLookup As New List(Of Guid)
    Public Property ResultsTemporarilySkippedBecauseDuplicatesFound As New Dictionary(Of AutoForms.FormResult, List(Of Guid))
    Public Property ChildResultsWithoutParent As New List(Of AutoForms.FormResult)
    Public Property CantImportBecauseParentNotYetImportedCount As Integer
    Public Property ResultsTemporarilySkippedBecauseMissingMandatoryValue As New Dictionary(Of AutoForms.FormResult, List(Of Act.Framework.ComponentModel.DBFieldDescriptor))
    Public Property CantImportBecauseAttachmentImportNotAllowedCount As Integer
    Public Property MainEntityRecordCreatedCount As Integer
    Public Property CustomEntityRecordCreatedCount As Integer
    Public Property NoteRecordCreatedCount As Integer
    Public Property HistoryRecordCreatedCount As Integer
    Public Property ActivityRecordCreatedCount As Integer
    Public Property RecordUpdatedCount As Integer
    Public Property ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount As Integer
    Public Property ResultsPermanentlySkippedBecauseDontWantToImport As Integer
    Public ReadOnly Property ResultsTreatedCount As Integer
        Get
            ' Counts created, updated, duplicate-skipped and errored results. Temporarily skipped
            ' results, the CantImport counters and
            ' ResultsPermanentlySkippedBecauseDontWantToImport are left out. For example, 3
            ' created, 1 updated and 2 errors give 6.
            Return MainEntityRecordCreatedCount + CustomEntityRecordCreatedCount + RecordUpdatedCount + ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount + lstResultsNotImportedBecauseError.Count + NoteRecordCreatedCount + HistoryRecordCreatedCount + ActivityRecordCreatedCount
        End Get
    End Property
    Public Property lstResultsNotImportedBecauseError As New List(Of AutoForms.FormResult)
    Public Property Messages As New MessageList
    Public Property lstValidationResultsNotImportedBecauseMissingRecord As New List(Of AutoForms.FormResult)

    ''' <summary>
    ''' Merges only the lookup IDs, the created, updated and duplicate-skip counters, and the error
    ''' list. The skip dictionaries, Messages and the other counters of Sum are not carried over.
    ''' </summary>
    Public Sub Combine(ByVal Sum As ImportSummary)
        ActIDsForFinalLookup.AddRange(Sum.ActIDsForFinalLookup.ToArray)
        Me.MainEntityRecordCreatedCount += Sum.MainEntityRecordCreatedCount
        Me.CustomEntityRecordCreatedCount += Sum.CustomEntityRecordCreatedCount
        Me.NoteRecordCreatedCount += Sum.NoteRecordCreatedCount
        Me.HistoryRecordCreatedCount += Sum.HistoryRecordCreatedCount
        Me.ActivityRecordCreatedCount += Sum.ActivityRecordCreatedCount
        Me.RecordUpdatedCount += Sum.RecordUpdatedCount
        Me.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += Sum.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount
        lstResultsNotImportedBecauseError.AddRange(Sum.lstResultsNotImportedBecauseError.ToArray)
    End Sub

    ''' <summary>
    ''' Builds one line per nonzero count, in a fixed order, each ending with CRLF. When every count
    ''' is zero, all parts stay Nothing and the result is an empty string.
    ''' </summary>
    Friend Function Message() As String
        Dim strMessage As String = Nothing

        Dim strMainEntity As String = Nothing
        Dim strUpdate As String = Nothing
        Dim strOthers As String = Nothing

        Dim strNote As String = Nothing
        Dim strHistory As String = Nothing
        Dim strActivity As String = Nothing

        Dim strSkipped As String = Nothing
        Dim strNotImported As String = Nothing

        If MainEntityRecordCreatedCount > 0 Then
            ' Count 1 gives "1 ACT! record was created successfully."; count 3 gives "3 ACT!
            ' records were created successfully."
            strMainEntity = String.Format("{0} ACT! record{1} {2} created successfully.{3}", MainEntityRecordCreatedCount, IIf(MainEntityRecordCreatedCount > 1, "s", ""), IIf(MainEntityRecordCreatedCount > 1, "were", "was"), vbCrLf)
        End If

        If RecordUpdatedCount > 0 Then
            strUpdate = String.Format("{0} ACT! record{1} {2} updated successfully.{3}", RecordUpdatedCount, IIf(RecordUpdatedCount > 1, "s", ""), IIf(RecordUpdatedCount > 1, "were", "was"), vbCrLf)
        End If

        If CustomEntityRecordCreatedCount > 0 Then
            strOthers = String.Format("{0} ACT! custom record{1} {2} created successfully.{3}", CustomEntityRecordCreatedCount, IIf(CustomEntityRecordCreatedCount > 1, "s", ""), IIf(CustomEntityRecordCreatedCount > 1, "were", "was"), vbCrLf)
        End If

        If NoteRecordCreatedCount > 0 Then
            strNote = String.Format("{0} Note{1} {2} created successfully.{3}", NoteRecordCreatedCount, IIf(NoteRecordCreatedCount > 1, "s", ""), IIf(NoteRecordCreatedCount > 1, "were", "was"), vbCrLf)
        End If

        If HistoryRecordCreatedCount > 0 Then
            ' History and Activity switch between "y" and "ies" instead of adding "s", e.g. "1
            ' History was" versus "2 Histories were".
            strHistory = String.Format("{0} Histor{1} {2} created successfully.{3}", HistoryRecordCreatedCount, IIf(HistoryRecordCreatedCount > 1, "ies", "y"), IIf(HistoryRecordCreatedCount > 1, "were", "was"), vbCrLf)
        End If

        If ActivityRecordCreatedCount > 0 Then
            strActivity = String.Format("{0} Activit{1} {2} created successfully.{3}", ActivityRecordCreatedCount, IIf(ActivityRecordCreatedCount > 1, "ies", "y"), IIf(ActivityRecordCreatedCount > 1, "were", "was"), vbCrLf)
        End If

        If ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 0 Then
            strSkipped = String.Format("{0} Form Result{1} {2} skipped after a duplicate was found.{3}", ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount, IIf(ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 1, "s", ""), IIf(ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 1, "were", "was"), vbCrLf)
        End If

        If lstResultsNotImportedBecauseError.Count > 0 Then
            ' The error count is taken from the list itself, and this line has no "was" or "were"
            ' to vary.
            strNotImported = String.Format("{0} Form Result{1} could not be imported due to an error.{2}", lstResultsNotImportedBecauseError.Count, IIf(lstResultsNotImportedBecauseError.Count > 1, "s", ""), vbCrLf)
        End If

        ' Lines that are Nothing format as empty text, so only the nonzero categories appear,
        ' always in this order.
        strMessage = String.Format("{0}{1}{2}{3}{4}{5}{6}{7}", strMainEntity, strUpdate, strOthers, strNote, strHistory, strActivity, strSkipped, strNotImported)

        Return strMessage
    End Function
End Class
