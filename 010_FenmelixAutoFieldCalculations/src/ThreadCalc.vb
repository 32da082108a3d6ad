' Runs auto field calculations over a list of records on a separate thread and reports progress
' through the window held in frm. Go starts the thread, and Start runs TreatCurrentList before
' resetting the cursor and labelling the cancel button "Close". Each record whose ID differs from
' curRecordID gets every AFC file applied in order. Each file uses its prebuilt Calculation and a
' freshly opened xmlFile, and the record is updated afterwards. Errors go through AskToStop, and
' Plugin.OperationCancelled is checked after each record. Callers set frm, RecordList, afcFiles,
' curViewType and curRecordID before calling Go.
Imports System.Threading
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.ACTExpo.ACTFunctions

Friend Class ThreadCalc
    Public Shared Count As Integer
    Private thread As Thread
    ''' <summary>The run's window: frmProgressBar, or the main window's frmCalc.</summary>
    Public frm As Object
    Public curViewType As ViewType
    ''' <summary>
    ''' Late-bound: it needs Count, an indexer, RefreshData, and items exposing ID, Name or
    ''' FullName, and Update.
    ''' </summary>
    Public RecordList As Object
    Public afcFiles() As AFCFile
    Public tTarget As Target
    Public Enum Target
        NA = -1
        CurrentRecord = 0
        CurrentLookup = 1
        All = 2
        PromptMe = 3
    End Enum
    Public Enum Overwrite
        Never = 0
        Append = 1
        OnlyIfNotEmpty = 2
        Always = 3
    End Enum
    ''' <summary>
    ''' The record with this ID is skipped by the calculation loop but is still updated and counted
    ''' in the progress.
    ''' </summary>
    Public curRecordID As String
    Public DoNotRaiseEvent As Boolean
    Public Sub Go()
        Dim ts As ThreadStart = AddressOf Start
        thread = New Thread(ts)
        thread.Start()
    End Sub

    Private Sub Start()
        TreatCurrentList()
        frm.ResetMouseIcon()
        frm.UpdateCancelButton("Close")
    End Sub

    Private Sub TreatCurrentList()
        Dim Errored As Boolean = False
        ' Returning here skips the "Cancel" label, yet Start still sets "Close" afterwards.
        If RecordList Is Nothing Then Exit Sub

        Dim c As Integer = RecordList.Count
        ' Only TopMost goes through Invoke; the other frm calls in this method are made directly
        ' from the worker thread.
        frm.Invoke(New MethodInvoker(Sub() frm.TopMost = True))
        frm.UpdateCancelButton("Cancel")

        Dim tx As String = Nothing
        ' Example: the third of ten contacts gives the label "3 contacts processed out of 10".
        Select Case curViewType
            Case ViewType.ContactView
                tx = " contacts processed out of "
            Case ViewType.CompanyView
                tx = " companies processed out of "
            Case ViewType.GroupView
                tx = " groups processed out of "
            Case ViewType.OpportunityView
                tx = " opportunities processed out of "
        End Select
        Dim LstAFCCalc As New List(Of Calculation)
        ' One Calculation per AFC file is built once and reused for every record, indexed in step
        ' with afcFiles.
        For S As Integer = 0 To afcFiles.GetUpperBound(0)
            LstAFCCalc.Add(New Calculation(afcFiles(S)))
        Next

        For i = 0 To c - 1
            Try
                If RecordList(i).ID.ToString <> curRecordID Then
                    Try
                        ' Name is tried first, then FullName; if both fail, the record is simply
                        ' not logged.
                        Plugin.Log.Write("Record: " & RecordList(i).Name)
                    Catch ex As Exception
                        Try
                            Plugin.Log.Write("Record: " & RecordList(i).FullName)
                        Catch
                        End Try
                    End Try
                    For S As Integer = 0 To afcFiles.GetUpperBound(0)
                        ' A new xmlFile is opened for each record and file, and it is closed after
                        ' each one even when the calculation throws, because the Catch absorbs the
                        ' exception.
                        Dim xmlf As New xmlFile(afcFiles(S).Fullname, False)
                        Try
                            ' The fifth argument is True only for the last file in the series.
                            ProcessCalculationForOneRecord(RecordList(i),
                                                           LstAFCCalc(S),
                                                           xmlf,
                                                           RecordList(i).ID.ToString = curRecordID,
                                                           S = afcFiles.GetUpperBound(0),
                                                           DoNotRaiseEvent)
                        Catch ex As Exception
                            ' The wording differs for a single file and for a series, where the
                            ' failing file's DisplayName is named.
                            If afcFiles.GetUpperBound(0) = 0 Then
                                AskToStop(ex, "Do you wish to stop running the calculation for the current lookup?", Errored)
                            Else
                                AskToStop(ex, "Do you wish to stop running the calculation series for the current lookup?" & ControlChars.CrLf & "in calculation '" & afcFiles(S).DisplayName & "'", Errored)
                            End If
                        End Try

                        xmlf.Close(False)
                    Next
                End If
            Catch ex As Exception
                AskToStop(ex, "Do you wish to stop running the calculation for the current lookup?", Errored)
            End Try
            ' Example: with c = 4, after the second record 100 * 2 / 4 = 50.
            frm.UpdateProgressBar(100 * (i + 1) / c)
            frm.UpdateLabel(i + 1 & tx & c)

            Try
                ' Update runs for every record, including the skipped one and records whose
                ' calculation failed.
                RecordList(i).Update()
            Catch ex As Exception
                AskToStop(ex, "Do you wish to stop running the calculation for the current lookup?", Errored)
            End Try

            ' Cancellation is checked only between records, so a Yes in AskToStop takes effect
            ' after the current record.
            If Plugin.OperationCancelled Then Exit For
        Next
        Try
            ' A failure to refresh the list is ignored.
            RecordList.RefreshData()
        Catch ex As Exception
        End Try
        frm.ProcessCalculations(frmProgressBar.TargetType.CurrentRecord)
    End Sub

    ''' <summary>
    ''' Only the first error prompts. Yes sets the cancel flag, and the loop stops after the
    ''' current record; No makes later errors silent.
    ''' </summary>
    Private Sub AskToStop(ByVal ex As Exception, ByVal Question As String, ByRef Errored As Boolean)
        If Errored Then Return
        ' Errored stays False after Yes, so another error before the loop checks the cancel flag,
        ' such as in Update for the same record, prompts again.
        If Plugin.MessageboxShow(ex.Message & ControlChars.CrLf & ControlChars.CrLf & Question, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            Plugin.OperationCancelled = True
        Else
            Errored = True
        End If
    End Sub
End Class
