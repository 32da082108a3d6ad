' Lets the user pick a MailChimp list, one of its campaigns and a result category (sent, opened,
' clicked, bounced or not opened), then turns the matching result records into an Act contact
' lookup. Loading fills the list combo from the list entity manager and restores the last list and
' category from per-user settings. Selecting a list reloads its campaigns sorted by name and
' restores the saved campaign. The currentList and currentCampaign fields, set by the two combo
' handlers, drive OK: GetContacts queries the result records for the campaign and maps each one to
' a contact ID, and DisplayLookup shows those contacts. Closing the form writes the list, campaign
' and category back to settings so the next opening starts from them.
Imports Act.Framework.CustomEntities
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel

Public Class frmLookupSpecificCampaign

    Enum LookupType
        Replace
        Add
        Narrow
    End Enum

    ''' <summary>
    ''' Set by the list combo handler and stays Nothing until a list is chosen. While it is Nothing,
    ''' OK refuses to continue and FormClosing leaves the saved list untouched.
    ''' </summary>
    Private currentList As MailChimpConnectII.MCList
    ''' <summary>
    ''' Taken from the campaign combo's selected item, so it goes back to Nothing whenever that
    ''' selection is cleared; GetContacts reads its CampaignID in every query.
    ''' </summary>
    Private currentCampaign As MailChimpConnectII.MCCampaign
    Private bLoading As Boolean
    ''' <summary>
    ''' Holds the list entities loaded in Load; the list combo is filled from it.
    ''' </summary>
    Private lstLists As CustomEntityList(Of MailChimpConnectII.MCList)

    Private Sub frmLookupSpecificCampaign_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A list is saved only when one is selected, so closing without a choice keeps the
        ' previously stored list.
        If currentList IsNot Nothing Then ThisAddon.ApplicationSettings.SetSetting(SPEC_LIST, currentList.ListId, ACTExpo.ApplicationSettings.Location.CurrentUser)
        If currentCampaign IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(SPEC_CAMPAIGN, currentCampaign.CampaignID, ACTExpo.ApplicationSettings.Location.CurrentUser)
        Else
            ' Removing the stored campaign when none is selected stops the next list selection
            ' from preselecting a stale campaign.
            ThisAddon.ApplicationSettings.DeleteSetting(SPEC_CAMPAIGN, ACTExpo.ApplicationSettings.Location.CurrentUser)
        End If
        ' Encodes the category in the form that Load decodes: 0 is sent, 1 opened, 3 clicked and 4
        ' not opened. A bounce is 2 followed by one digit for hard and one for soft, each 1 when
        ' checked, so hard checked and soft unchecked gives 210.
        Dim sLookup As String = Nothing
        If rbSent.Checked Then
            sLookup = "0"
        ElseIf rbOpen.Checked Then
            sLookup = "1"
        ElseIf rbClick.Checked Then
            sLookup = "3"
        ElseIf rbBounced.Checked Then
            If chkHard.Checked Then
                If chkSoft.Checked Then
                    sLookup = "211"
                Else
                    sLookup = "210"
                End If
            Else
                If chkSoft.Checked Then
                    sLookup = "201"
                Else
                    sLookup = "200"
                End If
            End If
        ElseIf rbNotOpen.Checked Then
            sLookup = "4"
        End If
        ' If no radio button is checked the code stays Nothing and the previous setting is kept.
        If sLookup IsNot Nothing Then
            ThisAddon.ApplicationSettings.SetSetting(SPEC_LOOKUP, sLookup, ACTExpo.ApplicationSettings.Location.CurrentUser)
        End If
    End Sub

    Private Sub frmLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sList As String
        Dim sLookup As String

        ' Without the list manager the combo stays empty, so no stored list can be matched below.
        If MCListManager IsNot Nothing Then
            ' Nothing is passed for sorting because the combo sorts the items itself once Sorted
            ' is set.
            lstLists = CType(MCListManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCList)).GetCustomEntities(Nothing)
            For Each oList As MailChimpConnectII.MCList In lstLists
                oList.Manager = MCListManager
                cboMailingLists.Items.Add(oList)
            Next
            ' Sorting after adding reorders the items, so the stored list is found below by
            ' comparing ListId rather than by a saved position.
            cboMailingLists.Sorted = True
            cboMailingLists.DisplayMember = "Name"
        End If
        sList = ThisAddon.ApplicationSettings.GetSetting(SPEC_LIST, ACTExpo.ApplicationSettings.Location.CurrentUser)
        If sList <> String.Empty Then
            For i As Int32 = 0 To cboMailingLists.Items.Count - 1
                Dim oList As MailChimpConnectII.MCList = CType(cboMailingLists.Items(i), MailChimpConnectII.MCList)
                If oList.ListId = sList Then
                    ' Setting the index raises SelectedIndexChanged, which loads that list's
                    ' campaigns and restores the saved campaign before Load moves on to the
                    ' category.
                    cboMailingLists.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        sLookup = ThisAddon.ApplicationSettings.GetSetting(SPEC_LOOKUP, ACTExpo.ApplicationSettings.Location.CurrentUser)
        ' Reverses the code written in FormClosing. Any other value selects Bounced and reads the
        ' second and third characters as the hard and soft flags; for 201 that gives hard
        ' unchecked and soft checked.
        Select Case sLookup
            Case "0"
                rbSent.Checked = True
            Case "1"
                rbOpen.Checked = True
            Case "3"
                rbClick.Checked = True
            Case "4"
                rbNotOpen.Checked = True
            Case Else
                rbBounced.Checked = True
                chkHard.Checked = (sLookup.Substring(1, 1) = "1")
                chkSoft.Checked = (sLookup.Substring(2, 1) = "1")
        End Select

    End Sub

#Region " Control's code "

    ''' <summary>
    ''' Rebuilds the campaign combo for the newly selected list and then tries to reselect the
    ''' campaign stored in settings.
    ''' </summary>
    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        If cboMailingLists.SelectedItem IsNot Nothing Then
            cboCampaigns.Items.Clear()
            currentList = CType(cboMailingLists.SelectedItem, MailChimpConnectII.MCList)
            If MCCampaignManager IsNot Nothing Then
                ' The list ID field filters campaigns to the current list and the name field sorts
                ' them in ascending order; if the list ID field cannot be found, the campaign
                ' combo stays empty.
                Dim fld As DBFieldDescriptor = MCCampaignManager.GetFieldDescriptor(MailChimpConnectII.MCCampaignEntityManager.ListIdField)
                Dim fldName As DBFieldDescriptor = MCCampaignManager.GetFieldDescriptor(MailChimpConnectII.MCCampaignEntityManager.CampaignNameField)
                Dim listValues As String() = {currentList.ListId}
                If fld IsNot Nothing Then
                    Dim sorting As Act.Shared.Collections.SortCriteria() = New Act.Shared.Collections.SortCriteria() {New Act.Shared.Collections.SortCriteria(fldName, System.ComponentModel.ListSortDirection.Ascending)}
                    Dim filters As InFilterCriteria() = New InFilterCriteria() {New InFilterCriteria(fld, listValues)}
                    Dim lstCampaigns As CustomEntityList(Of MailChimpConnectII.MCCampaign) = CType(MCCampaignManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCCampaign)).GetCustomEntities(sorting, filters)
                    For Each oCampaign As MailChimpConnectII.MCCampaign In lstCampaigns
                        oCampaign.Manager = MCCampaignManager
                        cboCampaigns.Items.Add(oCampaign)
                    Next
                    cboCampaigns.DisplayMember = "Name"
                End If
            End If
        End If

        ' The saved campaign is matched by CampaignID among the campaigns just loaded. Selecting
        ' it sets currentCampaign through the campaign combo's handler.
        Dim sCampaign As String = ThisAddon.ApplicationSettings.GetSetting(SPEC_CAMPAIGN, ACTExpo.ApplicationSettings.Location.CurrentUser)
        If sCampaign <> String.Empty Then
            For i As Int32 = 0 To cboCampaigns.Items.Count - 1
                Dim oCampaign As MailChimpConnectII.MCCampaign = CType(cboCampaigns.Items(i), MailChimpConnectII.MCCampaign)
                If oCampaign.CampaignID = sCampaign Then
                    cboCampaigns.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' List and campaign are checked in that order, so the message and the focus point at the
        ' first missing choice.
        If currentList Is Nothing Then
            MessageBox.Show("You need to select a list!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboMailingLists.Focus()
        ElseIf currentCampaign Is Nothing Then
            MessageBox.Show("You need to select a campaign!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            cboCampaigns.Focus()
        Else
            ' frmSelectLookup supplies the lookup type and the display choice passed to DisplayLookup (it
            ' keeps that choice in the settings of the part it is built with, 034's).
            Dim _frm As New frmSelectLookup
            ' Cancelling the lookup-type dialog leaves this form open with its current choices.
            If _frm.ShowDialog = DialogResult.OK Then
                ' Let run the Lookup stuff...
                Dim cList As ContactList = GetContacts()
                ' GetContacts can return Nothing; DisplayLookup then reports that there are no
                ' contacts and returns False, so this form stays open for another try.
                If DisplayLookup(cList, _frm.ReturnedLookup, _frm.bDisplayInList) Then DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

    ''' <summary>
    ''' Builds the contact list for the chosen category of the current campaign. Each branch fetches
    ''' the field descriptors it needs; if one is missing it shows an error and leaves the result
    ''' list Nothing, otherwise it queries result records with the field criteria plus the campaign
    ''' ID. Returns Nothing when either manager is missing or no contact IDs are collected. Needs
    ''' currentCampaign to be set, which btnOK_Click checks first.
    ''' </summary>
    Private Function GetContacts() As ContactList
        Dim lstResult As CustomEntityList(Of MailChimpConnectII.MCResult) = Nothing
        Dim lstSoftBounce As CustomEntityList(Of MailChimpConnectII.MCResult) = Nothing
        Dim fldCampId As DBFieldDescriptor
        Dim lstGuids As List(Of Guid)
        If MCResultManager IsNot Nothing AndAlso MCListManager IsNot Nothing Then
            fldCampId = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.CampaignIdField)
            If rbSent.Checked Then
                ' Sent means the Email Sent flag is True.
                Dim fldResent As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailSentField)
                If fldResent IsNot Nothing Then
                    ' Now we know the field Key!
                    Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldResent, ComparisonFilterCriteria.Operation.Equal, True), _
                                                                 New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                    lstResult = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                Else
                    MessageBox.Show("Unable to retrieve the Email Sent field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf rbOpen.Checked Then
                ' Opened means an open count above zero, so a record opened 3 times qualifies and
                ' one with 0 does not.
                Dim fldOpened As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailOpenedCountField)
                If fldOpened IsNot Nothing Then
                    ' Now we know the field Key!
                    Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldOpened, ComparisonFilterCriteria.Operation.GreaterThan, 0), _
                                                                 New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                    lstResult = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                Else
                    MessageBox.Show("Unable to retrieve the Email Opened field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf rbNotOpen.Checked Then
                Dim fldResent As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailSentField)
                Dim fldOpened As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailOpenedCountField)
                If fldResent IsNot Nothing AndAlso fldOpened IsNot Nothing Then
                    ' Not opened pairs a True sent flag with an open count of exactly 0, so
                    ' records that were never sent are left out.
                    Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldResent, ComparisonFilterCriteria.Operation.Equal, True), _
                                                                 New ComparisonFilterCriteria(fldOpened, ComparisonFilterCriteria.Operation.Equal, 0), _
                                                                 New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                    lstResult = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                Else
                    MessageBox.Show("Unable to retrieve the Email Sent or Email Opened field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf rbClick.Checked Then
                Dim fldClicked As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.ClickCountField)
                If fldClicked IsNot Nothing Then
                    ' Clicked means a click count above zero.
                    Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldClicked, ComparisonFilterCriteria.Operation.GreaterThan, 0), _
                                                                 New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                    lstResult = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                Else
                    MessageBox.Show("Unable to retrieve the Click Count field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf rbBounced.Checked Then
                ' Hard and soft bounces are queried separately, into lstResult and lstSoftBounce,
                ' so both sets are collected when both boxes are checked. With neither box checked
                ' no query runs and the function returns Nothing.
                If chkHard.Checked Then
                    Dim fldHardBounce As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailHardBouncedField)
                    If fldHardBounce IsNot Nothing Then
                        Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldHardBounce, ComparisonFilterCriteria.Operation.Equal, True), _
                                                                     New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                        lstResult = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                    Else
                        MessageBox.Show("Unable to retrieve the Hard Bounce field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                If chkSoft.Checked Then
                    Dim fldSoftBounce As DBFieldDescriptor = MCResultManager.GetFieldDescriptor(MailChimpConnectII.MCResultEntityManager.EmailSoftBouncedField)
                    If fldSoftBounce IsNot Nothing Then
                        Dim filters As ComparisonFilterCriteria() = {New ComparisonFilterCriteria(fldSoftBounce, ComparisonFilterCriteria.Operation.Equal, True), _
                                                                     New ComparisonFilterCriteria(fldCampId, ComparisonFilterCriteria.Operation.Equal, currentCampaign.CampaignID)}
                        lstSoftBounce = CType(MCResultManager.Manager, CustomEntityManager(Of MailChimpConnectII.MCResult)).GetCustomEntities(Nothing, filters)
                    Else
                        MessageBox.Show("Unable to retrieve the Soft Bounced  field from the MailChimp custom table!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If

            ' Both result sets feed a single ID list, with hard bounces added first.
            lstGuids = New List(Of Guid)
            If lstResult IsNot Nothing AndAlso lstResult.Count > 0 Then
                For Each oResult As MailChimpConnectII.MCResult In lstResult
                    ' Only the first contact linked to each result record is taken, and records
                    ' with no linked contact are skipped.
                    Dim cList As ContactList = oResult.GetContacts(Nothing)
                    If cList.Count > 0 Then lstGuids.Add(cList.Item(0).ID)
                Next
            End If
            If lstSoftBounce IsNot Nothing AndAlso lstSoftBounce.Count > 0 Then
                For Each oResult As MailChimpConnectII.MCResult In lstSoftBounce
                    Dim cList As ContactList = oResult.GetContacts(Nothing)
                    If cList.Count > 0 Then lstGuids.Add(cList.Item(0).ID)
                Next
            End If
            If lstGuids.Count > 0 Then
                ' Loads all the collected contacts by their IDs in one call.
                Return ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, lstGuids.ToArray)
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows a non-empty contact list as the current Act lookup and returns True; for Nothing or an
    ''' empty list it shows a message and returns False.
    ''' </summary>
    Private Function DisplayLookup(ByVal cList As ContactList, ByVal LookupType As frmSelectLookup.LookupType, ByVal DisplayInContactList As Boolean) As Boolean
        If cList IsNot Nothing Then
            If cList.Count > 0 Then
                ' The view is switched before the contact list is set, to list view or detail view
                ' according to the choice returned from frmSelectLookup.
                If DisplayInContactList Then
                    ACTAPPL.UIContactManager.ShowListView()
                Else
                    ACTAPPL.UIContactManager.ShowDetailView()
                End If
                ' The lookup source built from the list is passed along with it to
                ' SetCurrentContactList, and the application is then refreshed to show it.
                Dim source As Act.Framework.Contacts.IContactSource = ACTAPPL.ActFramework.Lookups.LookupContacts(cList)
                ACTAPPL.ApplicationState.SetCurrentContactList(cList, source)
                ACTAPPL.Refresh()
                Return True
            End If
        End If
        MessageBox.Show("There is no contact to display!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Return False
    End Function

    ''' <summary>
    ''' The hard and soft check boxes apply only to bounces, so they are enabled just while Bounced
    ''' is checked.
    ''' </summary>
    Private Sub rbBounced_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBounced.CheckedChanged
        chkHard.Enabled = rbBounced.Checked
        chkSoft.Enabled = rbBounced.Checked
    End Sub

    Private Sub cboCampaigns_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCampaigns.SelectedIndexChanged
        ' A cleared selection gives Nothing, which resets currentCampaign and disables OK and the
        ' category group until a campaign is picked.
        currentCampaign = CType(cboCampaigns.SelectedItem, MailChimpConnectII.MCCampaign)
        btnOK.Enabled = (cboCampaigns.SelectedIndex > -1)
        GroupBox1.Enabled = (cboCampaigns.SelectedIndex > -1)
    End Sub

End Class
