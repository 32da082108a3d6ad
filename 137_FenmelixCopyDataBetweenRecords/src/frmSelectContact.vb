' Lets the user choose which records act as the source for copying: associated contacts, contacts
' of chosen companies or groups, opportunities, the contact's company, or groups with or without
' dynamic groups. On load it restores the choice saved on the main component. The browse buttons
' fill the shared curList from picker dialogs and show the names in read-only textboxes, with the
' IDs kept in each textbox's Tag. OK turns the selected option into the Returned fields for the
' caller to read. It also clears the component's field pairs if the source changed after loading.
Imports Act.Framework

Public Class frmSelectContact
#Region "Class's variables"
    Private _cbo As Component.CopyDataBetweenRecords  'reference to main class
    Private _cd As Component.ControlDesigner        'reference to main class's controldesigner
    ''' <summary>
    ''' The caller reads these Returned fields after the dialog closes with OK, and only btnOK_Click
    ''' sets them. ReturnedID is set only for the company and group branches, so in every other
    ''' branch it keeps its earlier value.
    ''' </summary>
    Friend ReturnedSourceType As Component.CopyDataBetweenRecords.TypeOfRecord
    Friend ReturnedDetailedSourceType As Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord
    Friend ReturnedID As String
    ''' <summary>
    ''' Holds either a Groups.GroupList or a Companies.CompanyList, and the two browse buttons share
    ''' it, so picking in one picker replaces the list from the other.
    ''' </summary>
    Private curList As Object
    Private bLoading As Boolean
    ''' <summary>
    ''' Set by the CheckedChanged handler and read in btnOK_Click; the caller can also read it to
    ''' decide whether mapping must be redone.
    ''' </summary>
    Friend bContinueToMapping As Boolean

#End Region

#Region "Class's Constructors"
    Public Sub New(ByVal cbo As Component.CopyDataBetweenRecords, ByVal cd As Component.ControlDesigner)
        InitializeComponent()

        _cbo = cbo
        _cd = cd
    End Sub
#End Region

    Private Sub frmSelectContact_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set so that restoring the saved selection below does not fire the CheckedChanged
        ' handler's flag, on which OK resets the field pairs.
        bLoading = True
        ' If the saved detailed type matches no case, no option button is checked.
        Select Case _cbo.SourceDetailedRecordType
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromAssociated
                rbAssociatedContacts.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromCompanies
                rbContactsFromCompany.Checked = True
                ' When GetIDs gives Nothing, the textbox stays empty, and OK later refuses the
                ' company option until the user browses.
                Dim arrComp() As Guid = GetIDs(_cbo.ReferenceID)
                If Not arrComp Is Nothing Then
                    ' The fetched list becomes curList, so the picker opens with these companies
                    ' already selected.
                    curList = Act.UI.ActApplication.Instance.ActFramework.Companies.GetCompaniesByID(Nothing, arrComp)
                    PopulateTextboxWithNames(txtCompany)
                End If

            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromGroups
                rbContactsFromGroup.Checked = True
                Dim arrGroups() As Guid = GetIDs(_cbo.ReferenceID)
                If Not arrGroups Is Nothing Then
                    curList = Act.UI.ActApplication.Instance.ActFramework.Groups.GetGroupsByID(Nothing, arrGroups)
                    PopulateTextboxWithNames(txtGroup)
                End If

            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Opportunities_OfContact
                rbOpps.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Company_OfContact
                rbCompany.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Groups
                rbGroups.Checked = True
            Case Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.GroupsWithDynamicGroups
                rbGroups.Checked = True
                chkIncludeDynamic.Checked = True
        End Select
        bLoading = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If no option is checked, none of the branches run and the dialog still closes with OK,
        ' leaving the Returned fields as they were.
        If rbAssociatedContacts.Checked Then
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromAssociated
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Contact
        ElseIf rbContactsFromCompany.Checked Then
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromCompanies
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Contact
            ' The Text is tested, but the Tag is what gets returned; an empty Text means no
            ' company was ever listed.
            If txtCompany.Text = String.Empty Then
                MessageBox.Show("You need to select a company", "No company selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnBrowseCompanies.Focus()
                Exit Sub
            Else
                ' Tag holds the comma-joined IDs, for example "id1,id2" for two companies.
                ReturnedID = CStr(txtCompany.Tag)
            End If
        ElseIf rbContactsFromGroup.Checked Then
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Contacts_FromGroups
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Contact
            If txtGroup.Text = String.Empty Then
                MessageBox.Show("You need to select a group", "No group selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnBrowseGroups.Focus()
                Exit Sub
            Else
                ReturnedID = CStr(txtGroup.Tag)
            End If
        ElseIf rbOpps.Checked Then
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Opportunities_OfContact
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Opportunity
        ElseIf rbCompany.Checked Then
            ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Company_OfContact
            ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Company
        ElseIf rbGroups.Checked Then
            ' Both branches return the Group record type; only the detailed type records whether
            ' dynamic groups are included.
            If chkIncludeDynamic.Checked Then
                ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.GroupsWithDynamicGroups
                ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Group
            Else
                ReturnedDetailedSourceType = Component.CopyDataBetweenRecords.TypeOfDetailedSourceRecord.Groups
                ReturnedSourceType = Component.CopyDataBetweenRecords.TypeOfRecord.Group
            End If
        End If
        ' Pairs are cleared only when the user changed the source option after loading, so
        ' reopening and pressing OK without a change keeps the existing mapping.
        If bContinueToMapping Then _cbo.Pairs = ""
        ' Setting DialogResult closes the modal form, while the validation paths above exit first
        ' and leave it open.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnBrowseGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseGroups.Click
        Dim dlg As New Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog(Act.UI.ActApplication.Instance.ActFramework, Act.UI.GroupCompanyPicker.ViewType.ViewGroups)
        ' The current list is passed to the picker only if it holds groups; a company list left
        ' from the other picker is not passed.
        If TypeOf (curList) Is Groups.GroupList Then
            dlg.SelectedGroups = CType(curList, Groups.GroupList)
        End If
        If dlg.ShowDialog() = DialogResult.OK Then
            curList = dlg.SelectedGroups
            PopulateTextboxWithNames(txtGroup)
        End If
        ' The picker is disposed whichever way it closed.
        dlg.Dispose()

    End Sub

    Private Sub btnBrowseCompanies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCompanies.Click
        Dim dlg As New Act.UI.GroupCompanyPicker.SelectGroupCompanyDialog(Act.UI.ActApplication.Instance.ActFramework, Act.UI.GroupCompanyPicker.ViewType.ViewCompanies)
        ' Only the company picker is centered on this form.
        dlg.StartPosition = FormStartPosition.CenterParent
        If TypeOf (curList) Is Companies.CompanyList Then
            dlg.SelectedCompanies = CType(curList, Companies.CompanyList)
        End If
        If dlg.ShowDialog() = DialogResult.OK Then
            curList = dlg.SelectedCompanies
            PopulateTextboxWithNames(txtCompany)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the names from curList. Names are joined with ", " and IDs with ",", so two items A
    ''' and B give Text "A, B" and Tag "idA,idB".
    ''' </summary>
    Private Sub PopulateTextboxWithNames(ByVal txt As TextBox)
        txt.Text = ""
        ' Name and ID are read late-bound on each item, so this works for both the group list and
        ' the company list.
        For Each itm In CType(curList, System.Collections.IEnumerable)
            ' An empty Text marks the first item, which replaces Tag rather than appending to it.
            ' With an empty list, Text stays "" and Tag keeps its old value.
            If txt.Text = String.Empty Then
                txt.Text = itm.Name
                txt.Tag = itm.ID.ToString
            Else
                txt.Text = txt.Text & ", " & itm.Name
                txt.Tag = txt.Tag & "," & itm.ID.ToString
            End If
        Next

    End Sub

    Private Sub txtCompany_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtCompany.KeyPress, txtGroup.KeyPress
        'avoid input in textbox by having handled this event
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs for all source buttons. Outside of loading, a change flags that mapping must be
    ''' redone; OK then clears the stored field pairs.
    ''' </summary>
    Private Sub rbAssociated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAssociatedContacts.CheckedChanged, rbContactsFromCompany.CheckedChanged, rbContactsFromGroup.CheckedChanged, rbOpps.CheckedChanged, rbCompany.CheckedChanged, rbGroups.CheckedChanged
        ' Checking a button in code during load also raises this event, which is why bLoading is
        ' tested.
        If Not bLoading Then
            bContinueToMapping = True
        End If
    End Sub
End Class
