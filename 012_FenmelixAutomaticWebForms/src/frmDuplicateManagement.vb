' Shows a dialog where the user decides what to do with a web form result whose data matches one
' or more existing ACT! records, and hands that decision back through ReturnedResult and
' ReturnedRecord. The constructor only stores its inputs. Load then turns the comma-separated
' field names into field descriptors, fetches the matching records sorted by them, and fills two
' lists: one with the matches and one with the form result's own values in the same columns. Load
' also asks the service for child form results; those children, or a parent link, decide whether a
' replacement record must be chosen before Do Not Import can finish. Each Close call here follows
' an assignment to ReturnedResult, and the compare and update paths hand the actual record merge
' to frmDetailsAndMergeOptions.
Imports Act.Framework.CustomEntities
Imports Act.Framework.MarketingJobs.DistributionLists
Imports Act.Framework.PrintJobs
Imports Act.Framework.RecordsetDefinitions
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.ManualEntities
Imports Act.Framework.SendJobs
Imports Act.Framework.Workflows
Imports Fenmelix.ACTExpo.ACTFunctions
Imports sd = System.Drawing

Public Class frmDuplicateManagement
    ''' <summary>
    ''' The form result under review; its FieldSchema and Data are read by position together, so
    ''' index i in one matches index i in the other.
    ''' </summary>
    Dim _afr As AutoForms.FormResult
    ''' <summary>
    ''' IDs of the existing records that were found to match; Load fetches them all at once.
    ''' </summary>
    Dim _lstRecordIDs As List(Of Guid)
    ''' <summary>
    ''' Comma-separated field names, resolved by GetDuplicateCheckFields; the first three resolved
    ''' ones become the visible columns.
    ''' </summary>
    Dim _DuplicateCheckFields As String
    Dim _tt As TableType
    Dim _ct As ACTExpo.CustomTable
    ''' <summary>
    ''' Untyped, so Count and indexing are late-bound and work on whatever list the matching manager
    ''' returns; rows in lvwDuplicates follow its order.
    ''' </summary>
    Dim lstDuplicateRecords
    ''' <summary>
    ''' Shown in any cell whose value is Nothing or an empty string, so a blank cell never appears.
    ''' </summary>
    Const EMPTY As String = "<empty>"
    Dim ChildrenResults As List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Default hint text, put back into lbIdentify when a replacement is unset.
    ''' </summary>
    Dim sLabel As String = "In case you don't want to import the form result and it is tied to other form results, select an item in the Duplicate List and click ""Set as replacement""."

    ''' <summary>
    ''' Set just before the form closes so the code that showed it can read the decision; closing
    ''' the window any other way sets neither this nor ReturnedRecord.
    ''' </summary>
    Friend ReturnedResult As ACTRecords.DuplicateTreatmentResult
    Friend ReturnedRecord As Object
    ''' <summary>
    ''' The row chosen as replacement, or Nothing when none is chosen; its Tag becomes
    ''' ReturnedRecord when Do Not Import is clicked.
    ''' </summary>
    Dim liIdentifiedAsReplacement As ListViewItem

    ''' <summary>
    ''' Nothing is looked up here; all loading waits for Load. RecordNumberIdentification is
    ''' appended to the caption in parentheses, e.g. a caption X with "12" becomes "X (12)".
    ''' </summary>
    Public Sub New(ByVal afr As AutoForms.FormResult, lst As List(Of Guid), DuplicateCheckFields As String, tt As TableType, ct As ACTExpo.CustomTable, RecordNumberIdentification As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _afr = afr
        _lstRecordIDs = lst
        _tt = tt
        _ct = ct
        _DuplicateCheckFields = DuplicateCheckFields
        Me.Text &= String.Format(" ({0})", RecordNumberIdentification)
    End Sub
    Private Sub frmDuplicate_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Let's start with that: We need to know the duplicate check fields
        Dim lstDuplicateCheckFields As List(Of Object) = GetDuplicateCheckFields(_DuplicateCheckFields, _tt, _ct)

        ' How many SortCriteria do we need?
        Dim lstSortCriteria(lstDuplicateCheckFields.Count - 1) As Act.Shared.Collections.SortCriteria
        ' One ascending SortCriteria per resolved field, in listed order. Each entry must be a
        ' PropertyDescriptor for the CType to succeed. With no resolved fields the upper bound is
        ' -1, so the array is empty.
        For iDescriptors As Integer = 0 To lstDuplicateCheckFields.Count - 1
            lstSortCriteria(iDescriptors) = New Act.Shared.Collections.SortCriteria(CType(lstDuplicateCheckFields(iDescriptors), System.ComponentModel.PropertyDescriptor), System.ComponentModel.ListSortDirection.Ascending)
        Next

        ' Company and custom-table lookups pass Nothing instead of the sort criteria, so only
        ' contacts, groups and opportunities come back sorted by the check fields.
        Select Case _tt
            Case TableType.tblContact
                lstDuplicateRecords = ACTAPPL.ActFramework.Contacts.GetContactsByID(lstSortCriteria, _lstRecordIDs.ToArray)
            Case TableType.tblCompany
                lstDuplicateRecords = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, _lstRecordIDs.ToArray)
            Case TableType.tblGroup
                lstDuplicateRecords = ACTAPPL.ActFramework.Groups.GetGroupsByID(lstSortCriteria, _lstRecordIDs.ToArray)
            Case TableType.tblOpportunity
                lstDuplicateRecords = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(lstSortCriteria, _lstRecordIDs.ToArray)
            Case TableType.tblCustomTable
                If _ct IsNot Nothing Then
                    lstDuplicateRecords = DirectCast(_ct.Manager, CustomEntityManager(Of CustomSubEntity)).GetCustomEntitiesByID(Nothing, _lstRecordIDs.ToArray)
                End If
        End Select

        ' The wording depends on one match versus several; e.g. 3 records gives "one of these 3
        ' records".
        If lstDuplicateRecords.Count = 1 Then
            lbWhichCouldBe.Text = "Which could be a duplicate of this record already in ACT!:"
        Else
            lbWhichCouldBe.Text = String.Format("Which could be a duplicate of one of these {0} records already in ACT!:", lstDuplicateRecords.count)
        End If

        ' Just to display something, and because it's not easy to understand columns which only Guids ... :
        If lstDuplicateCheckFields.Count > 2 Then
            lvwDuplicates.Columns(2).Text = lstDuplicateCheckFields(2).DisplayName
        Else
            lvwDuplicates.Columns(2).Text = ""
        End If
        If lstDuplicateCheckFields.Count > 1 Then
            lvwDuplicates.Columns(1).Text = lstDuplicateCheckFields(1).DisplayName
        Else
            lvwDuplicates.Columns(1).Text = ""
        End If
        If lstDuplicateCheckFields.Count > 0 Then
            lvwDuplicates.Columns(0).Text = lstDuplicateCheckFields(0).DisplayName
        Else
            lvwDuplicates.Columns(0).Text = ""
        End If
        ' lvwRecord copies the headers of lvwDuplicates so the form result lines up under the
        ' matches; indexes 0 to 2 require both views to have at least three columns.
        For iRecord = 0 To 2
            lvwRecord.Columns(iRecord).Text = lvwDuplicates.Columns(iRecord).Text
        Next

        ' Each match becomes one row: the first field is the item text, and fields two and three
        ' are subitems. Any resolved fields after the third are not shown. The record object
        ' travels in Tag, which Compare, Update and the replacement logic read back.
        For iRecord As Integer = 0 To lstDuplicateRecords.Count - 1
            ' For each duplicate found, we'll add a lvwitem to the duplicate check fields table 
            Dim lvi As ListViewItem = Nothing
            ' With no resolved fields the row still exists, with "<empty>" as its only text.
            If lstDuplicateCheckFields.Count > 0 AndAlso lstDuplicateCheckFields(0).GetValue(lstDuplicateRecords(iRecord)) IsNot Nothing Then
                Dim sFirstValue As String = Display.FormatFieldValueForDisplay(lstDuplicateCheckFields(0), lstDuplicateRecords(iRecord))
                lvi = New ListViewItem(sFirstValue)
            Else
                lvi = New ListViewItem(EMPTY)
            End If

            If lstDuplicateCheckFields.Count > 1 Then
                If lstDuplicateCheckFields(1).GetValue(lstDuplicateRecords(iRecord)) IsNot Nothing Then
                    Dim sFirstValue As String = Display.FormatFieldValueForDisplay(lstDuplicateCheckFields(1), lstDuplicateRecords(iRecord))
                    lvi.SubItems.Add(sFirstValue)
                Else
                    lvi.SubItems.Add(EMPTY)
                End If
            End If

            If lstDuplicateCheckFields.Count > 2 Then
                If lstDuplicateCheckFields(2).GetValue(lstDuplicateRecords(iRecord)) IsNot Nothing Then
                    Dim sFirstValue As String = Display.FormatFieldValueForDisplay(lstDuplicateCheckFields(2), lstDuplicateRecords(iRecord))
                    lvi.SubItems.Add(sFirstValue)
                Else
                    lvi.SubItems.Add(EMPTY)
                End If
            End If
            lvi.Tag = lstDuplicateRecords(iRecord)
            lvwDuplicates.Items.Add(lvi)
        Next

        ' Finally, we'll have also to mention the actual fields...
        ' Note: all fields should normally be textfields since everything
        ' will have been done within the formresult!
        Dim lvItemRecord As New ListViewItem
        ' Check fields are matched to the form schema by DisplayName, not by position. The first
        ' value found becomes the item text and later values become subitems. Because empty
        ' strings were already replaced by "<empty>", the text is set only once; e.g. City "" and
        ' Zip "0150" give "<empty>" then "0150". A check field with no schema field of that name
        ' adds no cell.
        For Each dfd In lstDuplicateCheckFields
            For iField As Integer = 0 To _afr.FieldSchema.Data.Count - 1
                If _afr.FieldSchema.Data(iField).DisplayName = dfd.DisplayName Then
                    Dim sFirstValue As String = Display.FormatValueForDisplay2(_afr.Data(iField).Value, _afr.FieldSchema.Data(iField).FieldType)
                    If sFirstValue = String.Empty Then
                        sFirstValue = EMPTY
                    End If
                    Try
                        If lvItemRecord.Text = String.Empty Then
                            lvItemRecord.Text = sFirstValue
                        Else
                            lvItemRecord.SubItems.Add(sFirstValue)
                        End If

                    Catch ex As Exception
                    End Try
                End If
            Next
        Next
        Try
            lvwRecord.Items.Add(lvItemRecord)
        Catch ex As Exception

        End Try


        ' We need to see whether one of these forms has children records...
        ' If they do, they might need to be updated as well...
        Try
            ' A failed call goes to TreatConnectionIssues and leaves ChildrenResults as Nothing,
            ' which the rest of the form treats the same as having no children.
            ChildrenResults = ServiceClient.GetFormResultChildrenResults(_afr.ID)
        Catch ex As Exception
            TreatConnectionIssues(ex)
        End Try


        ' The replacement button shows when this result has children or a non-empty parent link.
        ' It starts disabled, as do Update and Compare, until exactly one match is selected.
        lbIdentify.Visible = ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0
        btnReplacement.Visible = (ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0) OrElse (_afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ParentResultID <> String.Empty)
        btnReplacement.Enabled = False
        btnUpdateWithResult.Enabled = False
        btnCompare.Enabled = False
    End Sub

    Private Sub btnNoImport_Click(sender As System.Object, e As System.EventArgs) Handles btnNoImport.Click
        ' So here, what should we do if the user doesn't want to import this one and
        ' it has children resultsposting to it as well?

        ' Oooookay, so, there is really no need to update the records below...
        ' Because we simply _do not import_ what is below...

        ' Note also that it's possible that the user has identified something as its
        ' replacement: then we just stop and return results
        If ChildrenResults IsNot Nothing AndAlso ChildrenResults.Count > 0 Then
            ' No replacement chosen yet: frmIdentifyParentRecord must return OK for the result to
            ' end as NoImportEver. Any other answer turns the hint red, shows the replacement
            ' button and returns focus to the list so one can be picked.
            If liIdentifiedAsReplacement Is Nothing Then
                Dim frmIP As New frmIdentifyParentRecord()
                If frmIP.ShowDialog = Windows.Forms.DialogResult.OK AndAlso True Then
                    ' OK, let's get out and give the result back and not do anything further...
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver

                    Me.Close()
                Else
                    lbIdentify.ForeColor = Drawing.Color.Red
                    btnReplacement.Visible = True
                    lvwDuplicates.Focus()
                End If
            Else
                ' Replacement already selected btw...
                ' So, let's check also what we have to replace...
                ReturnedRecord = liIdentifiedAsReplacement.Tag
                ' The chosen replacement's record is returned alongside NoImportEver.
                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver

                Me.Close()
            End If
        Else
            ' A result that is itself a child (non-empty ParentResultID) goes through the same
            ' steps as one that has children.
            If _afr.RelationToParent IsNot Nothing AndAlso _afr.RelationToParent.ParentResultID <> String.Empty Then
                If liIdentifiedAsReplacement Is Nothing Then
                    Dim frmIP As New frmIdentifyParentRecord()
                    If frmIP.ShowDialog = Windows.Forms.DialogResult.OK AndAlso True Then
                        ' OK, let's get out and give the result back and not do anything further...
                        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver

                        Me.Close()
                    Else
                        lbIdentify.ForeColor = Drawing.Color.Red
                        btnReplacement.Visible = True
                        lvwDuplicates.Focus()
                    End If
                Else
                    ' Replacement already selected btw...
                    ' So, let's check also what we have to replace...
                    ReturnedRecord = liIdentifiedAsReplacement.Tag
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver

                    Me.Close()
                End If
            Else
                ' Here, there are not children records...
                ' So we'll simply NOT import...
                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnImportAnyway_Click(sender As System.Object, e As System.EventArgs) Handles btnImportAnyway.Click
        ' ReturnedRecord is not touched here, even if a replacement was chosen.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.ImportAnyway
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' NoDecision closes without deciding anything about the form result.
        ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
        Me.Close()
    End Sub

    ''' <summary>
    ''' btnReplacement shares this handler. Both branches need exactly one selected row. Setting
    ''' resets every row to regular font, bolds the selected one, remembers it and names it in the
    ''' hint by its first column. Unsetting clears the choice and restores sLabel.
    ''' </summary>
    Private Sub mnuIdentify_Click(sender As System.Object, e As System.EventArgs) Handles mnuIdentify.Click
        ' Set or unset is decided by the caption text, which MouseDown and a selection change keep in line with the
        ' selection. Any change to these literal captions must be made in every place they appear.
        If btnReplacement.Text = "Set as Replacement" Then
            If lvwDuplicates.SelectedItems.Count = 1 Then
                For Each li As ListViewItem In lvwDuplicates.Items
                    li.Font = New System.Drawing.Font(lvwDuplicates.Font, sd.FontStyle.Regular)
                Next
                lvwDuplicates.SelectedItems(0).Font = New System.Drawing.Font(lvwDuplicates.Font, sd.FontStyle.Bold)
                liIdentifiedAsReplacement = lvwDuplicates.SelectedItems(0)
                lbIdentify.Text = String.Format("{0} will serve as a Replacement Record if you click ""Do Not Import""", liIdentifiedAsReplacement.Text)
                mnuIdentify.Text = "Unset as Replacement"
                btnReplacement.Text = "Unset as Replacement"
            End If
        Else
            If lvwDuplicates.SelectedItems.Count = 1 Then
                For Each li As ListViewItem In lvwDuplicates.Items
                    li.Font = New System.Drawing.Font(lvwDuplicates.Font, sd.FontStyle.Regular)
                Next
                liIdentifiedAsReplacement = Nothing
                lbIdentify.Text = sLabel
                mnuIdentify.Text = "Set as Replacement"
                btnReplacement.Text = "Set as Replacement"
            End If

        End If
        lvwDuplicates.Focus()
    End Sub

    Private Sub lvwDuplicates_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwDuplicates.MouseDoubleClick
        ' Only a left double-click opens the comparison. Nothing is passed as arguments because
        ' btnCompare_Click reads only the selection.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCompare_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Keeps both captions in line with the selection: "Unset" only when the single selected row is
    ''' the stored replacement, "Set" otherwise; with zero or several rows selected nothing changes.
    ''' The arguments are never read, so SelectedIndexChanged calls it with Nothing to re-sync after
    ''' the selection has changed.
    ''' </summary>
    Private Sub lvwDuplicates_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwDuplicates.MouseDown
        If lvwDuplicates.SelectedItems.Count = 1 Then
            If liIdentifiedAsReplacement Is Nothing Then
                mnuIdentify.Text = "Set as Replacement"
                btnReplacement.Text = "Set as Replacement"
            Else
                If lvwDuplicates.SelectedItems(0) Is liIdentifiedAsReplacement Then
                    mnuIdentify.Text = "Unset as Replacement"
                    btnReplacement.Text = "Unset as Replacement"
                Else
                    mnuIdentify.Text = "Set as Replacement"
                    btnReplacement.Text = "Set as Replacement"
                End If
            End If
        End If
    End Sub

    Private Sub lvwDuplicates_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvwDuplicates.SelectedIndexChanged
        ' Every per-record action needs exactly one selected row, so selecting a second row
        ' disables them all again.
        mnuIdentify.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnReplacement.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnCompare.Enabled = lvwDuplicates.SelectedItems.Count = 1
        mnuUpdateWithResult.Enabled = lvwDuplicates.SelectedItems.Count = 1
        btnUpdateWithResult.Enabled = lvwDuplicates.SelectedItems.Count = 1
        lvwDuplicates_MouseDown(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the detailed comparison for the selected match. Only an OK from it carrying
    ''' NoDecision, UpdatedExisting or NoImportEver closes this form and passes that result on. Any
    ''' other result, or a non-OK close, keeps this form open. Only UpdatedExisting also returns the
    ''' record.
    ''' </summary>
    Private Sub btnCompare_Click(sender As System.Object, e As System.EventArgs) Handles btnCompare.Click
        If lvwDuplicates.SelectedItems.Count = 1 Then
            Dim lvi As ListViewItem = lvwDuplicates.SelectedItems(0)
            If lvi IsNot Nothing Then
                Dim Rec = lvi.Tag
                If Rec IsNot Nothing Then
                    Dim frmMerge As New frmDetailsAndMergeOptions(_afr, Rec, _tt, _ct, False)
                    If frmMerge.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Select Case frmMerge.ReturnedResult
                            Case ACTRecords.DuplicateTreatmentResult.NoDecision
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoDecision
                                Me.Close()
                            Case ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                                ReturnedRecord = Rec
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                                Me.Close()
                            Case ACTRecords.DuplicateTreatmentResult.NoImportEver
                                ReturnedResult = ACTRecords.DuplicateTreatmentResult.NoImportEver
                                Me.Close()
                        End Select

                    End If
                    ' Runs whether or not the comparison was accepted.
                    frmMerge.Dispose()


                End If
            End If
        End If
        lvwDuplicates.Focus()
    End Sub

    Private Sub btnReplacement_Click(sender As System.Object, e As System.EventArgs) Handles btnReplacement.Click
        mnuIdentify_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuUpdateRecord_Click(sender As System.Object, e As System.EventArgs) Handles mnuUpdateWithResult.Click
        If lvwDuplicates.SelectedItems.Count = 1 Then
            Dim lvi As ListViewItem = lvwDuplicates.SelectedItems(0)
            Dim Rec = lvi.Tag
            If Rec IsNot Nothing Then
                ' The confirmation names the row by its first column, and Button2 makes No the
                ' default so pressing Enter does not update.
                If MessageBox.Show(String.Format("Are you sure you want to update '{0}' with the form result? The form result will be flagged as imported and the Duplicate Management window will close.", lvwDuplicates.SelectedItems(0).SubItems(0).Text), PlugIn.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    Dim frmMerge As New frmDetailsAndMergeOptions(_afr, Rec, _tt, _ct, False)
                    ' The merge form is never shown: its Load handler is called directly to
                    ' prepare it, and then its ListView1 items are passed to UpdateRecord for the
                    ' selected record.
                    frmMerge.frmMerge_Load(Nothing, Nothing)
                    frmMerge.UpdateRecord(frmMerge.ListView1.Items)

                    ReturnedRecord = Rec
                    ReturnedResult = ACTRecords.DuplicateTreatmentResult.UpdatedExisting
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub btnUpdateWithResult_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateWithResult.Click
        ' The toolbar button shares the menu item's confirm-and-update path.
        mnuUpdateRecord_Click(Nothing, Nothing)
    End Sub
    ' I need to get the duplicate check fields (does that acutally differ according to
    ' the recordType? What a mess...

    Private Function GetDuplicateCheckFields(ByVal DuplicateCheckFields As String, tt As TableType, ct As ACTExpo.CustomTable) As List(Of Object)
        ' Well, we cannot rely on FIX fields anymore...
        ' So let's see whether they exist...
        Dim lstFields As New List(Of Object)
        ' Returns the resolved descriptors in the order listed. Names that cannot be resolved are
        ' dropped, so the list can be shorter than the names given, and an empty string gives an
        ' empty list. Split keeps surrounding spaces, so "Name, City" looks up " City".
        If Not DuplicateCheckFields = String.Empty Then
            Dim s() = DuplicateCheckFields.Split(","c)
            For i As Integer = 0 To s.GetUpperBound(0)
                ' Maybe the field has simply been arbitrarily renamed... then we
                ' cannot use it, but I presume neither would anyone later on once 
                ' trying to figure out what's in which record...
                Dim c As Object = Nothing
                Select Case tt
                    Case TableType.tblContact
                        Try
                            ' The name is first tried as a qualified field, e.g. "City" becomes
                            ' "Contact.City". If that throws, the descriptors are scanned for a
                            ' matching DisplayName, and the first match wins.
                            c = ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor("Contact." & s(i))
                        Catch ex As Exception
                            For Each dfd In ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
                                If dfd.DisplayName = s(i) Then
                                    c = dfd
                                    Exit For
                                End If
                            Next

                        End Try
                    Case TableType.tblCompany

                        Try
                            ' Same two-step lookup as contacts, with a "Company." prefix.
                            c = ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor("Company." & s(i))
                        Catch ex As Exception
                            For Each dfd In ACTAPPL.ActFramework.Companies.GetFieldDescriptors
                                If dfd.DisplayName = s(i) Then
                                    c = dfd
                                    Exit For
                                End If
                            Next

                        End Try
                    Case TableType.tblGroup
                        Try
                            ' Same two-step lookup, with a "Group." prefix.
                            c = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor("Group." & s(i))
                        Catch ex As Exception
                            For Each dfd In ACTAPPL.ActFramework.Groups.GetFieldDescriptors
                                If dfd.DisplayName = s(i) Then
                                    c = dfd
                                    Exit For
                                End If
                            Next

                        End Try
                    Case TableType.tblOpportunity
                        Try
                            c = ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptor("Opportunity." & s(i))
                            ' Unlike the other tables, the DisplayName scan also runs after the
                            ' qualified lookup succeeds, and it has no Exit For. A display-name
                            ' match therefore replaces the qualified result, and with several
                            ' matches the last one wins.
                            Dim l() As Act.Framework.ComponentModel.DBFieldDescriptor = DirectCast(ACTAPPL.ActFramework.Opportunities, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptors()
                            For Each dfd In l
                                If dfd.DisplayName = s(i) Then
                                    c = dfd
                                End If
                            Next

                        Catch ex As Exception
                            For Each dfd In DirectCast(ACTAPPL.ActFramework.Opportunities, Act.Framework.MutableEntities.MutableEntityManager).GetFieldDescriptors()
                                If dfd.DisplayName = s(i) Then
                                    c = dfd
                                    Exit For
                                End If
                            Next

                        End Try
                    Case TableType.tblCustomTable
                        Try
                            If ct IsNot Nothing Then
                                ' Only the custom table's own lookup is tried; a throw, or ct
                                ' being Nothing, leaves the name unresolved.
                                c = ct.GetFieldDescriptor(s(i))
                            End If
                        Catch ex As Exception

                        End Try

                End Select


                ' Unresolved names are left out rather than added as Nothing, so callers can use
                ' every entry without a null check.
                If c IsNot Nothing Then
                    lstFields.Add(c)
                End If
            Next
        End If
        Return lstFields
    End Function


End Class
