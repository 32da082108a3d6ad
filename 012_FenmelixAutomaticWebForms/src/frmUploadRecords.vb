' Uploads either the current record or every record in the current lookup to the validation
' service, then writes a per-record validation URL back into a chosen field. btnOK_Click finds
' that field, checks the upload quota against records already uploaded, and reads each form
' field's value through GetFormResultData. A single record is uploaded at once; a lookup is staged
' in lstValidationData and sent in pages of 30 by the background worker. RunWorkerCompleted moves
' PageIndex on and restarts the worker until every page is sent or Cancel sets bStop. curLookup,
' lstValidationData, PageIndex and fURL are shared with the worker, so they must be filled before
' RunWorkerAsync.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

Public Class frmUploadRecords

    Dim _curForm As AutoForm
    Dim lstVRInfo As List(Of ValidationRecordInfo)
    ''' <summary>
    ''' Untyped and late-bound; btnOK_Click enumerates it to build lstValidationData, and the worker
    ''' then indexes it by the same positions.
    ''' </summary>
    Dim curLookup
    ''' <summary>
    ''' Set by btnOK_Click and used by both upload paths, including the worker thread.
    ''' </summary>
    Dim fURL As DBFieldDescriptor

    Private Sub frmUploadRecordsForValidation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbFormName.Text = String.Format("Form: {0}", _curForm.Name)
    End Sub

    Public Sub New(ByVal curForm As AutoForm, _
                   ByVal fis As FormImportSettings)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curForm = curForm
        _fis = fis
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Starting a busy BackgroundWorker again throws InvalidOperationException, so clicks
        ' during a paged upload are ignored.
        If BackgroundWorker1.IsBusy Then
            Exit Sub
        End If

        ' Local import settings are tried first, then the server's validation settings; with
        ' neither, the upload cannot proceed.
        fURL = Validation.GetURLValidationField(_curForm, _fis)
        If fURL Is Nothing Then
            Dim vs As ValidationSettings = Plugin.ServiceClient.GetValidationSettings(_curForm.ID, Plugin.CustomerUser.APIKey)
            If Not vs Is Nothing Then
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

        Dim rCount As Integer
        Dim lookupList = Nothing
        If rbCurrentLookup.Checked Then
            lookupList = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
            rCount = lookupList.count
        Else
            rCount = 1
        End If

        ' Coarse check against the total quota, ignoring earlier uploads: with a quota of 100, a
        ' lookup of 150 is refused outright.
        If rCount > Plugin.CustomerUser.UploadRecordQuota Then
            MessageBox.Show(String.Format("Your upload quota is not sufficient to upload {0} new record{1}.", rCount, IIf(rCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else

            ' Records already uploaded do not use new quota. Example: quota 100 with 80 uploaded
            ' gives qr 20; a lookup of 40 holding 25 uploaded IDs gives cqr 15, which fits, so the
            ' upload continues.
            Dim uploadedIDs As List(Of Guid) = Plugin.ServiceClient.GetFormUploadedRecordIDs(_curForm)
            If rbCurrentLookup.Checked Then
                Dim qr As Integer = Plugin.CustomerUser.UploadRecordQuota - uploadedIDs.Count
                If rCount > qr Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim recordIDs As New List(Of Guid)
                    For Each ID As Guid In lookupList.Keys
                        If uploadedIDs.Contains(ID) Then
                            recordIDs.Add(ID)
                        End If
                    Next
                    Me.Cursor = Cursors.Default

                    Dim cqr As Integer = rCount - recordIDs.Count
                    If cqr > qr Then
                        MessageBox.Show(String.Format("Your upload quota is not sufficient to upload {0} new record{1}.", cqr, IIf(cqr > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            Else
                Dim qr As Integer = Plugin.CustomerUser.UploadRecordQuota - uploadedIDs.Count
                ' A single record is refused only when no quota is left and it has not been
                ' uploaded before.
                If qr < 1 Then
                    If Not uploadedIDs.Contains(ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL).ID) Then
                        MessageBox.Show(String.Format("Your upload quota is not sufficient to upload {0} new record{1}.", rCount, IIf(rCount > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If

        End If

        Dim lstDB As New List(Of DBFieldDescriptor)
        lstValidationData = New List(Of ValidationData)
        ' Names that fail to resolve are dropped, because the exception is swallowed and f stays
        ' Nothing, so each FormResults list follows lstDB order.
        For Each formField As FieldDetailsAndSchema In _curForm.FieldDetailsAndSchemas
            Dim f As DBFieldDescriptor = Nothing
            Try
                f = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(formField.RealName, True)
            Catch ex As Exception
            End Try
            If Not f Is Nothing Then
                lstDB.Add(f)
            End If
        Next

        Dim ACTRecord
        Dim FormResults As List(Of FormResultData)

        If rbCurrentRecord.Checked Then
            ACTRecord = ACTFunctions.GetCurrentRecord(Plugin.ACTAPPL)
            FormResults = New List(Of FormResultData)

            For Each f As DBFieldDescriptor In lstDB
                FormResults.Add(GetFormResultData(ACTRecord, f))
            Next

            Dim vd As New ValidationData
            ' Stored as a string; the worker compares the service's returned RecordID against this
            ' text.
            vd.RecordID = ACTRecord.ID.ToString
            vd.ResultDataList = FormResults

            ' Upload data
            Dim vri As ValidationRecordInfo = Plugin.ServiceClient.UploadRecord(vd, Plugin.CustomerUser.APIKey, _curForm.ID)

            If Not vri Is Nothing Then
                ' Fills the validation URL field with the form ID and the returned validation ID;
                ' Update saves the change to the record.
                fURL.SetValue(ACTRecord, String.Format("https://www.formvalidation.example/form.aspx?ID={0}&Validating={1}", _curForm.ID, vri.ValidationID))
                ACTRecord.Update()
                MessageBox.Show("Record uploaded successfully!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.DialogResult = DialogResult.OK

            Else
                MessageBox.Show("Unable to upload the record!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Else
            Me.Cursor = Cursors.WaitCursor
            ' The lookup is fetched again here, and its order is the order the worker relies on
            ' when pairing records with staged data.
            curLookup = ACTFunctions.GetCurrentRecordList(Plugin.ACTAPPL)
            For Each r In curLookup
                FormResults = New List(Of FormResultData)
                For Each f As DBFieldDescriptor In lstDB
                    FormResults.Add(GetFormResultData(r, f))
                Next
                Dim vd As New ValidationData
                vd.RecordID = r.ID.ToString
                vd.ResultDataList = FormResults
                lstValidationData.Add(vd)
            Next
            Me.Cursor = Cursors.Default

            If lstValidationData.Count > 0 Then
                ' Restarts paging at the first page; pb.Maximum equals the record count so the
                ' last ShowProgress call fills the bar.
                PageIndex = 0
                pb.Visible = True
                pb.Maximum = curLookup.Count
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If

    End Sub

    Dim PageIndex As Integer
    Dim lstValidationData As List(Of ValidationData)
    Private _fis As FormImportSettings
    Private bStop As Boolean

    ''' <summary>
    ''' Phone fields become "countrycode~rawnumber", and an empty phone leaves Value unset. All
    ''' other fields take the descriptor's raw value.
    ''' </summary>
    Private Function GetFormResultData(ByVal Record As Object, ByVal f As DBFieldDescriptor) As FormResultData
        Dim FormResult As New FormResultData

        If f.ACTFieldType = FieldDataType.Phone Then
            Dim fp As Act.Framework.Phones.PhoneNumberFieldDescriptor = _
                Plugin.ACTAPPL.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(f.Name)

            Dim p As Act.Framework.Phones.PhoneNumber = fp.GetValue(Record)
            If Not p Is Nothing Then
                FormResult.Value = String.Format("{0}~{1}", p.CountryCode, p.RawNumber)
            End If
        Else
            FormResult.Value = f.GetValue(Record)
        End If
        Return FormResult
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The worker checks this after each record and RunWorkerCompleted checks it before
        ' starting another page, so Cancel stops after the current record.
        bStop = True
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim o As New Generic.Dictionary(Of String, Object)
        Dim i As Integer
        ' Pages hold 30 items. Example: with 75 records, PageIndex 2 gives startAt 60, and
        ' finishAt 89 is clipped to 74.
        Dim startAt As Integer = PageIndex * 30
        Dim finishAt As Integer = startAt + 29
        If finishAt > curLookup.count - 1 Then
            finishAt = curLookup.count - 1
        End If

        Dim lst As New List(Of ValidationData)
        For i = startAt To finishAt
            lst.Add(lstValidationData.Item(i))
        Next

        ' Upload data
        lstVRInfo = Plugin.ServiceClient.UploadRecords(lst, Plugin.CustomerUser.APIKey, _curForm.ID)

        If Not lstVRInfo Is Nothing AndAlso lstVRInfo.Count > 0 Then

            For i = startAt To finishAt
                Dim r = curLookup.Item(i)
                ' The reply is paired by position; a record gets its URL only when the item at the
                ' same offset carries its ID. A shorter or reordered reply leaves records
                ' unchanged, though progress still advances.
                If i - startAt < lstVRInfo.Count AndAlso r.ID.ToString = lstVRInfo(i - startAt).RecordID Then
                    fURL.SetValue(r, String.Format("https://www.formvalidation.example/form.aspx?ID={0}&Validating={1}", _curForm.ID, lstVRInfo(i - startAt).ValidationID))
                    r.Update()
                End If
                ' DoWork runs off the UI thread, so the progress controls are updated through
                ' Invoke.
                Me.Invoke(New System.Action(Of Integer)(AddressOf ShowProgress), i)
                If bStop Then
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ShowProgress(ByVal i As Integer)
        pb.Value = i + 1
        ' "fields" is plural once at least two records are done, that is, when i is above zero.
        lbStatus.Text = String.Format("{0} URL Validation field{1} updated out of {2}", i + 1, If(i > 0, "s", ""), curLookup.count)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Incremented before the bStop check, so a cancelled run still counts the page it
        ' finished.
        PageIndex += 1
        If bStop Then
            Exit Sub
        End If
        If Not e.Error Is Nothing Then
            Me.Cursor = Cursors.Default
            MessageBox.Show(String.Format("Unable to upload the records! {0}", e.Error.Message), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Another page starts while its first index is within the lookup: with 75 records,
        ' PageIndex 3 gives 90, past 74, so the form closes with OK.
        If PageIndex * 30 <= curLookup.count - 1 Then
            BackgroundWorker1.RunWorkerAsync()
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
            Me.Cursor = Cursors.Default
        End If

    End Sub
End Class
