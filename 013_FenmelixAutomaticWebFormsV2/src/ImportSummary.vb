' Records what one import run produced: per-type counts of created records, updated records and
' results skipped as duplicates, plus lists of form results that failed, were held back for
' duplicates or missing mandatory values, or had no parent. Partial summaries are merged with
' Combine, and ResultsTreatedCount totals the final outcomes. Message turns the nonzero counts
' into one text block with one sentence per line. MessageList is a string list that refuses
' repeated text and backs the summary's Messages.
Imports Act.Framework.ComponentModel

Public Class ImportSummary
#Region "Public Fields"
  Public Property ActIDsForFinalLookup As New List(Of Guid)
  ''' <summary>
  ''' Sums every final outcome: all created counts, updates, permanent duplicate skips and the error
  ''' list size. Deferred results, the CantImport counts and
  ''' ResultsPermanentlySkippedBecauseDontWantToImport are not included. Example: 2 contacts
  ''' created, 1 update and 3 errors give 6.
  ''' </summary>
  Public ReadOnly Property ResultsTreatedCount As Integer
    Get
      Return ContactRecordCreatedCount + CompanyRecordCreatedCount + GroupRecordCreatedCount + OpportunityRecordCreatedCount + CustomEntityRecordCreatedCount + RecordUpdatedCount + ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount + lstResultsNotImportedBecauseError.Count + NoteRecordCreatedCount + HistoryRecordCreatedCount + ActivityRecordCreatedCount
    End Get
  End Property
  ''' <summary>
  ''' Keyed by form result, so each result appears at most once; calling Add with the same key twice
  ''' throws, while the indexer replaces that result's Guid list.
  ''' </summary>
  Public Property ResultsTemporarilySkippedBecauseDuplicatesFound As New Dictionary(Of AutoForms.FormResult, List(Of Guid))
  Public Property ChildResultsWithoutParent As New List(Of AutoForms.FormResult)
  Public Property CantImportBecauseParentNotYetImportedCount As Integer
  ''' <summary>
  ''' Each deferred form result maps to its list of field descriptors, with the same
  ''' one-entry-per-key rule as the duplicate dictionary.
  ''' </summary>
  Public Property ResultsTemporarilySkippedBecauseMissingMandatoryValue As New Dictionary(Of AutoForms.FormResult, List(Of DBFieldDescriptor))
  Public Property CantImportBecauseAttachmentImportNotAllowedCount As Integer
  Public Property ContactRecordCreatedCount As Integer
  Public Property CompanyRecordCreatedCount As Integer
  Public Property GroupRecordCreatedCount As Integer
  Public Property OpportunityRecordCreatedCount As Integer
  Public Property CustomEntityRecordCreatedCount As Integer
  Public Property NoteRecordCreatedCount As Integer
  Public Property HistoryRecordCreatedCount As Integer
  Public Property ActivityRecordCreatedCount As Integer
  Public Property RecordUpdatedCount As Integer
  Public Property ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount As Integer
  Public Property ResultsPermanentlySkippedBecauseDontWantToImport As Integer
  Public Property lstResultsNotImportedBecauseError As New List(Of AutoForms.FormResult)
  ''' <summary>
  ''' Repeated message text is stored once, see MessageList.Add.
  ''' </summary>
  Public Property Messages As New MessageList
  Public Property lstValidationResultsNotImportedBecauseMissingRecord As New List(Of AutoForms.FormResult)
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' Adds the other summary's ID list, created counts, update count, permanent duplicate count and
  ''' error list into this one. The deferred dictionaries, the parentless and validation lists, the
  ''' CantImport counts, the don't-want-to-import count and Messages stay as they are. Merging a
  ''' summary into itself doubles its counts and lists.
  ''' </summary>
  Public Sub Combine(Sum As ImportSummary)
    ' ToArray copies the source items first, so Sum's list is only read. Duplicate Guids are
    ' appended as well, not filtered.
    ActIDsForFinalLookup.AddRange(Sum.ActIDsForFinalLookup.ToArray)
    ContactRecordCreatedCount += Sum.ContactRecordCreatedCount
    CompanyRecordCreatedCount += Sum.CompanyRecordCreatedCount
    GroupRecordCreatedCount += Sum.GroupRecordCreatedCount
    OpportunityRecordCreatedCount += Sum.OpportunityRecordCreatedCount
    CustomEntityRecordCreatedCount += Sum.CustomEntityRecordCreatedCount
    NoteRecordCreatedCount += Sum.NoteRecordCreatedCount
    HistoryRecordCreatedCount += Sum.HistoryRecordCreatedCount
    ActivityRecordCreatedCount += Sum.ActivityRecordCreatedCount
    RecordUpdatedCount += Sum.RecordUpdatedCount
    ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount += Sum.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount
    lstResultsNotImportedBecauseError.AddRange(Sum.lstResultsNotImportedBecauseError.ToArray)
  End Sub

  ''' <summary>
  ''' Builds one line for each nonzero outcome, each ending in vbCrLf, and returns them joined into
  ''' one string. When every count is zero, the result is an empty string.
  ''' </summary>
  Friend Function Message() As String
    Dim SumMsg As String
    Dim ContactImportCountMSG As String = Nothing
    Dim CompanyImportCountMSG As String = Nothing
    Dim GroupImportCountMSG As String = Nothing
    Dim OpportunityImportCountMSG As String = Nothing
    Dim CustomEntityImportCountMSG As String = Nothing
    Dim NoteImportCountMSG As String = Nothing
    Dim HistoryImportCountMSG As String = Nothing
    Dim ActivityImportCountMSG As String = Nothing
    Dim RecordUpdatedCountMSG As String = Nothing
    Dim lstResultsNotImportedBecauseDuplicateMSG As String = Nothing
    Dim lstResultsNotImportedBecauseErrorMSG As String = Nothing
    Dim lstValidationResultsNotImportedBecauseMissingRecordMSG As String = Nothing

    ' Each block runs only for a positive count and picks singular or plural by whether the count
    ' exceeds 1. For example, 1 gives "1 Contact was created successfully." and 3 gives "3
    ' Contacts were created successfully."
    If Me.ContactRecordCreatedCount > 0 Then
      ContactImportCountMSG = String.Format("{0} Contact{1} {2} created successfully.{3}",
                                           ContactRecordCreatedCount,
                                           IIf(ContactRecordCreatedCount > 1, "s", ""),
                                           IIf(ContactRecordCreatedCount > 1, "were", "was"),
                                           vbCrLf)
    End If
    If Me.CompanyRecordCreatedCount > 0 Then
      ' Irregular plural: 1 gives "Company" and 2 gives "Companies", and the same pattern is used
      ' for opportunities, histories and activities.
      CompanyImportCountMSG = String.Format("{0} Compan{1} {2} created successfully.{3}",
                                            Me.CompanyRecordCreatedCount,
                                            IIf(CompanyRecordCreatedCount > 1, "ies", "y"),
                                            IIf(CompanyRecordCreatedCount > 1, "were", "was"),
                                            vbCrLf)
    End If
    If Me.GroupRecordCreatedCount > 0 Then
      GroupImportCountMSG = String.Format("{0} Group{1} {2} created successfully.{3}",
                                          Me.GroupRecordCreatedCount,
                                          IIf(GroupRecordCreatedCount > 1, "s", ""),
                                          IIf(GroupRecordCreatedCount > 1, "were", "was"),
                                          vbCrLf)
    End If
    If Me.OpportunityRecordCreatedCount > 0 Then
      OpportunityImportCountMSG = String.Format("{0} Opportunit{1} {2} created successfully.{3}",
                                          Me.OpportunityRecordCreatedCount,
                                          IIf(Me.OpportunityRecordCreatedCount > 1, "ies", "y"),
                                          IIf(Me.OpportunityRecordCreatedCount > 1, "were", "was"),
                                          vbCrLf)
    End If
    If Me.RecordUpdatedCount > 0 Then
      RecordUpdatedCountMSG = String.Format("{0} Act! record{1} {2} updated successfully.{3}",
                                            Me.RecordUpdatedCount,
                                            IIf(RecordUpdatedCount > 1, "s", ""),
                                            IIf(RecordUpdatedCount > 1, "were", "was"),
                                            vbCrLf)
    End If
    If Me.CustomEntityRecordCreatedCount > 0 Then
      CustomEntityImportCountMSG = String.Format("{0} Act! custom record{1} {2} created successfully.{3}",
                                                 Me.CustomEntityRecordCreatedCount,
                                                 IIf(CustomEntityRecordCreatedCount > 1, "s", ""),
                                                 IIf(CustomEntityRecordCreatedCount > 1, "were", "was"),
                                                 vbCrLf)
    End If

    If Me.NoteRecordCreatedCount > 0 Then
      NoteImportCountMSG = String.Format("{0} Note{1} {2} created successfully.{3}",
                                         Me.NoteRecordCreatedCount,
                                         IIf(NoteRecordCreatedCount > 1, "s", ""),
                                         IIf(NoteRecordCreatedCount > 1, "were", "was"),
                                         vbCrLf)
    End If
    If Me.HistoryRecordCreatedCount > 0 Then
      HistoryImportCountMSG = String.Format("{0} Histor{1} {2} created successfully.{3}",
                                         Me.HistoryRecordCreatedCount,
                                         IIf(Me.HistoryRecordCreatedCount > 1, "ies", "y"),
                                         IIf(HistoryRecordCreatedCount > 1, "were", "was"),
                                         vbCrLf)
    End If
    If Me.ActivityRecordCreatedCount > 0 Then
      ActivityImportCountMSG = String.Format("{0} Activit{1} {2} created successfully.{3}",
                                         Me.ActivityRecordCreatedCount,
                                         IIf(ActivityRecordCreatedCount > 1, "ies", "y"),
                                         IIf(ActivityRecordCreatedCount > 1, "were", "was"),
                                         vbCrLf)
    End If

    If Me.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 0 Then
      lstResultsNotImportedBecauseDuplicateMSG = String.Format("{0} Form Result{1} {2} skipped after a duplicate was found.{3}",
                                                               Me.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount,
                                                               IIf(Me.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 1, "s", ""),
                                                               IIf(Me.ResultsPermanentlySkippedBecauseDuplicatesShouldBeSkippedCount > 1, "were", "was"),
                                                               vbCrLf)
    End If
    If Me.lstResultsNotImportedBecauseError.Count > 0 Then
      ' Only the noun changes with the count here, since "could not be imported" suits both
      ' singular and plural.
      lstResultsNotImportedBecauseErrorMSG = String.Format("{0} Form Result{1} could not be imported due to an error.{2}", Me.lstResultsNotImportedBecauseError.Count, IIf(lstResultsNotImportedBecauseError.Count > 1, "s", ""), vbCrLf)
    End If
    ' Messages left as Nothing format as empty text, so skipped counts leave no blank lines. This
    ' placeholder order, not the order in which the blocks run, sets the output order, so updates
    ' are listed before custom records.
    SumMsg = String.Format("{0}{1}{2}{3}{4}{5}{6}{7}{8}{9}{10}", ContactImportCountMSG, CompanyImportCountMSG, GroupImportCountMSG, OpportunityImportCountMSG, RecordUpdatedCountMSG, CustomEntityImportCountMSG, NoteImportCountMSG, HistoryImportCountMSG, ActivityImportCountMSG, lstResultsNotImportedBecauseDuplicateMSG, lstResultsNotImportedBecauseErrorMSG)

    Return SumMsg
  End Function
#End Region
End Class

''' <summary>
''' A list of strings that keeps only the first copy of each message text.
''' </summary>
Public Class MessageList
  Inherits List(Of String)

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Hides List.Add rather than overriding it, so the duplicate check applies only when called
  ''' through a MessageList reference. Contains compares whole strings case-sensitively and scans
  ''' the list, so the cost grows with its length.
  ''' </summary>
  Public Sub Add(Message As String)
    If Not Contains(Message) Then
      MyBase.Add(Message)
    End If
  End Sub
End Class
