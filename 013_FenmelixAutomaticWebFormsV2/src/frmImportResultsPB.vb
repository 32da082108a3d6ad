''' <summary>
''' Imports a list of web form results on a background worker and shows progress in a dialog. Load
''' sets up state and starts a one-shot 500 ms timer, and its Tick starts the worker, so the work
''' begins after the form has loaded. DoWork goes through the results in order. In import mode it
''' adds each record, registers the result with the service client (with any child results), and
''' runs post-import treatment. In validation mode it looks up the existing record by the ID the
''' result carries and updates it. Progress reaches the bar through ReportProgress and the label
''' through Invoke. importSummary, ErrorMessage and the skip counter are shared with
''' RunWorkerCompleted, which picks the dialog result; the Cancel button's caption then decides
''' whether it cancels or closes.
''' </summary>
Public Class frmImportResultsPB

    ''' <summary>
    ''' Filled during DoWork (treated count, IDs for final lookup, validation results whose record
    ''' was missing) and read when the run ends; Friend, so other code in the assembly can reach it.
    ''' </summary>
    Friend importSummary As ImportSummary
    Dim _currentForm As AutoForms.AutoFormV2
    Dim _currentValidatedImportSettings As ValidatedImportSettings
    Dim _results As List(Of AutoForms.FormResult)
    Dim _importSession As AutoForms.ImportSession
    ''' <summary>
    ''' Chooses which of the two branches of DoWork each result goes through.
    ''' </summary>
    Private _isValidation As Boolean
    Private _ats As AutoForms.ActivityTemplateScheme


    Public Sub New(ByVal curForm As AutoForms.AutoFormV2, ByVal Results As List(Of AutoForms.FormResult),
                   ByVal ImportSettings As ValidatedImportSettings, ByVal ats As AutoForms.ActivityTemplateScheme, ByVal ImportSession As AutoForms.ImportSession, ByRef Summary As ImportSummary, isValidation As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _currentForm = curForm
        _results = Results
        _currentValidatedImportSettings = ImportSettings
        importSummary = Summary
        _importSession = ImportSession
        _isValidation = isValidation
        _ats = ats
    End Sub

    ''' <summary>
    ''' Total result count, used as the progress denominator and in the label text.
    ''' </summary>
    Private ImportCount As Integer
    Private WithEvents LoadingTimer As Timer
    Private Sub frmAddContactsToAct_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Turns off the cross-thread check so the import that DoWork runs can reach windows from
        ' the worker thread without an exception.
        Control.CheckForIllegalCrossThreadCalls = False
        lbProgress.Text = "Opening Import Session..."
        ImportCount = _results.Count
        ' Set here, not when the work starts, so Cancel pressed before then does not throw.
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' Tick disables this timer before anything else, so it fires only once and RunWorkerAsync
        ' is not called while the worker is already busy.
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick

    End Sub
    ''' <summary>
    ''' Counts results that AddRecord skipped because no existing record was found; reported in a
    ''' message box at completion.
    ''' </summary>
    Private IfNoDuplicateFoundDoNotCreateRecordCount As Integer
    ''' <summary>
    ''' Holds only the latest failure message; any non-empty value makes the dialog end with Cancel.
    ''' </summary>
    Private ErrorMessage As String
    Private Sub LoadingTimer_Tick(sender As Object, e As EventArgs)

        CType(sender, Timer).Enabled = False
        Me.Cursor = Cursors.WaitCursor
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.RunWorkerAsync()

    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork


        ErrorMessage = ""

        ' With no service client the worker does nothing and finishes without error, so the dialog
        ' ends with OK.
        If Not Plugin.ServiceClient Is Nothing Then
            Dim i As Integer
            ' Fetched once per run and passed into every AddRecord and validation update call.
            Dim importSettings As AutoForms.FormImportSettings = Plugin.ServiceClient.GetImportSettings(_currentForm.ID)
            Dim DuplicateCheckFields As String = Nothing

            If importSettings IsNot Nothing Then
                DuplicateCheckFields = importSettings.Data.DuplicateCheckFields
            End If


            ' Results are handled strictly in list order; with an empty list the loop never runs,
            ' so ImportCount is never used as a divisor.
            For i = 0 To _results.Count - 1
                Dim result As AutoForms.FormResult = _results.Item(i)
                Dim lstSubContactIDs As List(Of Object) = Nothing
                If Not _isValidation Then
                    Dim addRecordResult As ACTRecords.AddRecordResult
                    Dim NewRecord As Object = Nothing, NewRecordLink As Object = Nothing
                    Dim addFailed As Boolean = False

                    Try
                        ' NewRecord and NewRecordLink start as Nothing and are tested afterwards;
                        ' if AddRecord throws, addRecordResult keeps its default, which is why
                        ' addFailed guards the skip check below.
                        addRecordResult = ACTRecords.AddRecord(result, _currentForm, importSettings.Data, importSummary, NewRecord, NewRecordLink, lstSubContactIDs, False, False)
                    Catch ex As Exception
                        ' A failed add does not stop the loop: the remaining results are still
                        ' processed and a later failure overwrites this message.
                        ErrorMessage = ex.Message
                        addFailed = True
                        NewRecord = Nothing
                    End Try

                    ' A result skipped for lacking a duplicate is still registered with the
                    ' service in the same way as a successful import.
                    If Not addFailed AndAlso addRecordResult = ACTRecords.AddRecordResult.PermanentlySkippedBecauseNoDuplicateFound Then
                        IfNoDuplicateFoundDoNotCreateRecordCount += 1
                        Try
                            Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, result.ID)
                        Catch ex As Exception
                            Plugin.TreatConnectionIssues(ex, False)
                        End Try
                    End If

                    ' Registration and post-treatment happen only when a record came back from
                    ' AddRecord.
                    If Not NewRecord Is Nothing Then
                        ' Check with web service if this record has children which have not yet been imported, and which may be linked to this record.
                        Dim ResultsOfChildrenForms As List(Of AutoForms.FormResult) = Plugin.ServiceClient.GetFormResultChildrenResults(result.ID())

                        ' Mark this result as successfully imported
                        If ResultsOfChildrenForms.Count > 0 Then
                            ' Si on trouve des enregistrements liés, on enregistre le fait que l'enregistrement importé était le dernier enfant de cette lignée importé
                            Dim lastImportedParent As New AutoForms.ACTRecordInfo
                            ' The new record's ID and entity type go to the service along with the
                            ' child results.
                            lastImportedParent.ID = NewRecord.ID.ToString
                            lastImportedParent.TableType = _currentForm.EntityTypeID
                            Try
                                Plugin.ServiceClient.RegisterSuccessfulResultImportAndUpdateSubRecordNotYetImported(_importSession.ID, result.ID, ResultsOfChildrenForms, lastImportedParent)
                            Catch ex As Exception
                                Plugin.TreatConnectionIssues(ex, False)
                            End Try
                        Else
                            Try
                                Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, result.ID)
                            Catch ex As Exception
                                Plugin.TreatConnectionIssues(ex, False)
                            End Try
                        End If

                        ' Results skipped as duplicates are registered, but they skip
                        ' post-treatment and the progress bar and label do not advance for them.
                        If addRecordResult <> ACTRecords.AddRecordResult.PermanentlySkippedBecauseSkipIfDuplicates Then

                            PostImportTreatment.Treat(NewRecord, NewRecordLink, lstSubContactIDs, _results(i), _currentForm, _currentValidatedImportSettings, _ats, False, False)
                            ' The Double quotient is rounded to an Integer; with 3 results this
                            ' gives 33, 67 (from 66.67), then 100.
                            BackgroundWorker1.ReportProgress(100 * (i + 1) / (ImportCount))
                            ' Invoke blocks the worker until the UI thread sets the text; the
                            ' count comes from importSummary, not from i, e.g. "1 record updated
                            ' out of 3."
                            Me.Invoke(New MethodInvoker(Sub() lbProgress.Text = String.Format("{0} record{1} updated out of {2}.", importSummary.ResultsTreatedCount, IIf(importSummary.ResultsTreatedCount > 1, "s", ""), ImportCount)))

                        End If

                    End If
                Else

                    ' A one-element array because each lookup takes an array of IDs; a malformed
                    ' ID string throws here, which ends the worker and surfaces through e.Error.
                    Dim recordIDs(0) As System.Guid
                    recordIDs(0) = New System.Guid(result.RecordIDToValidate)
                    Dim ExistingActContacts As Object = Nothing
                    ' A failed lookup is swallowed and leaves ExistingActContacts as Nothing, as
                    ' does any entity type not listed.
                    Select Case CType(result.FieldSchema.EntityTypeID, ACTExpo.ACTFunctions.TableType)
                        Case ACTExpo.ACTFunctions.TableType.Contact
                            Try
                                ExistingActContacts = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, recordIDs)
                            Catch ex As System.Exception

                            End Try

                        Case ACTExpo.ACTFunctions.TableType.Company
                            Try
                                ExistingActContacts = Plugin.ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, recordIDs)
                            Catch ex As System.Exception

                            End Try

                        Case ACTExpo.ACTFunctions.TableType.Group
                            Try
                                ExistingActContacts = Plugin.ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, recordIDs)
                            Catch ex As System.Exception

                            End Try

                        Case ACTExpo.ACTFunctions.TableType.Opportunity
                            Try
                                ExistingActContacts = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, recordIDs)
                            Catch ex As System.Exception

                            End Try
                    End Select


                    ' Exactly one match is required; anything else puts the result on the
                    ' missing-record list. Exceptions in this block are not caught, so they end
                    ' the whole run.
                    If ExistingActContacts IsNot Nothing AndAlso ExistingActContacts.Count = 1 Then
                        ACTRecords.UpdateRecordWithValidationData(result, _currentForm, importSettings.Data, ExistingActContacts(0))
                        importSummary.ActIDsForFinalLookup.Add(recordIDs(0))
                        Plugin.ServiceClient.RegisterSuccessfulResultImport(_importSession.ID, result.ID)


                        PostImportTreatment.Treat(ExistingActContacts(0), Nothing, lstSubContactIDs, result, _currentForm, _currentValidatedImportSettings, _ats, False, False)

                    Else
                        importSummary.lstValidationResultsNotImportedBecauseMissingRecord.Add(result)
                    End If
                    ' Validation reports progress for every result, whether or not a record
                    ' matched.
                    BackgroundWorker1.ReportProgress(100 * (i + 1) / (ImportCount))
                    Me.Invoke(New MethodInvoker(Sub() lbProgress.Text = String.Format("{0} record{1} treated out of {2}.", importSummary.ResultsTreatedCount, IIf(importSummary.ResultsTreatedCount > 1, "s", ""), ImportCount)))

                End If


                ' Cancellation is checked only after a result is fully handled; leaving this way
                ' does not set e.Cancel, so completion runs as for a normal finish.
                If BackgroundWorker1.CancellationPending Then
                    Exit Sub
                End If

            Next

        End If
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Runs on the UI thread, so the bar can be set directly.
        Me.ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.btnCancel.Text = "Close"
        Me.Cursor = Cursors.Default
        ' An unhandled error from DoWork replaces any message stored by AddRecord.
        If e.Error IsNot Nothing Then ErrorMessage = e.Error.Message

        ' Any error makes the result Cancel, even if some records were already imported; setting
        ' DialogResult closes the form when it is shown modally.
        If ErrorMessage <> String.Empty Then
            Dim FormError As New ACTExpo.Forms.FormError(Plugin.ThisAddon, ErrorMessage)
            FormError.ShowDialog()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            If IfNoDuplicateFoundDoNotCreateRecordCount > 0 Then
                MessageBox.Show(String.Format("{0} record{1} were skipped because no existing record was found in the Act! database.",
                                  IfNoDuplicateFoundDoNotCreateRecordCount,
                                  IIf(IfNoDuplicateFoundDoNotCreateRecordCount > 1, "s", "")),
                                                  Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Cursor = Cursors.Default
        ' The caption decides the action: "Cancel" only requests a stop, which takes effect after
        ' the current result, and "Close" returns OK.
        If btnCancel.Text = "Cancel" Then
            Me.BackgroundWorker1.CancelAsync()
        ElseIf btnCancel.Text = "Close" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

End Class
