' Finds the ACT contacts that match the subscribers of a chosen MailChimp list, or of one of its
' groups, static segments or saved segments, and merges them with the current contact list.
' Picking a list runs bwLoad, which fills the group and segment combos and, during the first load
' only, restores the radio and item saved when the form last closed. OK validates the choice, asks
' frmSelectLookup how to merge, then runs BackgroundWorker1. A normal lookup asks the list for a
' ContactList, while a reverse lookup fetches emails and builds an ACT lookup on the list's email
' field. The completion handler merges the result and passes it to DisplayContactList.
#Region " Imports "

Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

#End Region

Public Class frmLookupSubscribers

#Region " Members "

	''' <summary>
	''' currentList is set by bwLoad from cboMailingLists. The three fields below follow their
	''' combos through SelectedIndexChanged and become Nothing when a combo is cleared to index -1.
	''' </summary>
	Private currentList As MailChimpConnectII.MailingList = Nothing
	Private currentMailingGroup As MailChimpConnectII.MailingGroup = Nothing
	Private currentStaticSegment As MailChimpConnectII.MailingStaticSegment = Nothing
	Private currentSavedSegment As MailChimpConnectII.MailingSavedSegment = Nothing
	''' <summary>
	''' True only between Load selecting the stored list and bwLoad finishing, so the saved radio
	''' and group or segment are restored once and not on later list picks.
	''' </summary>
	Private loading As Boolean

	''' <summary>
	''' Set from frmSelectLookup before BackgroundWorker1 starts, and read in its completion handler
	''' to choose how results merge with the current list.
	''' </summary>
	Private userChosenLookupType As frmSelectLookup.LookupType
	''' <summary>
	''' Filled by TreatNormalLookup on the worker thread.
	''' </summary>
	Private contactListInMC As ContactList
	''' <summary>
	''' Filled by TreatReverseLookup. It is Nothing when the selection has no emails, which the
	''' completion handler reports as having no subscribers.
	''' </summary>
	Private contactListNotInMC As ContactList = Nothing
	''' <summary>
	''' Toggle(True) is called before each worker starts, and Toggle(False) when it ends, fails or
	''' finds nothing.
	''' </summary>
	Private statusForm As New FormWithStatusStrip(Me)

#End Region

#Region " Form Events "

	''' <summary>
	''' Settings are saved only when a list is chosen. The radio is stored as "0" all, "1" group,
	''' "2" static segment, "3" saved segment, the same codes bwLoad reads back. The ids of the
	''' other kinds are deleted so a restore finds the one in use, and a group is keyed by
	''' GroupingID.
	''' </summary>
	Private Sub frmLookupContacts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If currentList IsNot Nothing Then
			ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_LISTID, currentList.Id)
			ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_REVERSE, chkReverse.Checked)
			If rbAll.Checked Then
				ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_LOOKUPRADIO, "0")
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_GROUPINGID)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_STATICSEGMENTID)
			ElseIf rbGroup.Checked Then
				ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_LOOKUPRADIO, "1")
				If currentMailingGroup IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_GROUPINGID, currentMailingGroup.GroupingID)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_STATICSEGMENTID)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_SAVEDSEGMENTID)
			ElseIf rbStaticSegment.Checked Then
				ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_LOOKUPRADIO, "2")
				If currentStaticSegment IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_STATICSEGMENTID, currentStaticSegment.Id)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_GROUPINGID)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_SAVEDSEGMENTID)
			ElseIf rbSavedSegment.Checked Then
				ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_LOOKUPRADIO, "3")
				If currentSavedSegment IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWLOOKUPCONTACT_SAVEDSEGMENTID, currentSavedSegment.Id)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_GROUPINGID)
				ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WINDOWLOOKUPCONTACT_STATICSEGMENTID)
			End If
		End If
	End Sub

	''' <summary>
	''' Fills the list combo sorted by Name, then selects the list with the stored id. loading must
	''' be set before SelectedItem, because that assignment raises SelectedIndexChanged, which
	''' starts bwLoad, and bwLoad checks loading to restore the saved choices.
	''' </summary>
	Private Sub frmCreateLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' The workers' DoWork handlers read combo boxes and radio buttons off the UI thread; this
		' turns off the cross-thread check that would otherwise raise an InvalidOperationException
		' there. What they show or change goes to the UI thread by Invoke.
		System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
		Me.cboMailingLists.Items.AddRange(mailingListsList.ToArray)
		Me.cboMailingLists.DisplayMember = "Name"
		Me.cboMailingLists.Sorted = True
		' If no stored id matches and there is exactly one list, selecting index 0 starts bwLoad
		' with loading still False, so no saved radio or item is restored.
		Dim ref As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_LISTID)
		If ref <> String.Empty Then
			For Each item As MailChimpConnectII.MailingList In cboMailingLists.Items
				If item.Id = ref Then
					loading = True
					cboMailingLists.SelectedItem = item
					Exit For
				End If
			Next
		End If
		'Try to preselect the list, but only if there's only ONE list
		If cboMailingLists.Items.Count = 1 AndAlso cboMailingLists.SelectedIndex = -1 Then cboMailingLists.SelectedIndex = 0
		' Restores the reverse checkbox saved in FormClosing.
		chkReverse.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_REVERSE)
	End Sub

#End Region

#Region " Controls Events "

	Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMailingLists.SelectedIndexChanged
		' The combo stays disabled until bwLoad_RunWorkerCompleted. This stops another pick from
		' calling RunWorkerAsync while bwLoad is busy, which would throw
		' InvalidOperationException.
		cboMailingLists.Enabled = False
		statusForm.Toggle(True)
		bwLoad.RunWorkerAsync()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' RunWorkerAsync throws if the worker is still busy, so a second click is ignored.
		If BackgroundWorker1.IsBusy Then Return
		' Checks run in order: a list, then the field map, then the combo for the checked radio.
		' The first failure shows a message and focuses the control at fault.
		If currentList Is Nothing Then
			MessageBox.Show("You need to select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			cboMailingLists.Focus()
		Else
			Dim fieldMapError As String = Nothing
			If Not currentList.ValidateFieldMap(fieldMapError) Then
				' A Nothing FieldMap means nothing is mapped. Otherwise, the error text from
				' ValidateFieldMap is shown after a line break.
				If currentList.FieldMap Is Nothing Then
					MessageBox.Show("Before you can lookup contacts, you need to at least map the MailChimp Email field " & _
									"to a field of your ACT! database under Options>Field Maps.", _
									ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Else
					MessageBox.Show(String.Format("Please check your field map under Options>Field Maps. It is not valid.{0}{1}", vbCrLf, fieldMapError), _
									ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				End If
			ElseIf rbGroup.Checked AndAlso cboGroups.SelectedItem Is Nothing Then
				MessageBox.Show("You need to select a group!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				cboGroups.Focus()
			ElseIf rbStaticSegment.Checked AndAlso cboStaticSegments.SelectedItem Is Nothing Then
				MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				cboStaticSegments.Focus()
			ElseIf rbSavedSegment.Checked AndAlso cboSavedSegments.SelectedItem Is Nothing Then
				MessageBox.Show("You need to select a segment!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				cboSavedSegments.Focus()
			Else
				' Only OK in frmSelectLookup starts the lookup. Cancelling leaves this form open
				' and unchanged.
				Dim frm As New frmSelectLookup
				If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
					userChosenLookupType = frm.ReturnedLookup
					statusForm.Toggle(True)
					Me.BackgroundWorker1.RunWorkerAsync()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Runs on a worker thread and reads chkReverse and the radios directly, since the cross-thread
	''' check is off. Any exception ends up in e.Error for the completion handler.
	''' </summary>
	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, _
			ByVal e As System.ComponentModel.DoWorkEventArgs) _
			Handles BackgroundWorker1.DoWork
		If chkReverse.Checked Then
			TreatReverseLookup()
		Else
			TreatNormalLookup()
		End If
	End Sub

#Region " ContactList Manipulation "

	''' <summary>
	''' Asks currentList for a ContactList for the checked radio's selection. On a non-empty result,
	''' the other combos are cleared. Their SelectedIndexChanged handlers then set the matching
	''' current fields to Nothing without moving the radio, so FormClosing stores only the selection
	''' used. For the whole list, all three combos are cleared.
	''' </summary>
	Private Sub TreatNormalLookup()
		If rbAll.Checked Then
			'/// Simple Lookup By List
			contactListInMC = currentList.GetContactList

			' On an empty or Nothing result, the status is hidden and the user is told. The
			' completion handler still runs afterwards with this list.
			If contactListInMC Is Nothing OrElse contactListInMC.Count = 0 Then
				Me.Invoke(New MethodInvoker(Sub() statusForm.Toggle(False)))
				Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This list does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))
			Else
				Me.Invoke(New MethodInvoker(Sub() Me.cboGroups.SelectedIndex = -1))
				Me.Invoke(New MethodInvoker(Sub() Me.cboStaticSegments.SelectedIndex = -1))
				Me.Invoke(New MethodInvoker(Sub() Me.cboSavedSegments.SelectedIndex = -1))
			End If
		ElseIf rbGroup.Checked Then
			'/// Lookup by Mailing Group
			contactListInMC = currentList.GetContactList(currentMailingGroup)

			If contactListInMC Is Nothing OrElse contactListInMC.Count = 0 Then
				Me.Invoke(New MethodInvoker(Sub() statusForm.Toggle(False)))
				Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This group does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))
			Else
				Me.Invoke(New MethodInvoker(Sub() Me.cboStaticSegments.SelectedIndex = -1))
				Me.Invoke(New MethodInvoker(Sub() Me.cboSavedSegments.SelectedIndex = -1))
			End If
		ElseIf rbStaticSegment.Checked Then
			'/// Lookup By a Static Segment
			contactListInMC = currentList.GetContactList(currentStaticSegment)

			If contactListInMC Is Nothing OrElse contactListInMC.Count = 0 Then
				Me.Invoke(New MethodInvoker(Sub() statusForm.Toggle(False)))
				Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This segment does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))
			Else
				Me.Invoke(New MethodInvoker(Sub() Me.cboGroups.SelectedIndex = -1))
				Me.Invoke(New MethodInvoker(Sub() Me.cboSavedSegments.SelectedIndex = -1))
			End If
        ElseIf rbSavedSegment.Checked Then
            '/// Lookup By a Saved Segment
            contactListInMC = currentList.GetContactList(currentSavedSegment)

            If contactListInMC Is Nothing OrElse contactListInMC.Count = 0 Then
                Me.Invoke(New MethodInvoker(Sub() statusForm.Toggle(False)))
                Me.Invoke(New MethodInvoker(Sub() MessageBox.Show("This segment does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)))
            Else
                Me.Invoke(New MethodInvoker(Sub() Me.cboGroups.SelectedIndex = -1))
                Me.Invoke(New MethodInvoker(Sub() Me.cboStaticSegments.SelectedIndex = -1))
            End If
        End If
	End Sub

	''' <summary>
	''' Collects the emails for the selection. The last branch serves the saved segment, reached
	''' when none of the other three radios is checked.
	''' </summary>
	Private Sub TreatReverseLookup()
		Dim listToConvertInemails As List(Of String)
		If rbAll.Checked Then
			listToConvertInemails = currentList.GetEmails
		ElseIf rbGroup.Checked Then
			listToConvertInemails = currentList.GetGroupEmails(currentMailingGroup)
		ElseIf rbStaticSegment.Checked Then
			listToConvertInemails = currentStaticSegment.GetEmails
		Else
			listToConvertInemails = currentSavedSegment.GetEmails
		End If
		' This exit is needed: with zero emails, the last criterion's index would be -1 and the
		' assignment would throw.
		If listToConvertInemails.Count = 0 Then
			contactListNotInMC = Nothing
			Exit Sub
		End If

		'/// Prepare the Criteria and ContactLookup
		Dim criteriaCol As Act.Framework.Lookups.CriteriaColumn = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(currentList.EmailField)

		Dim cLookup As Act.Framework.Lookups.ContactLookup = Nothing
		' One Criteria per email. Every one but the last is joined with Or, and the last uses
		' None. For example, emails a, b, c give a Or, b Or, c None, meaning email equals a or b
		' or c.
		Dim allCriteria(listToConvertInemails.Count - 1) As Act.Framework.Lookups.Criteria
		Dim j As Integer
		For j = 0 To listToConvertInemails.Count - 2
			allCriteria(j) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or, 0, 0, criteriaCol, Act.Framework.Lookups.OperatorEnum.Equals, listToConvertInemails(j))
		Next
		allCriteria(listToConvertInemails.Count - 1) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.None, 0, 0, criteriaCol, Act.Framework.Lookups.OperatorEnum.Equals, listToConvertInemails(listToConvertInemails.Count - 1))

		cLookup = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(allCriteria, True, True)
		' The found contacts are sorted with the current contact list's sort criteria.
		contactListNotInMC = cLookup.GetContacts(ACTAPPL.ApplicationState.CurrentContactList.SortCriteria)
	End Sub

	''' <summary>
	''' Replace returns the lookup result as it is. Narrow keeps the found contacts whose ID is in
	''' the current list: current {A,B,C} and found {B,D} give {B}. Because List.Contains is linear,
	''' the cost grows with the product of the two sizes. Add joins the current keys and then the
	''' found keys: current {A,B} and found {B,C} pass the ID array {A,B,B,C}. Any other lookup type
	''' returns Nothing.
	''' </summary>
	Private Function GetReverseFinalContactList(ByVal contactListNotInMC As ContactList) As ContactList
		Dim finalContacts As ContactList = Nothing

		Select Case userChosenLookupType
			Case frmSelectLookup.LookupType.Replace
				finalContacts = contactListNotInMC

			Case frmSelectLookup.LookupType.Narrow
				Dim allItemInACT As New List(Of Guid)
				Dim matchingResult As New List(Of Guid)
				allItemInACT.AddRange(ACTAPPL.ApplicationState.CurrentContactList.Keys)
				For Each item As Contact In contactListNotInMC
					If allItemInACT.Contains(item.ID) Then matchingResult.Add(item.ID)
				Next
				finalContacts = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, matchingResult.ToArray)

			Case frmSelectLookup.LookupType.Add
				Dim allItems As New List(Of Guid)
				allItems.AddRange(ACTAPPL.ApplicationState.CurrentContactList.Keys)
				allItems.AddRange(contactListNotInMC.Keys)
				finalContacts = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, allItems.ToArray)
		End Select

		Return finalContacts
	End Function

#End Region

	''' <summary>
	''' Runs on the UI thread once BackgroundWorker1 ends. An error hides the status, shows the
	''' message and stops. Otherwise, the reverse or normal result is merged according to
	''' userChosenLookupType. DialogResult is set to OK only when DisplayContactList returns True.
	''' </summary>
	Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, _
			ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
			Handles BackgroundWorker1.RunWorkerCompleted
		Dim finalContacts As ContactList = Nothing
		If e.Error IsNot Nothing Then
			statusForm.Toggle(False)
			MessageBox.Show(e.Error.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			Exit Sub
		End If
		If chkReverse.Checked Then
			' Nothing here means the selection yielded no emails in TreatReverseLookup.
			If contactListNotInMC Is Nothing Then
				statusForm.Toggle(False)
				MessageBox.Show("The selection does not contain any subscribers!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Exit Sub
			End If
			'/// Refine your reverse look up
			finalContacts = GetReverseFinalContactList(contactListNotInMC)
		Else
			'/// Refine your look up
			finalContacts = GetFinalContactList(contactListInMC, userChosenLookupType)
		End If

		If DisplayContactList(finalContacts) Then Me.DialogResult = Windows.Forms.DialogResult.OK
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
		' Setting DialogResult closes a form shown with ShowDialog. FormClosing still saves the
		' settings.
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub

	Private Sub cboSegments_SelectedIndexChanged(ByVal sender As System.Object, _
			ByVal e As System.EventArgs) Handles cboStaticSegments.SelectedIndexChanged
		' Picking a segment also checks its radio. Clearing the combo to -1 makes the field
		' Nothing and leaves the radio as it is.
		Me.currentStaticSegment = cboStaticSegments.SelectedItem
		If currentStaticSegment IsNot Nothing Then rbStaticSegment.Checked = True
	End Sub

	Private Sub cboMailingGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroups.SelectedIndexChanged
		' Same pattern as the segment combos: a pick checks rbGroup, and a clear only resets the
		' field.
		Me.currentMailingGroup = cboGroups.SelectedItem
		If currentMailingGroup IsNot Nothing Then rbGroup.Checked = True
	End Sub

    Private Sub cboSavedSegments_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSavedSegments.SelectedIndexChanged
        ' A pick checks rbSavedSegment, and a clear to -1 only resets currentSavedSegment.
        Me.currentSavedSegment = cboSavedSegments.SelectedItem
        If currentSavedSegment IsNot Nothing Then rbSavedSegment.Checked = True
    End Sub

#End Region

	'/// I'm using this 'bwLoad' as i had a problem with the Groups not being filled before my SelectedValue changed
	Private Sub bwLoad_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwLoad.DoWork
		' Resets to rbAll and clears the combos before the new list is read, so groups and
		' segments of the previous list don't linger. Each change goes through Invoke to the UI
		' thread.
		Me.Invoke(New MethodInvoker(Sub() Me.cboGroups.Items.Clear()))
		Me.Invoke(New MethodInvoker(Sub() Me.cboStaticSegments.Items.Clear()))
		Me.Invoke(New MethodInvoker(Sub() rbAll.Checked = True))
		' Read directly from the worker thread, since the cross-thread check is off.
		Me.currentList = cboMailingLists.SelectedItem

		If currentList IsNot Nothing Then
			Me.Invoke(New MethodInvoker(Sub() Me.cboGroups.Items.Clear()))
			' Each collection is copied into an array on the worker thread, and only the AddRange
			' and DisplayMember steps are invoked on the UI thread.
			Dim groups As Object() = currentList.Groups.ToArray
			Me.Invoke(New MethodInvoker(Sub() cboGroups.Items.AddRange(groups)))
			Me.Invoke(New MethodInvoker(Sub() cboGroups.DisplayMember = "Name"))

			Me.Invoke(New MethodInvoker(Sub() Me.cboStaticSegments.Items.Clear()))
			Dim staticSegments As Object() = currentList.StaticSegments.ToArray
			Me.Invoke(New MethodInvoker(Sub() cboStaticSegments.Items.AddRange(staticSegments)))
			Me.Invoke(New MethodInvoker(Sub() cboStaticSegments.DisplayMember = "Name"))

            Me.Invoke(New MethodInvoker(Sub() Me.cboSavedSegments.Items.Clear()))
            Dim savedSegments As Object() = currentList.SavedSegments.ToArray
            Me.Invoke(New MethodInvoker(Sub() cboSavedSegments.Items.AddRange(savedSegments)))
            Me.Invoke(New MethodInvoker(Sub() cboSavedSegments.DisplayMember = "Name"))

			' Restores only during the initial load. The codes are those written by FormClosing,
			' and code 0 needs no step because rbAll is already checked. Selecting an item through
			' Invoke raises the combo's SelectedIndexChanged, which sets the matching current
			' field.
			If loading Then
				'/// Lookup By a Group
				Dim rdToCheck As Integer = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_LOOKUPRADIO)
				If rdToCheck = 1 Then
					Me.Invoke(New MethodInvoker(Sub() rbGroup.Checked = True))
					'/// Populate the Group Dropdown
					Dim ref As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_GROUPINGID)
					If ref <> String.Empty Then
						' Matches on GroupingID, the key FormClosing saved for groups.
						For Each itemInList As MailChimpConnectII.MailingGroup In cboGroups.Items
							If itemInList.GroupingID = ref Then
								Me.Invoke(New MethodInvoker(Sub() cboGroups.SelectedItem = itemInList))
								Exit For
							End If
						Next
					End If

					'/// Lookup By a Static Segment
				ElseIf rdToCheck = 2 Then
					Me.Invoke(New MethodInvoker(Sub() rbStaticSegment.Checked = True))
					'/// Populate the Segment Dropdown
					Dim ref As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_STATICSEGMENTID)
					If ref <> String.Empty Then
						' Matches on Id, the key FormClosing saved for static segments.
						For Each item As MailChimpConnectII.MailingStaticSegment In cboStaticSegments.Items
							If item.Id = ref Then
								Me.Invoke(New MethodInvoker(Sub() cboStaticSegments.SelectedItem = item))
								Exit For
							End If
						Next
					End If
                ElseIf rdToCheck = 3 Then
                    Me.Invoke(New MethodInvoker(Sub() rbSavedSegment.Checked = True))
                    '/// Populate the Segment Dropdown
                    Dim ref As String = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWLOOKUPCONTACT_SAVEDSEGMENTID)
                    If ref <> String.Empty Then
                        ' Matches on Id, the key FormClosing saved for saved segments.
                        For Each item As MailChimpConnectII.MailingSavedSegment In cboSavedSegments.Items
                            If item.Id = ref Then
                                Me.Invoke(New MethodInvoker(Sub() cboSavedSegments.SelectedItem = item))
                                Exit For
                            End If
                        Next
                    End If
				End If
			End If
		End If
	End Sub

	Private Sub bwLoad_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwLoad.RunWorkerCompleted
		' Ends the one-time restore, re-enables the list combo, which was disabled when the pick
		' started this worker, and hides the status.
		loading = False
		cboMailingLists.Enabled = True
		statusForm.Toggle(False)
	End Sub

End Class
