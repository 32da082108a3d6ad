' Wraps a fetched Evernote note so it can be imported into Act. The constructor copies the note's
' fields and separates the record-link attachment from the user attachments. It then derives HTML
' and text bodies, and pulls the return-note block, the HTML comments and the first checked to-do
' text from the HTML. When the link file is present, it sets DatabaseName and resolves ActRecord,
' which IsForCurrentDatabase and callers rely on. ReturnNote and ImportedFile carry the extracted
' block and the attachment bytes, and ListViewColumnSorter orders list view rows by one column's
' text.
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports System.Text
Imports System.Text.RegularExpressions
Imports Act.Framework.Activities
Imports Act.Framework.Contacts
Imports Act.Framework.Notes
Imports Act
Imports Act.Shared.Collections
Imports Fenmelix.ActExpo
Imports System.Windows.Forms

Imports Microsoft.Win32
Imports System.Web.Script.Serialization

Public Class ImportedNote
    Inherits Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note

    ''' <summary>
    ''' Member names match MIME strings after GetMimeType turns "/" into "_" and "." into "__", so
    ''' "image/gif" matches image_gif and "application/vnd.evernote.ink" matches
    ''' application_vnd__evernote__ink.
    ''' </summary>
    Public Enum MimeType
        unknown
        image_gif
        image_jpeg
        image_png
        audio_wav
        audio_mpeg
        audio_amr
        application_vnd__evernote__ink
        application_pdf
    End Enum

    Public ReadOnly Property ContentHTML() As String
        Get
            Return _HTMLNoteContent
        End Get
    End Property
    Public ReadOnly Property ContentText() As String
        Get
            Return _TextNoteContent
        End Get
    End Property
    Private _HTMLNoteContent As String
    Private _TextNoteContent As String

    ''' <summary>
    ''' These markers bracket the return-note block inside the HTML content, and ExtractReturnNote
    ''' keeps only the text between them.
    ''' </summary>
    Public Const BeginReturnNotePlaceholder As String = "[BeginReturnNote]"
    Public Const EndReturnNotePlaceholder As String = "[EndReturnNote]"

    ''' <summary>
    ''' An attachment with exactly this file name is read as the record link, not listed in Files.
    ''' </summary>
    Public Const RecordIdentifierFileName As String = "ActLink.dat"

    Public Property ReturnNote() As ReturnNote
    Public Property Files() As List(Of ImportedFile)
    Public Property Comments() As List(Of String)
    Public Property ActRecord() As Object
    Public Property CheckedCheckboxText() As String
    Public Property DatabaseName() As String


    Public Sub New(ByVal note As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note)
        With note
            Me.Active = .Active
            Me.Attributes = .Attributes
            Me.Content = .Content
            Me.ContentHash = .ContentHash
            Me.ContentLength = .ContentLength
            Me.Created = .Created
            Me.Deleted = .Deleted
            Me.Guid = .Guid
            Me.NotebookGuid = .NotebookGuid
            Me.Resources = .Resources
            Me.TagGuids = .TagGuids
            Me.TagNames = .TagNames
            Me.Title = .Title
            Me.Updated = .Updated
            Me.UpdateSequenceNum = .UpdateSequenceNum
        End With

        Me.Files = New List(Of ImportedFile)
        If note.Resources IsNot Nothing AndAlso note.Resources.Count > 0 Then
            For Each res As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource In note.Resources
                Dim fl As New ImportedFile(res)
                ' A resource with no attributes is listed in Files like any other attachment.
                If res.Attributes Is Nothing OrElse _
                   res.Attributes.FileName <> RecordIdentifierFileName Then
                    Me.Files.Add(fl)
                Else
                    ' Parsing here may fetch the resource body from the note store through
                    ' ImportedFile.GetContent.
                    ParseRecordIdentifierFile(fl)
                End If
            Next
        End If

        ' The HTML body must be set before the three steps below, since each of them reads
        ' _HTMLNoteContent.
        _HTMLNoteContent = Plugin.GetHTMLNoteContent(note.Content)
        _TextNoteContent = Plugin.GetNoteContentInTextFormat(note.Content)

        Me.ReturnNote = ExtractReturnNote(_HTMLNoteContent)
        Me.Comments = GetAllComments(_HTMLNoteContent)

        Dim idx As Integer = _HTMLNoteContent.IndexOf("<en-todo checked=""true""")
        If idx > -1 Then
            'we have a checked checkbox. we will search for some
            'text that follows it.
            idx += "<en-todo checked=""true""".Length

            Me.CheckedCheckboxText = _HTMLNoteContent.Substring(idx)
            Me.CheckedCheckboxText = Me.CheckedCheckboxText.Substring(Me.CheckedCheckboxText.IndexOf(">") + 1)

            Me.CheckedCheckboxText = Me.CheckedCheckboxText.Substring(0, Me.CheckedCheckboxText.IndexOf("<")).Trim
        End If

    End Sub

    ''' <summary>
    ''' Walks the enum values in order and casts the matching index back to MimeType, which works
    ''' because the members are numbered 0 to 8 without gaps; no match leaves unknown.
    ''' </summary>
    Private Function GetMimeType(ByVal mime As String) As MimeType
        GetMimeType = ImportedNote.MimeType.unknown
        mime = mime.Replace("/", "_").Replace(".", "__")
        For i As Integer = 0 To [Enum].GetValues(GetType(MimeType)).GetUpperBound(0)
            If [Enum].GetValues(GetType(MimeType))(i).ToString = mime Then
                GetMimeType = CType(i, MimeType)
                Exit For
            End If
        Next

    End Function

    Private Function GetAllComments(ByVal body As String) As List(Of String)
        GetAllComments = New List(Of String)
        ' The non-greedy pattern captures each comment separately; without Singleline, "." does
        ' not cross newlines, so a comment spanning lines is not captured.
        Dim Regex As Regex = New Regex("<!--.*?-->")
        Dim match As Match
        For Each match In Regex.Matches(body)
            GetAllComments.Add(match.Value.Replace("<!--", "").Replace("-->", ""))
        Next
    End Function

    Private Function ReplaceHTMLBreaks(ByVal text As String, ByVal lineCharacter As String) As String
        Dim ret As String = text
        Dim oRegex As Regex = New Regex("<br.*?/>")
        Dim match As Match
        ' String.Replace swaps every occurrence at once, so a tag text that matches several times
        ' is harmless on later passes.
        For Each match In oRegex.Matches(ret)
            ret = ret.Replace(match.Value, lineCharacter)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Drops blank segments at both ends and keeps the inner ones. For example, "|a||b|" splits
    ''' into "", "a", "", "b", "", so first=1 and last=3, and the result is "a||b". If every segment
    ''' is blank, both indexes stay 0 and the first segment is returned.
    ''' </summary>
    Private Function TrimEmptyLines(ByVal text As String, ByVal lineCharacter As String) As String
        Dim spl() As String = text.Split(lineCharacter)
        Dim trimmedSpl As New List(Of String)
        Dim firstNonEmpty, lastNonEpty As Integer
        For i As Integer = 0 To spl.GetUpperBound(0)
            If spl(i).Trim <> String.Empty Then
                firstNonEmpty = i
                Exit For
            End If
        Next
        For i As Integer = spl.GetUpperBound(0) To 0 Step -1
            If spl(i).Trim <> String.Empty Then
                lastNonEpty = i
                Exit For
            End If
        Next

        For i As Integer = firstNonEmpty To lastNonEpty
            trimmedSpl.Add(spl(i))
        Next

        Return Join(trimmedSpl.ToArray, lineCharacter)
    End Function

    ''' <summary>
    ''' Returns Nothing when the begin marker is absent. If the end marker is missing, everything
    ''' after the begin marker is used.
    ''' </summary>
    Private Function ExtractReturnNote(ByVal HTMLNoteContent As String) As ReturnNote
        ExtractReturnNote = Nothing
        Dim idx As Integer = HTMLNoteContent.IndexOf(BeginReturnNotePlaceholder)

        If idx > -1 Then
            Dim ret As String = HTMLNoteContent.Substring(idx + BeginReturnNotePlaceholder.Length)
            Dim idx1 As Integer = ret.IndexOf(EndReturnNotePlaceholder)
            If idx1 > -1 Then
                ret = ret.Substring(0, idx1)
            End If
            ' Breaks are turned into "|" before trimming, so the ReturnNote's HTML holds "|"
            ' separators instead of break tags.
            ret = TrimEmptyLines(ret.Replace("<br clear=""none""/>", "|"), "|")
            ExtractReturnNote = New ReturnNote(ret)
        End If

    End Function

    ''' <summary>
    ''' Expects JSON with d (database name), t (table type), r (record id) and l (a list of linked
    ''' identifiers). Deserialization errors are swallowed, which leaves rec Nothing and the note
    ''' unlinked.
    ''' </summary>
    Private Sub ParseRecordIdentifierFile(ByVal file As ImportedFile)
        Dim content As Byte() = file.GetContent
        If content Is Nothing Then Return
        Dim js As String = System.Text.Encoding.UTF8.GetString(content)

        Dim ser As JavaScriptSerializer = New JavaScriptSerializer

        Dim rec As RecordIdentifier = Nothing
        Try
            rec = ser.Deserialize(Of RecordIdentifier)(js)

        Catch ex As Exception

        End Try

        If rec IsNot Nothing Then
            Me.DatabaseName = rec.d
            Select Case rec.t
                ' Table types below Activity are looked up directly by id.
                Case Is < ACTFunctions.TableType.Activity
                    Me.ActRecord = ACTFunctions.GetRecordByID(rec.r, rec.t)
                ' For an activity link, r holds the activity id that is searched for among the
                ' activities of the contacts listed in l; the first match wins.
                Case ACTFunctions.TableType.Activity

                    ' Each l entry's r must be a GUID string, since it is parsed into a contact
                    ' id.
                    Dim ids As New List(Of System.Guid)
                    For Each itm As RecordIdentifier In rec.l
                        ids.Add(New System.Guid(itm.r))
                    Next
                    If ids.Count > 0 Then
                        Dim cl As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ids.ToArray)
                        If cl.Count > 0 Then
                            For Each cnt As Contact In cl
                                Dim al As ActivityList = Plugin.ACTAPPL.ActFramework.Activities.GetActivitiesForContact(cnt, Nothing)
                                For Each foundActivity As Activity In al
                                    If foundActivity.ActivityId.ToString = rec.r Then
                                        Me.ActRecord = foundActivity
                                        Exit For
                                    End If
                                Next
                                ' Leaves the contact loop as soon as the inner loop has found the
                                ' activity.
                                If Me.ActRecord IsNot Nothing Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' A DatabaseName of Nothing compares equal to String.Empty in VB, so a note without a link
    ''' file gives False. Otherwise the stored name must match the open database name, or the mapped
    ''' name saved under that database name by frmSyncOptions, ignoring case.
    ''' </summary>
    Public ReadOnly Property IsForCurrentDatabase() As Boolean
        Get
            If Me.DatabaseName = String.Empty Then Return False
            If Me.DatabaseName.ToLower = ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL).ToLower Then Return True
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(Plugin.ThisAddon.RegistryKey & "\" & "Application")
                If rk Is Nothing Then Return False

                Dim origDBName As String = CStr(rk.GetValue(ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL)))
                Return origDBName IsNot Nothing AndAlso Me.DatabaseName.ToLower = origDBName.ToLower
            End Using
        End Get
    End Property

End Class

''' <summary>
''' Holds the return-note block, and derives its plain text once at construction.
''' </summary>
Public Class ReturnNote
    Public Property ContentHTML() As String
    Public Property ContentText() As String
    Public Sub New(ByVal contentHTML As String)
        Me.ContentHTML = contentHTML
        Me.ContentText = Plugin.ConvertHTMLToText(Me.ContentHTML)
    End Sub

End Class

Public Class ImportedFile
    Public Property MimeType() As ImportedNote.MimeType
    Public Property Resource() As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource

    Public Sub New(ByVal resource As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource)
        Me.Resource = resource
    End Sub

    ''' <summary>
    ''' When the resource came without a body, it is fetched again from the note store with its
    ''' data, and Resource is replaced. A failed fetch is swallowed and Nothing is returned.
    ''' </summary>
    Public Function GetContent() As Byte()
        If Me.Resource IsNot Nothing Then
            If Me.Resource.Data Is Nothing Then
                Try
                    Resource = Plugin.NoteStore.getResource(Plugin.AuthToken, Me.Resource.Guid, True, False, True, False)
                Catch ex As Exception
                    'let's not fail here
                End Try
            End If

            If Me.Resource.Data IsNot Nothing Then Return Me.Resource.Data.Body
        End If

        Return Nothing
    End Function
End Class


''' <summary>
''' Compares the text of the SortColumn subitem case-insensitively. With Order left at None every
''' pair compares equal, so set Order before sorting; SortColumn must be valid for every item.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer
    Private ColumnToSort As Int32
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer
    Public Sub New()
        ColumnToSort = 0
        OrderOfSort = SortOrder.None
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX, listviewY As ListViewItem
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

        If OrderOfSort = SortOrder.Ascending Then
            Return compareResult
        ElseIf OrderOfSort = SortOrder.Descending Then
            Return (-compareResult)
        Else
            Return 0
        End If
    End Function

    Public Property SortColumn() As Int32
        Set(ByVal Value As Int32)
            ColumnToSort = Value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    Public Property Order() As SortOrder
        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property
End Class
