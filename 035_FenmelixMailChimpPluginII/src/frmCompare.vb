' Runs a step-by-step comparison between the e-mail addresses of an Act contact set and the
' members of a MailChimp list, then acts on the matches or on the difference. Tab P0 picks the
' list, and bwLoadItems fills every group and segment combo from it. P1 picks the two sources (the
' current lookup or an Act group, and the whole list, an interest group, a static segment or a
' saved segment). P2 picks the comparison, and one of three result tabs (PR1, PR2, PR3) runs the
' action on the addresses that InitializeEmails computes. The current* fields are set by the combo
' handlers and read by validation, label text, actions and FormClosing, which saves every choice
' to user settings so the next load can restore it.
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework
Imports Act.Shared.Collections
Imports Fenmelix.MailChimpConnectII.Lists
Imports Act.Shared
Imports Act.Framework.Contacts
Imports Windows = System.Windows

''' <summary>
''' Wizard state lives in the tab controls and in the current* fields below. Each field is assigned
''' only from its combo's SelectedIndexChanged handler, except currentList, which Tick may also
''' assign directly.
''' </summary>
Public Class frmCompare
    ''' <summary>
    ''' One-shot timer that delays filling the list combo until 500 ms after Load, so the form is
    ''' already on screen when the status form appears. It disables itself on its first tick.
    ''' </summary>
    Private WithEvents LoadingTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' MailChimp list chosen on P0. Every later step reads it: field map, e-mail field, groups,
    ''' segments and the batch operations. P0toP1 refuses to continue while it is Nothing.
    ''' </summary>
    Dim currentList As MailingList
    ''' <summary>
    ''' Act group for the "group" source on P1. P1toP2 requires it to be set and non-empty when
    ''' rbActGroup is checked.
    ''' </summary>
    Dim currentActGroup As Groups.Group
    ''' <summary>
    ''' Static segment used as the MailChimp source on P1, when rbStaticSegment is checked.
    ''' </summary>
    Dim currentStaticSegment As MailingStaticSegment
    Dim currentSavedSegment As MailingSavedSegment
    ''' <summary>
    ''' Interest group used as the MailChimp source on P1. It is saved and restored by its
    ''' GroupingID, not by a separate group id.
    ''' </summary>
    Dim currentMailingGroup As MailingGroup
    ''' <summary>
    ''' Optional interest group that PR2 exports into, used only when chkMailingGroupPR2 is checked.
    ''' </summary>
    Dim currentMailingGroupPR2 As MailingGroup
    ''' <summary>
    ''' Static segment that PR2 adds the newly subscribed contacts to, used only when chkSegmentPR2
    ''' is checked.
    ''' </summary>
    Dim currentSegmentPR2 As MailingStaticSegment
    ''' <summary>
    ''' Static segment that PR3 copies the MailChimp-only subscribers into.
    ''' </summary>
    Dim currentSegmentPR3 As MailingStaticSegment
    ''' <summary>
    ''' Status window shown and hidden with Toggle(True) and Toggle(False) around each slow step:
    ''' list load, item load, export, unsubscribe, delete and segment copy.
    ''' </summary>
    Dim statusForm As New FormWithStatusStrip(Me)

    ''' <summary>
    ''' Saves the wizard's choices as user-level settings on every close, including after an action
    ''' has run. Each radio group is stored as a code "0" to "3" that bwLoadItems_RunWorkerCompleted
    ''' reads back with CInt, so the codes here and the Case values there must stay in step.
    ''' </summary>
    Private Sub frmCompare_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'PREVIOUS COMPARISON PARAMETERS
        'P0
        If currentList IsNot Nothing Then
            ' When no list is selected, the previously saved list id is left untouched.
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_LISTID, currentList.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        End If

        'P1
        If rbCurrentLookup.Checked Then
            ' Code 0 is the current lookup and code 1 is the Act group, matching the first Select
            ' Case of the restore.
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_ACTOPTIONS, "0", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbActGroup.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_ACTOPTIONS, "1", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            If currentActGroup IsNot Nothing Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_ACTGROUPID, currentActGroup.ID.ToString, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            Else
                ' Removes any earlier group id, so that an empty group choice does not reselect an
                ' old group on the next load.
                ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_ACTGROUPID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            End If
        End If

        ' For the MailChimp source, only the id belonging to the chosen option is written and the
        ' other ids are deleted. The restore step therefore never finds a leftover id from another
        ' option.
        If rbAll.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_MCOPTIONS, "0", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_SAVEDSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_GROUPINGID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_STATICSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbMailingGroup.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_MCOPTIONS, "1", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ' If the group option is chosen without a group, the previously saved grouping id
            ' stays as it was.
            If currentMailingGroup IsNot Nothing Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_GROUPINGID, currentMailingGroup.GroupingID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            End If
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_STATICSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_SAVEDSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbStaticSegment.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_MCOPTIONS, "2", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            If currentStaticSegment IsNot Nothing Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_STATICSEGMENTID, currentStaticSegment.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            End If
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_GROUPINGID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_SAVEDSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbSavedSegment.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_MCOPTIONS, "3", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            If currentSavedSegment IsNot Nothing Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_SAVEDSEGMENTID, currentSavedSegment.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            End If
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_GROUPINGID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_STATICSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        End If

        'P2
        If rbBoth.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_TYPEOPTIONS, "0", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbInAct.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_TYPEOPTIONS, "1", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbInMC.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_TYPEOPTIONS, "2", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        End If

        'PR2 OPTIONS
        If rbCreateLookupPR2.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR2OPTIONS, "0", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbExportPR2.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR2OPTIONS, "1", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ' The checkbox states are stored as Boolean values and assigned straight back to
            ' Checked on restore.
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR2OPTIONS1, chkMailingGroupPR2.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR2OPTIONS2, chkSegmentPR2.Checked, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            ' The target ids are only refreshed while their checkbox is ticked. An unticked box
            ' keeps whatever id was saved before.
            If chkMailingGroupPR2.Checked Then
                If currentMailingGroupPR2 IsNot Nothing Then
                    ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_GROUPINGIDPR2, currentMailingGroupPR2.GroupingID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                Else
                    ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_GROUPINGIDPR2, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                End If
            End If

            If chkSegmentPR2.Checked Then
                If currentSegmentPR2 IsNot Nothing Then
                    ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_SEGMENTIDPR2, currentSegmentPR2.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                Else
                    ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_SEGMENTIDPR2, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                End If
            End If
        End If

        'PR3 OPTIONS
        If rbUnsubscribePR3.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR3OPTIONS, "0", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbDeletePR3.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR3OPTIONS, "1", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ElseIf rbCopyPR3.Checked Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_PR3OPTIONS, "2", Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            If currentSegmentPR3 IsNot Nothing Then
                ThisAddon.ApplicationSettings.SetSetting(AppSettings.COMPARE_SEGMENTIDPR3, currentSegmentPR3.Id, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            Else
                ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.COMPARE_SEGMENTIDPR3, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
            End If
        End If
    End Sub


#Region "FORM PROPERTIES"
    ''' <summary>
    ''' Load only sets the wait cursor and arms the one-shot timer. The lists are put into cboLists
    ''' later, in LoadingTimer_Tick.
    ''' </summary>
    Private Sub frmCompare_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The combo boxes are filled from bwLoadItems_DoWork through Invoke, on the UI thread.
        ' The switch is Shared, so it applies to every control in the process, not
        ' just this form.
        Control.CheckForIllegalCrossThreadCalls = False

        'START SHOWING FORM AND SETTING PARAMETERS
        Me.Cursor = Cursors.WaitCursor
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        ' LoadingTimer is declared WithEvents but has no Handles clause, so this AddHandler is
        ' what wires Tick.
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    ''' <summary>
    ''' Fills cboLists from mailingListsList and then preselects a list: first the one saved in user
    ''' settings, then the only item if there is just one. If mailingListsList is Nothing, the combo
    ''' stays empty and P0toP1 will stop at "select a list".
    ''' </summary>
    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        'SHOW THE LOADING FORM WHILE WE LOAD LISTS
        statusForm.Toggle(True)
        ' Disabling the timer first makes sure the tick, and so the fill, runs only once.
        CType(sender, Timer).Enabled = False
        If mailingListsList Is Nothing Then
            statusForm.Toggle(False)
            Exit Sub
        End If

        cboLists.Items.AddRange(mailingListsList.ToArray)
        ' Shows each MailingList by its Name property while the item itself stays the MailingList
        ' object.
        cboLists.DisplayMember = "Name"

        statusForm.Toggle(False)

        'SELECT PREVIOUS LIST
        Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_LISTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
        ' Looks for the saved list by Id. If the list no longer exists, nothing is selected.
        If temp <> String.Empty Then
            For Each item As MailingList In cboLists.Items
                If item.Id = temp Then
                    cboLists.SelectedItem = item
                    Exit For
                End If
            Next
        End If

        ' A single list is selected even if the saved id pointed elsewhere. currentList is also
        ' assigned directly, beside the SelectedIndexChanged handler.
        If cboLists.Items.Count = 1 Then
            'IF ONLY 1 LIST, SELECT IT BY DEFAULT
            cboLists.SelectedIndex = 0
            currentList = cboLists.SelectedItem
        End If
    End Sub
#End Region

#Region "NAVIGATION"
    ''' <summary>
    ''' Dispatches on the current tab. On the result tabs Next is disabled by P2toP3, so no branch
    ''' is needed for them.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If TabControl1.SelectedTab Is P0 Then
            P0toP1()
        ElseIf TabControl1.SelectedTab Is P1 Then
            P1toP2()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP3()
        End If
    End Sub

    ''' <summary>
    ''' Validates the list and starts the background load. The move to P1 happens only in
    ''' bwLoadItems_RunWorkerCompleted, after the combos are filled.
    ''' </summary>
    Private Sub P0toP1()
        ' RunWorkerAsync throws if the worker is still running, so repeated clicks during a load
        ' are ignored here.
        If bwLoadItems.IsBusy Then Exit Sub
        'LIST VALIDATION
        Dim fieldMapError As String = Nothing
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboLists.Focus()
            Exit Sub
        ElseIf Not currentList.ValidateFieldMap(fieldMapError) Then
            ' A missing field map gets a specific hint, while a map that exists but is invalid
            ' shows the validator's error text.
            If currentList.FieldMap Is Nothing Then
                MessageBox.Show("Before you can create campaigns for a list, you need to at least map the MailChimp Email field to a field of your ACT! database under Options>Field Maps.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, fieldMapError), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Exit Sub
        End If

        'VALIDATION OK, LET'S CONTINUE
        statusForm.Toggle(True)
        ' The status form shown here is hidden in RunWorkerCompleted, on success and on error
        ' alike.
        bwLoadItems.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Checks that each chosen source has its item selected, then moves to P2 and rewrites the P2
    ''' texts so each option reads as a sentence about the actual sources.
    ''' </summary>
    Private Sub P1toP2()

        'P1 VALIDATION
        If rbActGroup.Checked Then
            If currentActGroup Is Nothing Then
                MessageBox.Show("You need to select a group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboActGroups.Focus()
                Exit Sub
            ElseIf currentActGroup.GetContacts(Nothing).Count = 0 Then
                MessageBox.Show("This group is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cboActGroups.Focus()
                Exit Sub
            End If
        End If
        ' Each MailChimp option needs its own selection. The whole-list option needs nothing more
        ' than currentList.
        If rbMailingGroup.Checked AndAlso currentMailingGroup Is Nothing Then
            MessageBox.Show("You need to select a group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingGroups.Focus()
            Exit Sub
        End If
        If rbStaticSegment.Checked AndAlso currentStaticSegment Is Nothing Then
            MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboStaticSegments.Focus()
            Exit Sub
        End If
        If rbSavedSegment.Checked AndAlso currentSavedSegment Is Nothing Then
            MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboSavedSegments.Focus()
            Exit Sub
        End If

        'PAGE 1 VALIDATIONS OK!
        'MOVE TO PAGE 2
        TabControl1.SelectedTab = P2

        'SET SECOND PAGE TEXTS PROPERTIES

        If rbCurrentLookup.Checked Then
            ' rbBoth and rbInAct share the Act half of the sentence, and lbInMC carries the Act
            ' half negated.
            rbBoth.Text = "Records who are in the current lookup"
            rbInAct.Text = "Records who are in the current lookup"
            lbInMC.Text = "AND NOT in the current lookup"
            ' The MailChimp half follows the same option order as GetMailChimpItemEmails, so the
            ' wording names the source that is actually queried.
            If rbAll.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' list", currentList.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' list", currentList.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' list", currentList.Name)
            ElseIf rbMailingGroup.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' MailChimp group", currentMailingGroup.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' MailChimp group", currentMailingGroup.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' MailChimp group", currentMailingGroup.Name)
            ElseIf rbStaticSegment.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' segment", currentStaticSegment.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' segment", currentStaticSegment.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' segment", currentStaticSegment.Name)
            ElseIf rbSavedSegment.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' segment", currentSavedSegment.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' segment", currentSavedSegment.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' segment", currentSavedSegment.Name)
            End If
        ElseIf rbActGroup.Checked Then
            ' currentActGroup is non-Nothing here because the validation at the top returned when
            ' it was missing.
            rbBoth.Text = String.Format("Records who are in the '{0}' group", currentActGroup.Name)
            rbInAct.Text = String.Format("Records who are in the '{0}' group", currentActGroup.Name)
            lbInMC.Text = String.Format("AND NOT in the '{0}' group", currentActGroup.Name)
            If rbAll.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' list", currentList.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' list", currentList.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' list", currentList.Name)
            ElseIf rbMailingGroup.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' MailChimp group", currentMailingGroup.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' MailChimp group", currentMailingGroup.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' MailChimp group", currentMailingGroup.Name)
            ElseIf rbStaticSegment.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' segment", currentStaticSegment.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' segment", currentStaticSegment.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' segment", currentStaticSegment.Name)
            ElseIf rbSavedSegment.Checked Then
                lbBoth.Text = String.Format("AND in the '{0}' segment", currentSavedSegment.Name)
                lbInAct.Text = String.Format("AND NOT in the '{0}' segment", currentSavedSegment.Name)
                rbInMC.Text = String.Format("Records who are in the '{0}' segment", currentSavedSegment.Name)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Jumps to the result tab that matches the comparison: PR1 for both, PR2 for Act only, PR3 for
    ''' MailChimp only. Next is disabled because these are the last steps, and P3toP2 re-enables it.
    ''' </summary>
    Private Sub P2toP3()
        'MOVE TO PAGE 3
        If rbBoth.Checked Then
            TabControl1.SelectedTab = PR1
        ElseIf rbInAct.Checked Then
            TabControl1.SelectedTab = PR2
        ElseIf rbInMC.Checked Then
            TabControl1.SelectedTab = PR3
        End If
        btnNext.Enabled = False
    End Sub
#End Region

#Region "P0"
    Private Sub cboLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboLists.SelectedIndexChanged
        ' The cast gives Nothing when the selection is cleared, and P0toP1 then stops at its list
        ' check.
        currentList = CType(cboLists.SelectedItem, MailingList)
    End Sub
#End Region

#Region "P1"
    ''' <summary>
    ''' The whole body is sent to the UI thread through Invoke, so the worker thread only waits. An
    ''' exception thrown inside the delegate is rethrown here and reaches RunWorkerCompleted as
    ''' e.Error.
    ''' </summary>
    Private Sub bwLoadItems_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwLoadItems.DoWork
        Me.Invoke(New MethodInvoker(Sub()
                                        PopulateActGroupCombo(cboActGroups)
                                        ' The static segments are loaded into three separate
                                        ' combos (P1 source, PR2 target and PR3 target), so each
                                        ' keeps its own selection and current* field.
                                        PopulateStaticSegmentCombo(cboStaticSegments)
                                        PopulateStaticSegmentCombo(cboSegmentsPR2)
                                        PopulateStaticSegmentCombo(cboSegmentsPR3)
                                        PopulateSavedSegmentCombo(cboSavedSegments)
                                        PopulateMailingGroupCombo(cboMailingGroups)
                                        PopulateMailingGroupCombo(cboMailingGroupsPR2)
                                    End Sub))
    End Sub
    ''' <summary>
    ''' Binds the Act groups through DataSource. Setting SelectedIndex to -1 clears the selection
    ''' that the binding makes, so no group is preselected until the restore step.
    ''' </summary>
    Private Sub PopulateActGroupCombo(ByVal cbo As ComboBox)
        cbo.DataSource = Fenmelix.ACTExpo.ACTFunctions.GetGroupsSortedByName(Nothing)
        cbo.DisplayMember = "Name"
        cbo.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Clears the items first, so that going back to P0 and choosing another list does not mix in
    ''' the previous list's segments.
    ''' </summary>
    Private Sub PopulateStaticSegmentCombo(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        If currentList.StaticSegments.Count > 0 Then
            cbo.Items.AddRange(currentList.StaticSegments.ToArray)
        End If
        cbo.DisplayMember = "Name"
    End Sub

    ''' <summary>
    ''' Same pattern for saved segments. They are read from currentList.SavedSegments and shown by
    ''' Name.
    ''' </summary>
    Private Sub PopulateSavedSegmentCombo(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        If currentList.SavedSegments.Count > 0 Then
            cbo.Items.AddRange(currentList.SavedSegments.ToArray)
        End If
        cbo.DisplayMember = "Name"
    End Sub
    ''' <summary>
    ''' Same pattern for interest groups, read from currentList.Groups.
    ''' </summary>
    Private Sub PopulateMailingGroupCombo(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        If currentList.Groups.Count > 0 Then
            cbo.Items.AddRange(currentList.Groups.ToArray)
        End If
        cbo.DisplayMember = "Name"
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the load. On error it logs, reports and stays on P0. On success
    ''' it enables Previous, shows P1 and restores the choices saved by FormClosing.
    ''' </summary>
    Private Sub bwLoadItems_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwLoadItems.RunWorkerCompleted
        statusForm.Toggle(False)
        If e.Error IsNot Nothing Then
            TraceLog.Write(e.Error.ToString)
            MessageBox.Show(String.Format("Unable to load the items of the '{0}' list.", currentList.Name), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        btnPrevious.Enabled = True
        TabControl1.SelectedTab = P1

        ' Puts the list name into the whole-list option, for example "All subscribers of the
        ' 'News' list.".
        rbAll.Text = String.Format("All subscribers of the '{0}' list.", currentList.Name)

        'RESTORE PREVIOUS PARAMETERS
        'P1
        Select Case CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_ACTOPTIONS, Fenmelix.ACTExpo.ApplicationSettings.Location.USER))
            Case 0
                rbCurrentLookup.Checked = True
            Case 1
                rbActGroup.Checked = True
                Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_ACTGROUPID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                ' Selecting the saved group also fires cboActGroups_SelectedIndexChanged, which
                ' sets currentActGroup.
                SelectGroupInGroupCombo(temp, cboActGroups)
        End Select

        Select Case CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_MCOPTIONS, Fenmelix.ACTExpo.ApplicationSettings.Location.USER))
            Case 0
                rbAll.Checked = True
            Case 1
                rbMailingGroup.Checked = True
                Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_GROUPINGID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                ' The saved value is a GroupingID, matched by SelectMailingGroupInCbo against each
                ' group's GroupingID.
                SelectMailingGroupInCbo(temp, cboMailingGroups)
            Case 2
                rbStaticSegment.Checked = True
                Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_STATICSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                SelectStaticSegmentInCbo(temp, cboStaticSegments)
            Case 3
                rbSavedSegment.Checked = True
                Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_SAVEDSEGMENTID, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                SelectSavedSegmentInCbo(temp, cboSavedSegments)
        End Select

        'P2
        Select Case CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_TYPEOPTIONS, Fenmelix.ACTExpo.ApplicationSettings.Location.USER))
            Case 0
                rbBoth.Checked = True
            Case 1
                rbInAct.Checked = True
            Case 2
                rbInMC.Checked = True
        End Select

        'PR2 OPTIONS
        Select Case CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_PR2OPTIONS, Fenmelix.ACTExpo.ApplicationSettings.Location.USER))
            Case 0
                rbCreateLookupPR2.Checked = True
            Case 1
                rbExportPR2.Checked = True
                ' The stored Boolean comes back as a setting value and is converted on assignment.
                ' Ticking the box also fires chkMailingGroupPR2_CheckedChanged, which keeps
                ' rbExportPR2 checked.
                chkMailingGroupPR2.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_PR2OPTIONS1, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                If chkMailingGroupPR2.Checked Then
                    Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_GROUPINGIDPR2, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                    ' The PR2 group is restored only when its box was saved as ticked, the same
                    ' condition under which FormClosing saved its id.
                    SelectMailingGroupInCbo(temp, cboMailingGroupsPR2)
                End If
                chkSegmentPR2.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_PR2OPTIONS2, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                If chkSegmentPR2.Checked Then
                    Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_SEGMENTIDPR2, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                    SelectStaticSegmentInCbo(temp, cboSegmentsPR2)
                End If
        End Select

        'PR3 OPTIONS
        Select Case CInt(ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_PR3OPTIONS, Fenmelix.ACTExpo.ApplicationSettings.Location.USER))
            Case 0
                rbUnsubscribePR3.Checked = True
            Case 1
                rbDeletePR3.Checked = True
            Case 2
                rbCopyPR3.Checked = True
                Dim temp As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.COMPARE_SEGMENTIDPR3, Fenmelix.ACTExpo.ApplicationSettings.Location.USER)
                SelectStaticSegmentInCbo(temp, cboSegmentsPR3)
        End Select

    End Sub

    ''' <summary>
    ''' Linear search by Id. A match sets SelectedItem, which fires the combo's SelectedIndexChanged
    ''' handler, so the matching current* field and radio or checkbox are updated too. No match, or
    ''' an empty id, leaves the selection unchanged.
    ''' </summary>
    Private Sub SelectStaticSegmentInCbo(ByVal segmentId As String, ByVal cbo As ComboBox)
        If segmentId <> String.Empty Then
            For Each item As MailingStaticSegment In cbo.Items
                If item.Id = segmentId Then
                    cbo.SelectedItem = item
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same search over saved segments, used only for cboSavedSegments.
    ''' </summary>
    Private Sub SelectSavedSegmentInCbo(ByVal segmentId As String, ByVal cbo As ComboBox)
        If segmentId <> String.Empty Then
            For Each item As MailingSavedSegment In cbo.Items
                If item.Id = segmentId Then
                    cbo.SelectedItem = item
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Matches on GroupingID because that is the value FormClosing stores for both the P1 group and
    ''' the PR2 group.
    ''' </summary>
    Private Sub SelectMailingGroupInCbo(ByVal groupingId As String, ByVal cbo As ComboBox)
        If groupingId <> String.Empty Then
            For Each item As MailingGroup In cbo.Items
                If item.GroupingID = groupingId Then
                    cbo.SelectedItem = item
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Looks the group up again through the Act framework by its Guid. New Guid throws a
    ''' FormatException for a string that is not in Guid format. No match leaves the combo
    ''' unselected.
    ''' </summary>
    Private Sub SelectGroupInGroupCombo(ByVal actGroupId As String, ByVal cbo As ComboBox)
        If actGroupId <> String.Empty Then
            Dim tempGroup As Groups.GroupList = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, New List(Of Guid) From {New Guid(actGroupId)}.ToArray)
            If tempGroup.Count > 0 Then
                cbo.SelectedItem = tempGroup.Item(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picking a group also checks its option button, so the user need not click both. A cleared
    ''' selection sets the field to Nothing but leaves the radio checked, and P1toP2 then asks for a
    ''' group.
    ''' </summary>
    Private Sub cboMailingGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingGroups.SelectedIndexChanged
        currentMailingGroup = cboMailingGroups.SelectedItem
        If currentMailingGroup IsNot Nothing Then
            rbMailingGroup.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the Act group: picking one checks rbActGroup.
    ''' </summary>
    Private Sub cboActGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActGroups.SelectedIndexChanged
        currentActGroup = cboActGroups.SelectedItem
        If currentActGroup IsNot Nothing Then
            rbActGroup.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the static segment source.
    ''' </summary>
    Private Sub cboSegments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStaticSegments.SelectedIndexChanged
        currentStaticSegment = cboStaticSegments.SelectedItem
        If currentStaticSegment IsNot Nothing Then
            rbStaticSegment.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the saved segment source.
    ''' </summary>
    Private Sub cboSavedSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        currentSavedSegment = cboSavedSegments.SelectedItem
        If currentSavedSegment IsNot Nothing Then
            rbSavedSegment.Checked = True
        End If
    End Sub
#End Region

#Region "PR2"
    ''' <summary>
    ''' Picking a PR2 group ticks its checkbox, whose own handler then checks rbExportPR2, so one
    ''' click selects the whole export path.
    ''' </summary>
    Private Sub cboMailingGroupsPR2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMailingGroupsPR2.SelectedIndexChanged
        currentMailingGroupPR2 = cboMailingGroupsPR2.SelectedItem
        If currentMailingGroupPR2 IsNot Nothing Then
            chkMailingGroupPR2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same chain for the PR2 segment: the combo ticks chkSegmentPR2, which checks rbExportPR2.
    ''' </summary>
    Private Sub cboSegmentsPR2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSegmentsPR2.SelectedIndexChanged
        currentSegmentPR2 = cboSegmentsPR2.SelectedItem
        If currentSegmentPR2 IsNot Nothing Then
            chkSegmentPR2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Ticking an export option implies export. Unticking leaves the radio choice alone.
    ''' </summary>
    Private Sub chkMailingGroupPR2_CheckedChanged(sender As Object, e As EventArgs) Handles chkMailingGroupPR2.CheckedChanged
        If chkMailingGroupPR2.Checked Then
            rbExportPR2.Checked = True
        End If
    End Sub

    Private Sub chkSegmentPR2_CheckedChanged(sender As Object, e As EventArgs) Handles chkSegmentPR2.CheckedChanged
        If chkSegmentPR2.Checked Then
            rbExportPR2.Checked = True
        End If
    End Sub
#End Region

#Region "PR3"
    Private Sub cboSegmentsPR3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSegmentsPR3.SelectedIndexChanged
        currentSegmentPR3 = cboSegmentsPR3.SelectedItem
        If currentSegmentPR3 IsNot Nothing Then
            rbCopyPR3.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio losing the check as well as the one gaining it, so only
    ''' the newly checked radio sets the button text.
    ''' </summary>
    Private Sub rbUnsubscribePR3_CheckedChanged(sender As Object, e As EventArgs) Handles rbUnsubscribePR3.CheckedChanged
        If rbUnsubscribePR3.Checked Then
            btnActionPR3.Text = "Unsubscribe"
        End If
    End Sub

    Private Sub rbDeletePR3_CheckedChanged(sender As Object, e As EventArgs) Handles rbDeletePR3.CheckedChanged
        If rbDeletePR3.Checked Then
            btnActionPR3.Text = "Delete"
        End If
    End Sub

    ''' <summary>
    ''' This handler is wired to rbCopyPR3, and the button reads "Move" for that option.
    ''' </summary>
    Private Sub rbMovePR3_CheckedChanged(sender As Object, e As EventArgs) Handles rbCopyPR3.CheckedChanged
        If rbCopyPR3.Checked Then
            btnActionPR3.Text = "Move"
        End If
    End Sub
#End Region

#Region "PR2"
    Private Sub rbCreateLookupPR2_CheckedChanged(sender As Object, e As EventArgs) Handles rbCreateLookupPR2.CheckedChanged
        If rbCreateLookupPR2.Checked Then
            btnActionPR2.Text = "Create Lookup"
        End If
    End Sub

    Private Sub rbExportPR2_CheckedChanged(sender As Object, e As EventArgs) Handles rbExportPR2.CheckedChanged
        If rbExportPR2.Checked Then
            btnActionPR2.Text = "Export"
        End If
    End Sub
#End Region


    ''' <summary>
    ''' P1 and P2 step back one tab. Every other tab reached with Previous enabled is a result tab,
    ''' which returns to P2. Previous is disabled by P1toP0 and re-enabled only after a successful
    ''' item load.
    ''' </summary>
    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click

        If TabControl1.SelectedTab Is P1 Then
            P1toP0()
        ElseIf TabControl1.SelectedTab Is P2 Then
            P2toP1()
        Else
            P3toP2()
        End If

    End Sub

    ''' <summary>
    ''' The loaded combos are kept. The next P0toP1 reloads them from whatever list is then
    ''' selected.
    ''' </summary>
    Private Sub P1toP0()
        TabControl1.SelectedTab = P0
        btnPrevious.Enabled = False
    End Sub

    Private Sub P2toP1()
        'DO NOTHING SPECIAL, JUST NAVIGATE BACK
        TabControl1.SelectedTab = P1
    End Sub
    ''' <summary>
    ''' Re-enables Next, which P2toP3 disabled on entering a result tab.
    ''' </summary>
    Private Sub P3toP2()
        TabControl1.SelectedTab = P2
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Action for "in both": takes the matching addresses and turns them back into Act contacts
    ''' through currentList.GetContactList. The user picks a lookup in frmSelectLookup, and the
    ''' final contact list is shown. DialogResult is set to OK even when the lookup dialog is
    ''' cancelled, which closes this form when it is shown as a dialog.
    ''' </summary>
    Private Sub btnActionPR1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActionPR1.Click
        Dim emailList As List(Of String) = Nothing

        If InitializeEmails(emailList) Then
            'SHOW MESSAGE IF NO CONTACTS
            If emailList.Count = 0 Then
                MessageBox.Show("No contact were found to match the selected criterias!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'CONTACTS FOUND. CONTINUE
            Dim actContactList As Act.Framework.Contacts.ContactList = currentList.GetContactList(emailList)
            Dim selectLookup As New frmSelectLookup
            If selectLookup.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim resultList As Act.Framework.Contacts.ContactList = GetFinalContactList(actContactList, selectLookup.ReturnedLookup)
                DisplayContactList(resultList)
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Action for "only in Act": either shows the contacts as a lookup, or subscribes them to
    ''' currentList, optionally into one interest group and then into one static segment. The status
    ''' form is shown while the e-mails are computed.
    ''' </summary>
    Private Sub btnActionPR2_Click(sender As Object, e As EventArgs) Handles btnActionPR2.Click
        Dim emailList As List(Of String) = Nothing
        statusForm.Toggle(True)
        If InitializeEmails(emailList) Then

            statusForm.Toggle(False)
            'SHOW MESSAGE IF NO CONTACTS
            If emailList.Count = 0 Then
                MessageBox.Show("No contact were found to match the selected criterias!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'CONTACTS FOUND. LET'S CONTINUE
            Dim actContactList = currentList.GetContactList(emailList)

            ' The lookup path sets DialogResult to OK only when a lookup was chosen, so cancelling
            ' frmSelectLookup leaves the form open.
            If rbCreateLookupPR2.Checked Then

                Dim selectLookup As New frmSelectLookup
                If selectLookup.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim resultList As Act.Framework.Contacts.ContactList = GetFinalContactList(actContactList, selectLookup.ReturnedLookup)
                    DisplayContactList(resultList)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            ElseIf rbExportPR2.Checked Then
                ' The export targets are validated only after the e-mails are computed, and only
                ' for the boxes that are ticked.
                If chkMailingGroupPR2.Checked AndAlso currentMailingGroupPR2 Is Nothing Then
                    MessageBox.Show("You need to select a MailChimp group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboMailingGroupsPR2.Focus()
                    Exit Sub
                End If
                If chkSegmentPR2.Checked AndAlso currentSegmentPR2 Is Nothing Then
                    MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboSegmentsPR2.Focus()
                    Exit Sub
                End If
                ' The question defaults to No (Button2). For example, 1 address gives "1 contact
                ' will be added" and 5 give "5 contacts will be added".
                If MessageBox.Show(String.Format("{0} contact{1} will be added to your MailChimp List. Are you sure you want to continue?", emailList.Count, IIf(emailList.Count > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                statusForm.Toggle(True)
                Dim mailingContacts As New List(Of MailingContact)
                For Each actContact As Act.Framework.Contacts.Contact In actContactList
                    ' Each Act contact is wrapped as a MailingContact built against currentList
                    ' before the batch subscribe.
                    mailingContacts.Add(New MailingContact(actContact, currentList))
                Next

                ' The group list is empty or holds the single PR2 group, depending on the
                ' checkbox.
                Dim mailingGroups As New List(Of MailingGroup)
                If chkMailingGroupPR2.Checked Then
                    mailingGroups.Add(currentMailingGroupPR2)
                End If

                Dim result As BatchSubscribeResult = currentList.AddMailingContacts(mailingContacts, mailingGroups, False)
                statusForm.Toggle(False)

                ' A Nothing result is a failure of the batch call itself. Its details come from
                ' currentList.LastExceptions.
                If result IsNot Nothing Then

                    ' Only contacts reported in result.Adds are added to the segment. The segment
                    ' step is skipped when nothing was added.
                    If chkSegmentPR2.Checked AndAlso result.AddCount > 0 Then
                        statusForm.Toggle(True)
                        Dim tempResult As StaticSegmentMembersAddResult = currentSegmentPR2.AddMailingContacts(result.Adds)
                        statusForm.Toggle(False)

                        If tempResult IsNot Nothing Then
                            If tempResult.Errors.Count = 0 Then
                                DisplayExportSuccessResults(result, actContactList, currentList)
                                ' A full success returns before the Cancel below, so the form
                                ' stays open after a successful export.
                                Exit Sub
                            Else
                                ' Each segment error is traced with the address, the segment and
                                ' the message before the summary is shown.
                                For Each tempItem As ListError In tempResult.Errors
                                    TraceLog.Write(String.Format("error adding {0} to the '{1}' segment: {2}", tempItem.Email.Email, currentSegmentPR2.Name, tempItem.ErrorMessage))
                                Next
                                Dim temp As String = String.Format("{0} exported contact{1} could not be added to the '{2}' segment.", tempResult.Errors.Count, IIf(tempResult.Errors.Count > 1, "s", ""), currentSegmentPR2.Name)

                                LogAndDisplayError(currentSegmentPR2.LastExceptions, temp)
                            End If
                        Else
                            ' A Nothing segment result still reports the list export first, then
                            ' the segment failure from currentSegmentPR2.LastExceptions.
                            DisplayExportSuccessResults(result, actContactList, currentList)
                            Dim temp As String = String.Format("Exported contacts could not be added to the '{0}' segment.", currentSegmentPR2.Name)
                            LogAndDisplayError(currentSegmentPR2.LastExceptions, temp)
                        End If
                    Else
                        DisplayExportSuccessResults(result, actContactList, currentList)
                        Exit Sub
                    End If
                Else
                    'error creating contacts. display message and logs
                    Dim temp As String = String.Format("Unable to export the contacts to the '{0}' list!", currentList.Name)
                    LogAndDisplayError(currentList.LastExceptions, temp)
                End If

                ' Reached only after a segment error or an export failure, and closes the form
                ' when it is shown as a dialog.
                Me.DialogResult = DialogResult.Cancel
            End If

        End If
    End Sub

    ''' <summary>
    ''' Compares the number added with the number of Act contacts exported. When they are equal it
    ''' reports full success. Otherwise it stores the errors, the list and the contacts in the log*
    ''' variables that OpenErrorWindow reads, and offers that window. For example, 10 contacts with
    ''' 8 added and 2 errors give a summary with counts 8 and 2 and a Yes/No prompt for details.
    ''' </summary>
    Private Sub DisplayExportSuccessResults(ByVal exportResult As BatchSubscribeResult, ByVal actContactList As Act.Framework.Contacts.ContactList, ByVal currentList As MailingList)
        If exportResult.AddCount = actContactList.Count Then
            MessageBox.Show("All contacts were exported successfully.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            If exportResult.Errors.Count > 0 Then
                logErrors = exportResult.Errors
                ' The parameter currentList hides the field, so Me selects the form's list
                ' explicitly. Here the two refer to the same list, since the caller passes the
                ' field.
                logCurrentList = Me.currentList
                logContactList = actContactList
            End If
            Dim temp As String = String.Format("{0} contact{1} were exported successfully. {2} contact{3} could not be exported.", exportResult.AddCount, GetPlural(exportResult.AddCount), exportResult.ErrorCount, GetPlural(exportResult.ErrorCount))
            ' The details prompt appears only when errors are both counted and present. Otherwise
            ' the summary is shown as a plain error box.
            If exportResult.ErrorCount > 0 AndAlso exportResult.Errors IsNot Nothing Then
                If MessageBox.Show(String.Format("{0} Do you want to see more details?", temp), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    OpenErrorWindow()
                End If
            Else
                MessageBox.Show(temp, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Action for "only in MailChimp": the addresses are unsubscribed from currentList, deleted
    ''' from it, or copied into the PR3 static segment. Each action asks a confirmation that
    ''' defaults to No. Any path that gets past the confirmation ends by closing the form with
    ''' Cancel, whatever the outcome.
    ''' </summary>
    Private Sub btnActionPR3_Click(sender As Object, e As EventArgs) Handles btnActionPR3.Click
        Dim emailList As List(Of String) = Nothing

        If InitializeEmails(emailList) Then
            If emailList.Count = 0 Then
                MessageBox.Show("No MailChimp subscribers were found to match the selected criterias!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            'MAILCHIMP CONTACTS SELECTED, LET'S CONTINUE
            If rbUnsubscribePR3.Checked Then
                If MessageBox.Show(String.Format("{0} subscriber{1} will be unsubscribed from your '{2}' list. Are you sure you want to continue?", emailList.Count, GetPlural(emailList.Count), currentList.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                statusForm.Toggle(True)
                ' Delete also returns a BatchUnsubscribeResult, so both branches report success
                ' and error counts the same way.
                Dim result As BatchUnsubscribeResult = currentList.UnsubscribeEmails(emailList)
                statusForm.Toggle(False)

                If result IsNot Nothing Then
                    If result.ErrorCount = 0 Then
                        DisplaySuccessMessage(String.Format("All selected subscribers were unsubscribed successfully from the '{0}' list.", currentList.Name))
                    Else
                        For Each errorItem As ListError In result.Errors
                            TraceLog.Write(String.Format("error unsubscribing {0} from {1}: {2}", errorItem.Email.Email, currentList.Name, errorItem.ErrorMessage))
                        Next
                        ' Partial failure: each error is traced first, then the success and error
                        ' counts are shown together with currentList.LastExceptions.
                        Dim temp As String = String.Format("{0} subscriber{1} were unsubscribed successfully but {2} subscriber{3} could not be unsubscribed from the '{4}' list!", result.SuccessCount, GetPlural(result.SuccessCount), result.ErrorCount, GetPlural(result.ErrorCount), currentList.Name)
                        LogAndDisplayError(currentList.LastExceptions, temp)
                    End If
                Else
                    'TECHNICAL FAILURE
                    LogAndDisplayError(currentList.LastExceptions, String.Format("Unable to unsubscribe the selected subscribers from the '{0}' list!", currentList.Name))
                End If
            ElseIf rbDeletePR3.Checked Then
                If MessageBox.Show(String.Format("{0} subscriber{1} will be deleted from your '{2}' list. Are you sure you want to continue?", emailList.Count, GetPlural(emailList.Count), currentList.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                statusForm.Toggle(True)
                Dim result As BatchUnsubscribeResult = currentList.DeleteEmails(emailList)
                statusForm.Toggle(False)

                If result IsNot Nothing Then
                    If result.ErrorCount = 0 Then
                        DisplaySuccessMessage("All selected subscribers were deleted successfully.")
                    Else
                        For Each errorItem As ListError In result.Errors
                            TraceLog.Write(String.Format("error deleting {0} from {1}: {2}", errorItem.Email.Email, currentList.Name, errorItem.ErrorMessage))
                        Next
                        Dim temp As String = String.Format("{0} subscriber{1} were deleted successfully but {2} subscriber{3} could not be deleted!", result.SuccessCount, GetPlural(result.SuccessCount), result.ErrorCount, GetPlural(result.ErrorCount))
                        LogAndDisplayError(currentList.LastExceptions, temp)
                    End If
                Else
                    'TECHNICAL FAILURE
                    LogAndDisplayError(currentList.LastExceptions, "Unable to delete the selected subscribers from MailChimp!")
                End If

            ElseIf rbCopyPR3.Checked Then
                ' A segment is only required for the copy action, so it is checked here rather
                ' than on P2.
                If currentSegmentPR3 Is Nothing Then
                    MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cboSegmentsPR3.Focus()
                    Exit Sub
                End If
                If MessageBox.Show(String.Format("{0} subscriber{1} will be copied to the '{2}' static segment. Are you sure you want to continue?", emailList.Count, IIf(emailList.Count > 1, "s", ""), currentSegmentPR3.Name), ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                statusForm.Toggle(True)
                ' The raw MailChimp addresses go to the segment directly. PR2, by contrast, passes
                ' result.Adds from the subscribe call.
                Dim result As StaticSegmentMembersAddResult = currentSegmentPR3.AddMailingContacts(emailList)
                statusForm.Toggle(False)

                If result IsNot Nothing Then
                    If result.Errors.Count = 0 Then
                        DisplaySuccessMessage(String.Format("All selected subscribers were copied successfully to the '{0}' segment!", currentSegmentPR3.Name))
                    Else
                        For Each errorItem As ListError In result.Errors
                            TraceLog.Write(String.Format("error copying {0} to the '{1}' segment: {2}", errorItem.Email.Email, currentSegmentPR3.Name, errorItem.ErrorMessage))
                        Next
                        ' The segment name is placeholder {4} although it comes first in the text.
                        ' For example, 3 copied and 1 failed into "VIP" reads "3 subscribers were
                        ' copied successfully to the 'VIP' segment but 1 subscriber could not be
                        ' copied!", assuming the usual plural suffix.
                        Dim temp As String = String.Format("{0} subscriber{1} were copied successfully  to the '{4}' segment but {2} subscriber{3} could not be copied!", result.successCount, GetPlural(result.successCount), result.Errors.Count, GetPlural(result.Errors.Count), currentSegmentPR3.Name)
                        LogAndDisplayError(currentSegmentPR3.LastExceptions, temp)
                    End If
                Else
                    'TECHNICAL FAILURE
                    LogAndDisplayError(currentSegmentPR3.LastExceptions, String.Format("Unable to copy the selected subscribers to the '{0}' segment!", currentSegmentPR3.Name))
                End If

            End If
            ' Runs whether the action succeeded, partly failed or failed outright. Only a No at
            ' the confirmation avoids it.
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Builds both address sets and applies the comparison chosen on P2, returning the result
    ''' through emailList. False means the caller should stop because an error or emptiness message
    ''' has already been shown. True means emailList holds the result, which may be empty.
    ''' </summary>
    Private Function InitializeEmails(ByRef emailList As List(Of String)) As Boolean

        'GET ACT ! ITEMS EMAIL LIST
        Dim actItemEmails As List(Of String) = GetActItemEmails()

        ' An empty MailChimp source is fatal except for "only in Act". There it simply means every
        ' Act address qualifies; for example, an empty segment makes the result equal to all Act
        ' addresses.
        Dim displayEmptyMCList As Boolean = Not rbInAct.Checked
        Dim mailChimpItemEmails As List(Of String) = GetMailChimpItemEmails(displayEmptyMCList)

        ' Nothing from GetMailChimpItemEmails means its error has already been shown. This adds a
        ' general message built from currentList.LastExceptions.
        If mailChimpItemEmails Is Nothing Then
            'error retrieving the mailchimp items
            Dim temp As String = "Unable to get the e-mails from MailChimp."
            LogAndDisplayError(currentList.LastExceptions, temp)
            Return False
        ElseIf mailChimpItemEmails.Count = 0 AndAlso displayEmptyMCList Then
            'the mailchimp items list is empty (message is displayed in GetMailChimpItemEmails sub)
            Return False
        End If

        ' The Act side must be non-empty for every comparison, including "only in MailChimp".
        If actItemEmails.Count = 0 Then
            MessageBox.Show("None of the members of the selected group have e-mail!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'COMPUTE RESULTS
        If rbBoth.Checked Then
            emailList = GetEmailsInBothLists(actItemEmails, mailChimpItemEmails)
        ElseIf rbInAct.Checked Then
            emailList = GetEmailsInList1NotInList2(actItemEmails, mailChimpItemEmails)
        ElseIf rbInMC.Checked Then
            emailList = GetEmailsInList1NotInList2(mailChimpItemEmails, actItemEmails)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reads the e-mail field that currentList maps (EmailField) from each contact of the current
    ''' lookup or the chosen group. Values are lowercased and kept in contact order. Contacts whose
    ''' value is Nothing are skipped, and duplicates are kept.
    ''' </summary>
    Private Function GetActItemEmails() As List(Of String)
        Dim result As New List(Of String)
        Dim currentContactList As Act.Framework.Contacts.ContactList = Nothing

        'GET CONTACT LIST FROM ACT
        If rbCurrentLookup.Checked Then
            ' The lookup is read at the moment the action runs, not when P1 was confirmed.
            currentContactList = ACTAPPL.ApplicationState.CurrentContactList
        ElseIf rbActGroup.Checked Then
            'GET ACT! CONTACT accORDING TO GROUP
            currentContactList = ACTAPPL.ActFramework.Contacts.GetContactsFromGroups(ACTAPPL.ActFramework.Groups.GetGroupAsGroupList(currentActGroup), Nothing)
        End If

        'GET EMAIL LIST
        For Each actContact As Contact In currentContactList
            Dim emailString As Object = currentList.EmailField.GetValue(actContact)
            If emailString IsNot Nothing Then
                ' The later matching with List.Contains is case-sensitive, so a MailChimp address
                ' matches only if it arrives in this same lowercase form.
                result.Add(emailString.ToString.ToLower)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' returns "nothing" if there was an error
    ''' </summary>
    Private Function GetMailChimpItemEmails(ByVal displayEmptyWarning As Boolean) As List(Of String)
        ' Stays Nothing if no MailChimp option is checked, which the caller treats as a retrieval
        ' error.
        Dim result As List(Of String) = Nothing

        If rbAll.Checked Then
            'mailchimp list option (ALL)
            result = currentList.GetEmails()
            If result Is Nothing Then
                'error retrieving the list items
                Dim temp As String = String.Format("Unable to retrieve the emails of the '{0}' list.", currentList.Name)
                LogAndDisplayError(currentList.LastExceptions, temp)
                Return Nothing
            ElseIf result.Count = 0 AndAlso displayEmptyWarning Then
                MessageBox.Show("This MailChimp list is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf rbMailingGroup.Checked Then
            'mailchimp list Group option
            result = currentList.GetGroupEmails(currentMailingGroup)
            If result Is Nothing Then
                'error retrieving the group items
                Dim temp As String = String.Format("Unable to retrieve the emails of the '{0}' group.", currentMailingGroup.Name)
                LogAndDisplayError(currentList.LastExceptions, temp)
                Return Nothing
            ElseIf result.Count = 0 AndAlso displayEmptyWarning Then
                MessageBox.Show("This MailChimp group is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        ElseIf rbStaticSegment.Checked Then
            'MAILCHIMP STATIC SEGMENT OPTION
            result = currentList.GetSegmentEmails(currentStaticSegment)
            If result Is Nothing Then
                'error retrieving the segment items
                Dim temp As String = String.Format("Unable to retrieve the emails of the '{0}' segment.", currentStaticSegment.Name)
                LogAndDisplayError(currentList.LastExceptions, temp)
                Return Nothing
            ElseIf result.Count = 0 AndAlso displayEmptyWarning Then
                MessageBox.Show("This MailChimp segment is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf rbSavedSegment.Checked Then
            ' Saved segments go through the same GetSegmentEmails call as static segments, with
            ' the saved segment object passed in.
            result = currentList.GetSegmentEmails(currentSavedSegment)
            If result Is Nothing Then
                'error retrieving the segment items
                Dim temp As String = String.Format("Unable to retrieve the emails of the '{0}' segment.", currentSavedSegment.Name)
                LogAndDisplayError(currentList.LastExceptions, temp)
                Return Nothing
            ElseIf result.Count = 0 AndAlso displayEmptyWarning Then
                MessageBox.Show("This MailChimp segment is empty!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Intersection that keeps list1's order and duplicates. Each Contains scans list2, so the cost
    ''' grows with the product of the two sizes. For example, {"a", "b", "b"} against {"b"} gives
    ''' {"b", "b"}, and both copies count in the confirmation totals.
    ''' </summary>
    Private Function GetEmailsInBothLists(ByVal list1 As List(Of String), ByVal list2 As List(Of String)) As List(Of String)
        Dim result As New List(Of String)
        For Each item As String In list1
            If list2.Contains(item) Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Difference that keeps list1's order and duplicates. For example, {"a", "a", "c"} minus {"c"}
    ''' gives {"a", "a"}. Swapping the arguments gives the other direction of the comparison.
    ''' </summary>
    Private Function GetEmailsInList1NotInList2(ByVal list1 As List(Of String), ByVal list2 As List(Of String)) As List(Of String)
        Dim result As New List(Of String)
        For Each item As String In list1
            If Not list2.Contains(item) Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

End Class
