' Exports activities as Evernote notes, one notebook per start day, creating the notebook when no
' existing one has that name. Each note's text is the activity summary, then one summary per
' linked contact, then a return-note placeholder block. The text is wrapped as ENML, and then
' history-type checkboxes and a JSON identifier attachment are inserted before the closing tag. If
' the notebook already holds a note with exactly the same title, that note's content and resources
' are overwritten; otherwise a new note is created.
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.Type
Imports Fenmelix.EvernoteConnect.Evernote.EDAM.NoteStore
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports System.Web.Script.Serialization
Imports System.Text
Imports System.Security.Cryptography

Public Class Export

#Region "Activities"
	''' <summary>
	''' Returns True only when failedCount is zero at the end, and failedCount is never reset
	''' here, so a caller passing a nonzero count always gets False. An activity whose notebook
	''' cannot be created is skipped and counted as failed.
	''' </summary>
	Friend Shared Function ExportActivities(activityList As List(Of Activities.Activity), ByRef failedCount As Integer) As Boolean
		Dim listNotebooks As List(Of Notebook) = Plugin.NoteStore.listNotebooks(Plugin.AuthToken)
		For Each eventRecord As Activities.Activity In activityList
			Dim destinationNotebook As Notebook = Nothing
			' The name depends only on the day part of StartTime, so all activities starting on
			' one day share a notebook.
			Dim notebookName As String = String.Format("Activities {0}", Format(eventRecord.StartTime, "yyyy-MM-dd"))
			For Each candidateNotebook As Notebook In listNotebooks
				If candidateNotebook.Name = notebookName Then
					destinationNotebook = candidateNotebook
					Exit For
				End If
			Next
			If destinationNotebook Is Nothing Then
				Dim newNotebook = New Notebook()
				newNotebook.Name = notebookName
				Try
					destinationNotebook = Plugin.NoteStore.createNotebook(Plugin.AuthToken, newNotebook)
					listNotebooks.Add(destinationNotebook)
				Catch ex As Exception
					' Unable to create destination notebook
					failedCount += 1
					Plugin.Log.Write("Unable to create notebook " & notebookName & ". Cause: " & ex.Message)
				End Try
			End If
			' Nothing here means creation failed and was already counted, so the activity is
			' skipped.
			If destinationNotebook IsNot Nothing Then
				' Get the contacts of the activity
				Dim contactList As New List(Of Guid)
				For Each activityContact As Activities.ActivityContact In eventRecord.ActivityContacts
					contactList.Add(activityContact.Key)
				Next
				Dim contacts As Act.Framework.Contacts.ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, contactList.ToArray)

				' Create note
				Dim newNote As New Note()
				newNote.NotebookGuid = destinationNotebook.Guid
				newNote.Title = ActivityTemplate.GetTitle(ACTFunctions.TableType.tTimelessActivities, eventRecord)

				Dim content As String = Nothing
				' Each summary ends in two CRLFs, so the activity and each contact are separated
				' by a blank line once CreateNoteContent turns LFs into breaks.
				content = GetRecordSummary(eventRecord)
				For i As Integer = 0 To contacts.Count - 1
					content &= GetRecordSummary(contacts(i))
				Next
				' Création de la zone de retour de note
				content &= GetReturnNotePlaceholders()

				' This call must come first, because the next two calls insert before
				' "</en-note>", which only exists after Content has been built.
				CreateNoteContent(newNote, content)
				AddCheckboxes(newNote, eventRecord.Type)
				AddRecordFile(newNote, eventRecord)
				Dim existingNote As Note = Nothing
				' Only Content and Resources are copied onto the found note, so its title,
				' notebook and other fields stay as stored.
				If ExistsDuplicateNote(newNote.Title, destinationNotebook, existingNote) Then
					existingNote.Content = newNote.Content
					existingNote.Resources = newNote.Resources
					Try
						Plugin.NoteStore.updateNote(Plugin.AuthToken, existingNote)
					Catch ex As Exception
						failedCount += 1
						Plugin.Log.Write("Unable to add " & newNote.Title & ". Cause: " & ex.Message)
					End Try
				Else
					Try
						Plugin.NoteStore.createNote(Plugin.AuthToken, newNote)
					Catch ex As Exception
						failedCount += 1

						' A Nothing title comes from the activity template, so the log points
						' there instead of at the exception.
						If newNote.Title Is Nothing Then
							Plugin.Log.Write(String.Format("Unable to add note for activity '{0}'. Cause: No title for the note: check your activity template.", eventRecord.Regarding))
						ElseIf ex.InnerException Is Nothing Then
							Plugin.Log.Write(String.Format("Unable to add {0}. Cause: {1}", newNote.Title, ex.Message))
						Else
							Plugin.Log.Write(String.Format("Unable to add {0}. Cause: {1}", newNote.Title, ex.InnerException.Message))
						End If
					End Try
				End If
			End If
		Next
		Return failedCount = 0
	End Function

	''' <summary>
	''' Searches with an intitle: phrase in one notebook, reads at most 200 results from offset 0,
	''' then keeps only an exact, case-sensitive title match. existingNote is only assigned on a
	''' match, so the result reflects the search only when the caller passes Nothing, as
	''' ExportActivities does.
	''' </summary>
	Friend Shared Function ExistsDuplicateNote(title As String, notebook As Notebook, ByRef existingNote As Note) As Boolean
		Dim nbFilter As New NoteFilter()
		nbFilter.Words = String.Format("intitle:""{0}""", title)
		nbFilter.NotebookGuid = notebook.Guid
		Dim spec As New NotesMetadataResultSpec()
		spec.IncludeTitle = True
		Dim notesMetadataResult As NotesMetadataList = Plugin.NoteStore.findNotesMetadata(Plugin.AuthToken, nbFilter, 0, 200, spec)
		' The first match of the title search whose title equals the given one exactly is used.
		For Each metadata As NoteMetadata In notesMetadataResult.Notes
			If String.Equals(metadata.Title, title) Then
				existingNote = Plugin.NoteStore.getNote(Plugin.AuthToken, metadata.Guid, True, True, True, True)
				Exit For
			End If
		Next
		Return Not (existingNote Is Nothing)
	End Function

	''' <summary>
	''' Checkboxes are placed inline, one after another, with one break on each side. An empty list
	''' inserts just the two breaks.
	''' </summary>
	Friend Shared Sub AddCheckboxes(note As Note, values As List(Of String))
		Dim checkboxes As String = Nothing
		For Each hisType As String In values
			checkboxes &= String.Format("<en-todo></en-todo>{0}", hisType)
		Next
		Dim listOfCheckboxes As String = String.Format("<br clear=""none""/>{0}<br clear=""none""/>", checkboxes)
		note.Content = note.Content.Insert(GetNoteClosingTagIndex(note), listOfCheckboxes)

	End Sub

	''' <summary>
	''' Adds one checkbox per history type that the framework returns for the activity type, each in
	''' its own div, framed by two breaks on each side.
	''' </summary>
	Friend Shared Sub AddCheckboxes(note As Note, actyType As Act.Framework.Activities.ActivityType)
		Dim checkboxes As String = Nothing
		Dim histTypes() As Act.Framework.Histories.HistoryType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryTypes(actyType)
		For Each hisType As Act.Framework.Histories.HistoryType In histTypes
			checkboxes &= String.Format("<div><en-todo></en-todo>{0}</div>", hisType.Name)
		Next
		Dim listOfCheckboxes As String = String.Format("<br clear=""none""/><br clear=""none""/>{0}<br clear=""none""/><br clear=""none""/>", checkboxes)
		note.Content = note.Content.Insert(GetNoteClosingTagIndex(note), listOfCheckboxes)
	End Sub

	''' <summary>
	''' The attachment body is the record identifier as UTF-8 JSON. Its MD5 hash, written as hex,
	''' goes into the en-media hash attribute, which links the inline reference to the resource.
	''' </summary>
	Friend Shared Sub AddRecordFile(note As Note, record As Object)
		' On crée le fichier de référence d'identification
		Dim text As String = GetActLinkFileContent(record)
		Dim contentAsBytes() As Byte = New UTF8Encoding().GetBytes(text)

		Dim md5Hasher As MD5 = MD5.Create()
		Dim contentHash() As Byte = md5Hasher.ComputeHash(contentAsBytes)

		Dim hex As New StringBuilder()
		For Each hashByte As Byte In contentHash
			' X2 gives two uppercase hex digits per byte, so the 16-byte MD5 hash becomes 32
			' characters, for example byte 10 becomes "0A".
			hex.Append(hashByte.ToString("X2"))
		Next

		Dim resourceData As New Data()
		resourceData.BodyHash = contentHash
		resourceData.Size = contentAsBytes.Length
		resourceData.Body = contentAsBytes
		Dim res As New Resource()
		res.Data = resourceData
		res.Mime = "text/plain"
		res.Attributes = New ResourceAttributes()
		res.Attributes.FileName = "ActLink.dat"
		res.Attributes.Attachment = True

		' A new list replaces any earlier resources, so the note carries only this attachment.
		note.Resources = New List(Of Resource)()
		note.Resources.Add(res)
		Dim listOfFiles As String = String.Format("<br clear=""none""/><br clear=""none""/><en-media type=""text/plain"" hash=""{0}""/><br clear=""none""/>", hex.ToString())
		note.Content = note.Content.Insert(GetNoteClosingTagIndex(note), listOfFiles)
	End Sub

	Private Shared Function GetNoteClosingTagIndex(note As Note) As Integer
		' Returns -1 when the tag is absent, and String.Insert then throws
		' ArgumentOutOfRangeException, so callers need Content built by CreateNoteContent.
		Return note.Content.IndexOf("</en-note>")
	End Function

#Region "Pièce jointe act://x"
	' GET ACT LINK
	Private Shared Function GetActLinkFileContent(record As Object)
		Dim content As String = Nothing
		Dim jsSerialiser As New JavaScriptSerializer
		' The JSON shape is whatever JavaScriptSerializer produces from the public properties of
		' RecordIdentifier.
		content = jsSerialiser.Serialize(New RecordIdentifier(record))
		Return content
	End Function
#End Region
#End Region

#Region "Common methods"
	Friend Shared Sub CreateNoteContent(ByRef note As Note, content As String)
		' Ampersands and angle brackets are escaped before the line breaks are inserted, so
		' "<br />" stays markup. Only LF becomes a break, so a CR is kept. If content is
		' empty, Content is left unchanged.
		If content <> String.Empty Then
			' Convert new lines and encode '&', '<' and '>' for Evernote
			note.Content = "<?xml version=""1.0"" encoding=""UTF-8""?><!DOCTYPE en-note SYSTEM ""http://xml.evernote.com/pub/enml2.dtd""><en-note>" & content.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace(vbLf, "<br />") & "</en-note>"
		End If
	End Sub

	''' <summary>
	''' Only contacts, companies, groups, opportunities and activities get a template. Any other
	''' type leaves summary as Nothing, and that is what is passed on.
	''' </summary>
	Friend Shared Function GetRecordSummary(record As Object) As String
		Dim summary As String = Nothing
		If TypeOf (record) Is Act.Framework.Contacts.Contact Then
			summary = Template.GetContent(ACTFunctions.TableType.tContacts, record)
		ElseIf TypeOf (record) Is Act.Framework.Companies.Company Then
			summary = Template.GetContent(ACTFunctions.TableType.tCompanies, record)
		ElseIf TypeOf (record) Is Act.Framework.Groups.Group Then
			summary = Template.GetContent(ACTFunctions.TableType.tGroups, record)
		ElseIf TypeOf (record) Is Act.Framework.Opportunities.Opportunity Then
			summary = Template.GetContent(ACTFunctions.TableType.tOpportunities, record)
		ElseIf TypeOf (record) Is Act.Framework.Activities.Activity Then
			summary = ActivityTemplate.GetContent(ACTFunctions.TableType.tTimelessActivities, record)
		End If

		Return AddDoubleVBCRLF(summary)
	End Function

	Private Shared Function AddDoubleVBCRLF(text As String) As String
		' On calcule la longueur du texte, puis pour chaque lettre en partant de la fin du texte
		' on continue jusqu'à trouver le premier caractère utile. Puis ensuite on concatène le texte
		' utile avec deux Vbcrlf.
		Dim usefulTextEndPos As Integer = -1
		' Example: "abc" followed by CR LF CR LF stops at index 2 and returns "abc" plus two
		' CRLFs. Text that is empty or made only of CR and LF leaves -1, so only the two CRLFs are
		' returned.
		For i As Integer = text.Length - 1 To 0 Step -1
			If (Asc(text.Substring(i, 1)) <> 10) AndAlso (Asc(text.Substring(i, 1)) <> 13) Then
				usefulTextEndPos = i
				Exit For
			End If
		Next

		Return text.Substring(0, usefulTextEndPos + 1) & vbCrLf & vbCrLf
	End Function

	Private Shared Function GetReturnNotePlaceholders() As String
		' Format index 1 comes first, so the result is the begin marker, five CRLFs, then the end
		' marker. After CreateNoteContent, this becomes five breaks between the markers, with the
		' CRs kept.
		Return String.Format("{1}{0}{0}{0}{0}{0}{2}", vbCrLf, "[BeginReturnNote]", "[EndReturnNote]")
	End Function
#End Region
End Class
