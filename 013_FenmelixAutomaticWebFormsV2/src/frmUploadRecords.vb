' Uploads either the current record or every record in the current list to the service as
' validation data, then writes the validation URL that the service returns into a chosen field on
' each record. btnOK_Click finds the URL field and checks the upload quota against the IDs already
' uploaded for the form. It reads each form field's value per record through GetFormResultData. A
' single record is sent directly on the UI thread, while a list is staged in validationDataList
' and sent by BackgroundWorker1 in pages of 30. RunWorkerCompleted advances PageIndex and restarts
' the worker until no page is left or Cancel sets bStop. When the URL field is a company field
' mapped to a contact field, the URL is also copied to every contact of that company.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports System.ComponentModel
Imports Fenmelix.ACTExpo
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Phones

Public Class frmUploadRecords

	Private _curForm As AutoFormV2
	''' <summary>
	''' Holds the service's answers for the page being sent, in the same order as the records that
	''' were sent.
	''' </summary>
	Private lstVRInfo As List(Of ValidationRecordInfo)
	''' <summary>
	''' Set by btnOK_Click before the worker starts and indexed by position in DoWork, so it must
	''' stay the same list for the whole multi-page run.
	''' </summary>
	Private curLookup As Object

	Private fURL As DBFieldDescriptor
	''' <summary>
	''' Stays Nothing unless the URL field is a propagated company field whose mapped contact field
	''' can hold at least 43 characters.
	''' </summary>
	Private fPropagatedURL As DBFieldDescriptor

	Private Sub frmUploadRecordsForValidation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		lbFormName.Text = $"Form: {_curForm.Name}"
	End Sub

	''' <summary>
	''' Zero-based page number, where each page covers 30 entries of validationDataList and
	''' curLookup.
	''' </summary>
	Private PageIndex As Integer
	Private validationDataList As List(Of ValidationData)
	Private _fis As FormImportSettings

	Public Sub New(curForm As AutoFormV2, fis As FormImportSettings)

		' Cet appel est requis par le concepteur.
		InitializeComponent()

		' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
		_curForm = curForm
		_fis = fis
	End Sub

	''' <summary>
	''' Set by Cancel and read by DoWork between records and by RunWorkerCompleted before it starts
	''' the next page.
	''' </summary>
	Private bStop As Boolean

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		' Ignores clicks while pages are still being sent, so a second run cannot overwrite the
		' shared lists and PageIndex.
		If BackgroundWorker1.IsBusy Then Exit Sub
		' Looks in the import settings passed to the form first, then in the validation settings
		' fetched from the server; the upload is refused if neither names a field.
		fURL = Validation.GetURLValidationField(_curForm, _fis)
		If fURL Is Nothing Then
			Dim vs As ValidationSettings
			vs = Plugin.ServiceClient.GetValidationSettings(_curForm.ID, Plugin.CustomerUser.APIKey)
			If vs IsNot Nothing Then
				fURL = Validation.GetURLValidationField(_curForm, vs)
				If fURL Is Nothing Then
					MessageBox.Show("This form has not been assigned a Validation URL field. Before you can upload records to the server, you need to choose a field to store the validation URL. This is done using the Forms>Edit Form>Validation Settings menu.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
					Exit Sub
				End If
			Else
				MessageBox.Show("This form has not been assigned a Validation URL field. Before you can upload records to the server, you need to choose a field to store the validation URL. This is done using Forms>Edit Form>Validation Settings menu.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End If
		End If

		If TypeOf fURL Is Companies.CompanyFieldDescriptor Then
			If CompanyToContact.isFieldPropagated(fURL, Plugin.ACTAPPL) Then
				fPropagatedURL = CompanyToContact.GetMappedContactField(fURL, Plugin.ACTAPPL)
				Dim maxLen As Integer = ACTFunctions.GetStringSizeAttribute(fPropagatedURL)
				' A contact field shorter than 43 characters is not used, so only the company
				' field receives the URL.
				If maxLen < 43 Then
					fPropagatedURL = Nothing
				End If
			End If
		End If

		Dim count As Integer
		' Inferred as Object, so count, Keys and indexing on the list are late-bound calls.
		Dim lookup = Nothing
		If rbCurrentLookup.Checked Then
			lookup = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
			count = lookup.count
		Else
			count = 1
		End If

		' Rejects the upload early when the list alone is larger than the whole quota, before
		' asking the server which records are already uploaded.
		If count > Plugin.CustomerUser.UploadRecordQuota Then
			MessageBox.Show($"Your upload quota is not sufficient to upload {count} new record{CType(IIf(count > 1, "s", ""), String)}.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Else
			' Use the server count of allowed uploads
			Dim alreadyUploadedRecIDs = Plugin.ServiceClient.GetFormUploadedRecordIDsV2(_curForm)
			If rbCurrentLookup.Checked Then
				'Already uploaded record IDs for the current record list
				Dim available As Integer = Plugin.CustomerUser.UploadRecordQuota - alreadyUploadedRecIDs.Count
				' Records that were already uploaded do not use up more quota. Example: quota 100
				' with 80 already uploaded leaves 20; a list of 50 containing 35 uploaded IDs
				' gives a delta of 15, which is allowed.
				If count > available Then
					Me.Cursor = Cursors.WaitCursor
					Dim curListRecInUploadedIDs As New List(Of Guid)
					For Each key As Guid In lookup.Keys
						If alreadyUploadedRecIDs.Contains(key) Then
							curListRecInUploadedIDs.Add(key)
						End If
					Next
					Me.Cursor = Cursors.Default
					Dim delta = count - curListRecInUploadedIDs.Count
					If delta > available Then
						MessageBox.Show($"Your upload quota is not sufficient to upload {delta} new record{CType(IIf(delta > 1, "s", ""), String)}.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
						Exit Sub
					End If
				End If
			Else
				' With no quota left, the single record can still go only if its ID is already
				' among the uploaded ones.
				If Plugin.CustomerUser.UploadRecordQuota - alreadyUploadedRecIDs.Count < 1 Then
					'Check that the current record has not already been uploaded
					If Not alreadyUploadedRecIDs.Contains((ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)).ID) Then
						MessageBox.Show($"Your upload quota is not sufficient to upload {count} new record{CType(IIf(count > 1, "s", ""), String)}.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
						Exit Sub
					End If
				End If
			End If
			Dim lstFields As New List(Of DBFieldDescriptor)
			validationDataList = New List(Of ValidationData)

			'get the descriptors of the displayed fields
			For Each fds As FieldDetailsAndSchema In _curForm.FieldDetailsAndSchemas
				Dim f As DBFieldDescriptor = Nothing
				' A field that cannot be resolved stays Nothing but is still added, so positions
				' keep matching FieldDetailsAndSchemas and yield an empty FormResultData.
				Try
					f = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(fds.RealName, True)
				Catch ex As Exception
				End Try
				lstFields.Add(f)
			Next
			'fill up the lookup
			If rbCurrentRecord.Checked Then
				Dim record = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
				Dim fieldValuepairs As New List(Of FormResultData)
				For Each f As DBFieldDescriptor In lstFields
					fieldValuepairs.Add(GetFormResultData(record, f))
				Next

				Dim v As New ValidationData
				' Stored as a string; DoWork compares it with the RecordID in each returned info.
				v.RecordID = record.ID.ToString
				v.ResultDataList = fieldValuepairs

				Dim vr As ValidationRecordInfo = Plugin.ServiceClient.UploadRecord(v, Plugin.CustomerUser.APIKey, _curForm.ID)
				If vr IsNot Nothing Then
					Dim vURL As String
					' A non-empty ShortID gives a short link; otherwise the link carries the form
					' URL plus the ValidationID.
					If vr.ShortID <> String.Empty Then
						vURL = "https://formsite.example/v/" & vr.ShortID
					Else
						vURL = $"{frmMain.GetFormURL(_curForm)}&Validating={vr.ValidationID}"
					End If
					fURL.SetValue(record, vURL)
					record.Update()
					If fPropagatedURL IsNot Nothing Then
						PropagateURLToContacts(record, vURL)
					End If
					MessageBox.Show("Record uploaded successfully!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Me.DialogResult = System.Windows.Forms.DialogResult.OK
				Else
					MessageBox.Show("Unable to upload the record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				End If


			Else
				Me.Cursor = Cursors.WaitCursor
				curLookup = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
				For Each record In curLookup
					Dim fieldValuepairs As New List(Of FormResultData)
					For Each f As DBFieldDescriptor In lstFields
						fieldValuepairs.Add(GetFormResultData(record, f))
					Next

					Dim v As New ValidationData
					v.RecordID = record.ID.ToString
					v.ResultDataList = fieldValuepairs
					Me.validationDataList.Add(v)
				Next
				If Me.validationDataList.Count > 0 Then
					PageIndex = 0
					pb.Visible = True
					' Uses the record count as the maximum, which ShowProgress fills as i + 1 per
					' record.
					pb.Maximum = curLookup.Count
					BackgroundWorker1.RunWorkerAsync()
				Else
					Me.Cursor = Cursors.Default
				End If
			End If
		End If

	End Sub

	Private Function GetFormResultData(Record As Object, f As DBFieldDescriptor) As FormResultData
		Dim fieldValuepair As New FormResultData
		If f IsNot Nothing Then
			' Phone values are sent as country code and raw number joined by "~", and time values
			' as 24-hour "HH:mm" text.
			If f.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then
				Dim f2 As PhoneNumberFieldDescriptor = Plugin.ACTAPPL.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(f.Name)
				Dim phn As PhoneNumber = CType(f2.GetValue(Record), PhoneNumber)
				If phn IsNot Nothing Then
					fieldValuepair.Value = $"{phn.CountryCode}~{phn.RawNumber}"
				End If
			ElseIf f.ACTFieldType = Act.Framework.Database.FieldDataType.Time Then
				fieldValuepair.Value = f.GetValue(Record)
				fieldValuepair.Value = Format(fieldValuepair.Value, "HH:mm")
			Else
				fieldValuepair.Value = f.GetValue(Record)
			End If
		End If
		Return fieldValuepair
	End Function

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		bStop = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub

	Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
		Dim recIDValidURL As New Dictionary(Of String, Object)

		' Example: with 45 records, page 1 covers indexes 30 to 59, and highRange is clamped to
		' 44.
		Dim lowRange As Integer = PageIndex * 30
		Dim highRange As Integer = lowRange + 29
		If highRange > curLookup.count - 1 Then
			highRange = curLookup.count - 1
		End If

		Dim lst As New List(Of ValidationData)
		For i As Integer = lowRange To highRange
			lst.Add(Me.validationDataList(i))
		Next

		lstVRInfo = Plugin.ServiceClient.UploadRecords(lst, Plugin.CustomerUser.APIKey, _curForm.ID)

        If lstVRInfo IsNot Nothing AndAlso lstVRInfo.Count > 0 Then
            For i As Integer = lowRange To highRange
                ' Stops if the service answered fewer records than were sent, because answers are
                ' matched to records by position.
                If i - lowRange >= lstVRInfo.Count Then Exit For
                Dim vr As ValidationRecordInfo = lstVRInfo.Item(i - lowRange)

                Dim record = curLookup(i)
                ' Writes the URL only when the answer at this position carries the same record ID;
                ' a mismatch is skipped but progress is still reported.
                If record.ID.ToString = vr.RecordID Then
                    Dim vURL As String
                    If vr.ShortID <> String.Empty Then
                        vURL = $"https://formsite.example/v/{vr.ShortID}"
                    Else
                        vURL = $"https://www.formsite.example/formv2.aspx?ID={_curForm.ID}&Validating={vr.ValidationID}"
                    End If
                    fURL.SetValue(record, vURL)
                    record.Update()
                    If fPropagatedURL IsNot Nothing Then
                        PropagateURLToContacts(record, vURL)
                    End If
                End If

                ' Runs on the worker thread, so control updates must be marshalled to the UI
                ' thread through Invoke.
                Me.Invoke(New System.Action(Of Integer)(AddressOf ShowProgress), i)

                If bStop Then
                    Exit For
                End If
            Next
        End If
    End Sub

	Private Sub ShowProgress(ByVal i As Integer)
		pb.Value = i + 1
		' Counts from the absolute index, so the total keeps growing across pages.
		lbStatus.Text = $"{i + 1} URL Validation field{If(i > 0, "s", "")} updated out of {curLookup.count}"
	End Sub

	Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
		' An exception thrown in DoWork arrives here and ends the run, leaving the later pages
		' unsent.
		If e.Error IsNot Nothing Then
			Me.Cursor = Cursors.Default
			MessageBox.Show($"Unable to upload the records! {e.Error.Message}", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If
		' Cancel closed the dialog; the pages left are not sent.
		If bStop Then Exit Sub
		PageIndex += 1
		' With 45 records, after page 1 PageIndex becomes 2, and since 60 is greater than 44 the
		' dialog closes with OK.
		If PageIndex * 30 <= curLookup.count - 1 Then
			BackgroundWorker1.RunWorkerAsync()
		Else
			Me.DialogResult = DialogResult.OK
			Me.Close()
			Me.Cursor = Cursors.Default
		End If
	End Sub

	Private Sub PropagateURLToContacts(record As Object, url As String)
		If TypeOf record Is Companies.Company Then
			Dim contacts As Contacts.ContactList = CType(record, Companies.Company).GetContacts(Nothing)
			' Each contact is saved on its own, so a failure partway leaves the earlier contacts
			' already updated.
			If contacts.Count > 0 Then
				For Each ct As Contacts.Contact In contacts
					fPropagatedURL.SetValue(ct, url)
					ct.Update()
				Next
			End If
		End If

	End Sub

End Class
