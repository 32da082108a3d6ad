' Lets the user pick a mailing list, then marks its unsubscribed and cleaned members on the mapped
' contact fields, reports how many were newly flagged, and logs their email addresses. Load fills
' the combo box and restores the last list used, selection changes set currentList, OK runs both
' flagging passes on that list, and closing saves the chosen list's Id for the next Load.
Imports Fenmelix.MailChimpConnectII
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Act.Shared
Imports Act.Shared.Collections
Public Class frmUpdateUnsubscribedCleaned
    Private emailField As DBFieldDescriptor
    Private currentList As MailingList
    Private Sub frmUpdateUnsubscribedCleaned_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If (Plugin.mailingListsList IsNot Nothing) Then
            cboMailingLists.Items.AddRange(Plugin.mailingListsList.ToArray)
            cboMailingLists.DisplayMember = "Name"
            cboMailingLists.Sorted = True
            ' With exactly one list it is preselected, so the user can press OK without touching
            ' the combo box.
            If (cboMailingLists.Items.Count = 1) Then
                cboMailingLists.SelectedIndex = 0
                currentList = CType(cboMailingLists.SelectedItem, MailingList)
            End If

            'Select last list used
            Dim lastListID As String = _
                Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.LAST_UNSUBSCRLIST, (ACTExpo.ApplicationSettings.Location.User Or ACTExpo.ApplicationSettings.Location.Local))
            ' The saved Id is matched against each item, and setting SelectedItem raises
            ' SelectedIndexChanged, which sets currentList and may show the field map warning
            ' while the form is still loading.
            If lastListID <> String.Empty Then
                For Each ml As MailingList In cboMailingLists.Items
                    If ml.Id = lastListID Then
                        cboMailingLists.SelectedItem = ml
                        Exit For
                    End If
                Next
            End If


        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' currentList is set only by a combo selection, so it stays Nothing until a list is
        ' selected or restored.
        If currentList Is Nothing Then
            MessageBox.Show("Please select a list first!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim newUnsubscribedFlagged As Int32 = 0
        Dim newCleanedFlagged As Int32 = 0

        If currentList.FieldMap.UnsubscribedField IsNot Nothing Then
            Dim newlyUnsubscribed As List(Of Guid)
            Try
                newlyUnsubscribed = currentList.FlagUnsubscribedActContacts(Nothing)
                ' Errors collected in LastExceptions, rather than thrown, are raised here so the
                ' catch reports the first one; the count then stays 0.
                If currentList.LastExceptions.Count > 0 Then Throw currentList.LastExceptions(0)
                newUnsubscribedFlagged = newlyUnsubscribed.Count
                WriteToLog(newlyUnsubscribed, "List of new contacts flagged as unsubscribed:")
            Catch ex As Exception
                MessageBox.Show("Flagging unsubscribed contacts failed: " & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("Please go to Options > Field Maps... and set a field as Unsubscribed field.", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
        End If

        ' The cleaned pass runs even when the unsubscribed pass failed or was skipped, because
        ' each pass has its own check and Try block.
        If currentList.FieldMap.CleanedField IsNot Nothing Then
            Try
                Dim newlyCleaned As List(Of Guid) = currentList.FlagCleanedActContacts(Nothing)
                If currentList.LastExceptions.Count > 0 Then Throw currentList.LastExceptions(0)
                newCleanedFlagged = newlyCleaned.Count
                WriteToLog(newlyCleaned, "List of new contacts flagged as cleaned:")
            Catch ex As Exception
                MessageBox.Show("Flagging cleaned contacts failed: " & ex.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("Please go to Options > Field Maps... and set a field as Cleaned field.", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
        End If

        ' The summary shows every time; for example, 3 unsubscribed with no Cleaned field mapped
        ' reads "3 new contacts were flagged as unsubscribed." then "0 new contacts were flagged
        ' as cleaned."
        MessageBox.Show(String.Format("{0} new contacts were flagged as unsubscribed.{1}{2} new contacts were flagged as cleaned.", _
                        newUnsubscribedFlagged, vbNewLine, newCleanedFlagged), _
                        Plugin.ThisAddon.Name, MessageBoxButtons.OK)

        Me.Close()
    End Sub

    Private Sub frmUpdateUnsubscribedCleaned_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If currentList IsNot Nothing Then
            ' The Id is written to the User location only, while Load reads it from User or Local.
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LAST_UNSUBSCRLIST, currentList.Id, (ACTExpo.ApplicationSettings.Location.User))
        End If
    End Sub

    Private Sub cboMailingLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMailingLists.SelectedIndexChanged
        currentList = CType(cboMailingLists.SelectedItem, MailingList)
        ' The warning appears on every selection change where either field is unmapped, including
        ' the restore in Load.
        If currentList.FieldMap.UnsubscribedField Is Nothing OrElse currentList.FieldMap.CleanedField Is Nothing Then
            MessageBox.Show("Please go to Options > Field Maps... and make sure that both the Cleaned and Unsubscribed fields are set.", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Writes the intro line, then one email address per contact whose Id is in the list.
    ''' </summary>
    Sub WriteToLog(ByVal list As List(Of Guid), ByVal intro As String)
        Plugin.TraceLog.Write(intro)

        ' A one-element sort array orders the fetched contacts by email ascending, so the log
        ' lists addresses alphabetically.
        Dim sorts(0) As SortCriteria
        sorts(0) = New SortCriteria(currentList.EmailField, System.ComponentModel.ListSortDirection.Ascending)
        Dim contactsList As ContactList = Plugin.ACTAPPL.ActFramework.Contacts.GetContactsByID(sorts, list.ToArray)

        For Each contact As Contact In contactsList
            Plugin.TraceLog.Write(currentList.EmailField.GetValue(contact).ToString)
        Next
    End Sub
End Class
