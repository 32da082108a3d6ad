' Imports a list of form results into ACT records on a BackgroundWorker while this dialog shows
' progress. Load only prepares state and starts a 500 ms timer, and the first tick starts the
' worker, so the work begins after the form is on screen. The worker either adds records from
' results or, in validation mode, updates existing records looked up by ID, and registers each
' successful result with the import session. Progress goes to the bar through ReportProgress and
' to the label through Invoke. The completion handler shows an error or a skip count, then sets
' DialogResult.
Imports Act.Shared.Collections

Public Class frmImportResultsPB
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Summary object shared with the caller and passed on to AddRecord; its ResultsTreatedCount is
    ''' read for the progress label and validation results are added to its lists.
    ''' </summary>
    Friend importSummary As ImportSummary
    Private _currentForm As AutoForms.AutoForm
    Private _currentValidatedImportSettings As ValidatedImportSettings
    Private _results As List(Of AutoForms.FormResult)
    Private _importSession As AutoForms.ImportSession
    Private _isValidation As Boolean
    Private _ats As AutoForms.ActivityTemplateScheme
    ''' <summary>
    ''' Total number of results, the denominator of the percentage: with 4 results, the first one
    ''' reported gives CInt(100 * 1 / 4) = 25.
    ''' </summary>
    Private ImportCount As Integer
    Private WithEvents LoadingTimer As Timer
    ''' <summary>
    ''' Results that AddRecord reported as permanently skipped because no duplicate was found;
    ''' reported to the user once the worker completes.
    ''' </summary>
    Private IfNoDuplicateFoundDoNotCreateRecordCount As Integer
    ''' <summary>
    ''' Holds only the latest failure message, because each later failure overwrites it; any
    ''' non-empty value makes the dialog end with Cancel.
    ''' </summary>
    Private ErrorMessage As String

    ''' <summary>
    ''' Only stores references; nothing runs until Load.
    ''' </summary>
    Public Sub New(ByVal curForm As AutoForms.AutoForm, ByVal Results As List(Of AutoForms.FormResult), ByVal ImportSettings As ValidatedImportSettings, ByVal ats As AutoForms.ActivityTemplateScheme, ByVal ImportSession As AutoForms.ImportSession, ByRef Summary As ImportSummary, ByVal isValidation As Boolean)
        InitializeComponent()
        _currentForm = curForm
        _results = Results
        _currentValidatedImportSettings = ImportSettings
        Me.importSummary = Summary
        _importSession = ImportSession
        _isValidation = isValidation
        _ats = ats
    End Sub

    Private Sub frmAddContactsToAct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        Me.lbProgress.Text = "Opening Import Session..."
        ImportCount = _results.Count
        BackgroundWorker1.WorkerSupportsCancellation = True
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
        ' Only whether this per-form file exists matters, not its content; it sets the plugin-wide
        ' flag before the worker starts.
        Dim fiDoNotCreateRecord As IO.FileInfo = New IO.FileInfo(IO.Path.Combine(Plugin.ThisAddon.DataFolder, String.Format("DoNotCreateRecordForForm_{0}.txt", _currentForm.Name)))
        Plugin.IfNoDuplicateFoundDoNotCreateRecord = fiDoNotCreateRecord.Exists
    End Sub

    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Disabled first so the worker is started once only; a second RunWorkerAsync while busy
        ' would throw.
        CType(sender, Timer).Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' ReportProgress throws InvalidOperationException unless this is True, so it must be set
        ' before the worker starts.
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ErrorMessage = ""
        ' With no service client, the worker ends immediately and the dialog completes with
        ' nothing imported.
        If Plugin.ServiceClient IsNot Nothing Then
            ' Settings are fetched once per run, for this form's ID, and reused for every result.
            Dim importSettings As AutoForms.FormImportSettings = Plugin.ServiceClient.GetImportSettings(_currentForm.ID)
            Dim DuplicateCheckFields As String = Nothing
            If importSettings IsNot Nothing Then
                DuplicateCheckFields = importSettings.Data.DuplicateCheckFields
            End If
            For i = 0 To _results.Count - 1
                Dim currentResult As AutoForms.FormResult = _results(i)

                If _isValidation = False Then
                    Dim r As ACTRecords.AddRecordResult
                    Dim addFailed As Boolean = False
                    Dim rec As Object = Nothing
                    Dim lkp As Object = Nothing
                    ' rec and lkp start as Nothing and are read after the call, so registration
                    ' and post-import treatment run only when the call leaves rec set.
                    Try
                        r = ACTRecords.AddRecord(currentResult, _currentForm, importSettings.Data, importSummary, rec, lkp, False)
                    Catch ex As Exception
                        ErrorMessage = ex.Message
                        addFailed = True
                        rec = Nothing
                    End Try

                    ' The addFailed guard is needed because r has no value after a failed call.
                    ' These skipped results are still registered as imported with the session.
                    If Not addFailed AndAlso r = ACTRecords.AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound Then
                        IfNoDuplicateFoundDoNotCreateRecordCount += 1
                        Try
                            Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, currentResult.ID)
                        Catch ex As System.Exception
                            Plugin.TreatConnectionIssues(ex)
                        End Try
                    End If

                    If rec IsNot Nothing Then
                        Dim childrenResults As List(Of AutoForms.FormResult) = Plugin.ServiceClient.GetFormResultChildrenResults(currentResult.ID)
                        If childrenResults.Count > 0 Then
                            ' Carries the record ID as a string and the form's entity type, so the
                            ' service can link the child results to this record.
                            Dim rip As AutoForms.ACTRecordInfo = New AutoForms.ACTRecordInfo
                            rip.ID = rec.ID.ToString
                            rip.TableType = CInt(_currentForm.EntityTypeID)
                            Try
                                Plugin.ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(_importSession.ID, currentResult.ID, childrenResults, rip)
                            Catch ex As System.Exception
                                Plugin.TreatConnectionIssues(ex)
                            End Try
                        Else
                            Try
                                Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, currentResult.ID)
                            Catch ex As System.Exception
                                Plugin.TreatConnectionIssues(ex)
                            End Try
                        End If
                        ' Results skipped as duplicates get no treatment or progress update; since
                        ' the percentage comes from i, the bar catches up at the next reported
                        ' result.
                        If r <> ACTRecords.AddRecordResult.PermanentlySkippedBecauseSkipIfDuplicates Then
                            PostImportTreatment.Treat(rec, lkp, _results(i), _currentForm, _currentValidatedImportSettings, _ats, False, False)
                            Me.BackgroundWorker1.ReportProgress(CInt(100 * (i + 1) / ImportCount))
                            ' Invoke runs the label update on the UI thread. With
                            ' ResultsTreatedCount 3 and ImportCount 5 the label reads "3 records
                            ' updated out of 5."
                            Me.Invoke(New MethodInvoker(Sub() Me.lbProgress.Text = $"{importSummary.ResultsTreatedCount} record{IIf(importSummary.ResultsTreatedCount > 1, "s", "")} updated out of {ImportCount}."))
                        End If
                    End If

                Else
                    Dim ids(0) As Guid
                    ' A malformed ID string throws here; the exception is not caught and ends the
                    ' worker, reaching RunWorkerCompleted as e.Error.
                    ids(0) = New Guid(currentResult.RecordIDToValidate)
                    Dim records As Object = Nothing
                    ' Lookup exceptions are swallowed, leaving records Nothing, which is handled
                    ' the same as a missing record; entity types not listed also leave it Nothing.
                    Select Case CType(currentResult.FieldSchema.EntityTypeID, Fenmelix.ACTExpo.ACTFunctions.TableType)
                        Case ACTExpo.ACTFunctions.TableType.ttContacts
                            Try
                                records = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ids)
                            Catch ex As Exception
                            End Try
                        Case ACTExpo.ACTFunctions.TableType.ttCompanies
                            Try
                                records = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, ids)
                            Catch ex As Exception
                            End Try
                        Case ACTExpo.ACTFunctions.TableType.ttGroups
                            Try
                                records = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, ids)
                            Catch ex As Exception
                            End Try
                        Case ACTExpo.ACTFunctions.TableType.ttOpportunities
                            Try
                                records = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ids)
                            Catch ex As Exception
                            End Try
                    End Select
                    ' Exactly one match is required; the collection is late-bound through Object.
                    If records IsNot Nothing AndAlso records.Count = 1 Then
                        ACTRecords.UpdateRecordWithValidationData(currentResult, _currentForm, importSettings.Data, records(0))
                        importSummary.ActIDsForFinalLookup.Add(ids(0))
                        Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, currentResult.ID)
                        PostImportTreatment.Treat(records(0), Nothing, currentResult, _currentForm, _currentValidatedImportSettings, _ats, False, False)
                    Else
                        ' Missing records are collected for the summary and are not registered
                        ' with the session.
                        importSummary.lstValidationResultsNotImportedBecauseMissingRecord.Add(currentResult)
                    End If
                    Me.BackgroundWorker1.ReportProgress(CInt(100 * (i + 1) / ImportCount))
                    Me.Invoke(New MethodInvoker(Sub() Me.lbProgress.Text = $"{importSummary.ResultsTreatedCount} record{IIf(importSummary.ResultsTreatedCount > 1, "s", "")} treated out of {ImportCount}."))
                End If

                ' Cancellation is checked only after a result is fully processed; returning
                ' without setting e.Cancel leaves e.Cancelled False in the completion handler.
                If BackgroundWorker1.CancellationPending = True Then
                    Return
                End If
            Next
        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Raised on the UI thread, so the bar can be set directly.
        Me.ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The button text switches the click handler from cancelling to closing.
        Me.btnCancel.Text = "Close"
        Me.Cursor = Cursors.Default
        ' An exception thrown out of DoWork replaces any message collected in the loop.
        If e.Error IsNot Nothing Then
            ErrorMessage = e.Error.Message
        End If
        If ErrorMessage <> String.Empty Then
            Dim fError As New ACTExpo.Forms.FormError(Plugin.ThisAddon, ErrorMessage)
            fError.ShowDialog()
            ' Setting DialogResult closes the modal dialog.
            DialogResult = DialogResult.Cancel
        Else
            If IfNoDuplicateFoundDoNotCreateRecordCount > 0 Then
                ' With a count of 2 this reads "2 records were skipped because no existing record
                ' was found in the ACT! database."
                MessageBox.Show($"{IfNoDuplicateFoundDoNotCreateRecordCount} record{IIf(IfNoDuplicateFoundDoNotCreateRecordCount > 1, "s", "")} were skipped because no existing record was found in the ACT! database.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cursor = Cursors.Default
        ' While the worker runs, this only requests cancellation; the current result still
        ' finishes before the loop stops.
        If btnCancel.Text = "Cancel" Then
            Me.BackgroundWorker1.CancelAsync()
        ElseIf btnCancel.Text = "Close" Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class
