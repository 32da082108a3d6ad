''' <summary>
''' Lets the user attach parent records by hand to form results that arrived without one, then hands
''' the results back to the import. On load each result becomes a list row, with its stored
''' reference value in the first cell and its object kept in the row's Tag. Select Parent or a
''' double-click hides this window and opens frmSelectRecord. AssignCurrentRecord shows this window
''' again, writes the chosen record's ID and a type code onto the row's result, and shows the name
''' in the row. OK gathers every result whose parent ID is filled in and calls
''' TreatChildResultsWithoutParentsStep3 with False, Cancel calls it with True, and closing saves
''' the window and column sizes to user settings.
''' </summary>
Public Class frmResultsWithoutParent
    Friend _curForm As AutoForms.AutoForm
    Private _lstRecordsWithoutParent As List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Filled only by btnOK_Click and passed to TreatChildResultsWithoutParentsStep3, so it stays
    ''' empty unless OK found at least one assigned result.
    ''' </summary>
    Friend lstRecordsToTryToImportAgain As New List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Filled during Load, and only for results whose relationship lookup returned an object.
    ''' Results without one have no entry.
    ''' </summary>
    Friend dicFormResultLinks As New Dictionary(Of AutoForms.FormResult, AutoForms.FormResultRelationship)

    ''' <summary>
    ''' These settings are only stored here and passed unchanged to
    ''' TreatChildResultsWithoutParentsStep3 from OK or Cancel.
    ''' </summary>
    Private _tt As ACTExpo.ACTFunctions.TableType
    Private _fis As AutoForms.FormImportSettings
    Private _vfis As ValidatedImportSettings
    Private _ats As AutoForms.ActivityTemplateScheme
    Private _isValidation As Boolean
    Private _lstFileAttachments As List(Of Fenmelix.AutomaticWebForms.AutoForms.FileAttachment)
    Private _MainTableName As String

    ''' <summary>
    ''' The result list is kept by reference, so btnOK_Click removes entries from the caller's own
    ''' list.
    ''' </summary>
    Public Sub New(ByVal curForm As AutoForms.AutoForm, _
                    ByVal lstRecordsWithoutParent As List(Of AutoForms.FormResult), _
                    ByVal tt As ACTExpo.ACTFunctions.TableType, _
                    ByVal fis As AutoForms.FormImportSettings, _
                    ByVal vfis As ValidatedImportSettings, _
                    ByVal ats As AutoForms.ActivityTemplateScheme, _
                    ByVal isValidation As Boolean, _
                    ByVal lstFileAttachments As List(Of AutoForms.FileAttachment), _
                    ByVal MainTableName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _curForm = curForm
        _lstRecordsWithoutParent = lstRecordsWithoutParent
        _tt = tt
        _fis = fis
        _vfis = vfis
        _ats = ats
        _isValidation = isValidation
        _lstFileAttachments = lstFileAttachments
        _MainTableName = MainTableName
    End Sub

    Private Sub frmResultsWithoutParent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvw.Columns(0).Text = "Orphan Record Reference Field"
        lvw.Columns(1).Text = "Manually Assigned To"

        For Each result In _lstRecordsWithoutParent
            Dim lvi As New ListViewItem

            ' Only results with a stored relationship get a reference value; every row gets a
            ' second cell for the assigned parent. Each result may appear only once, because
            ' Dictionary.Add throws on a duplicate key.
            Dim frLink As AutoForms.FormResultRelationship = ServiceClient.GetFormResultRelationship(result.ID)
            ' When no relationship is found, the first cell stays blank and the result gets no
            ' dictionary entry.
            If frLink IsNot Nothing Then
                lvi.Text = frLink.ReferenceValue
                dicFormResultLinks.Add(result, frLink)
            End If
            ' Every row needs this second cell, because AssignCurrentRecord writes the parent's
            ' name into SubItems(1).
            lvi.SubItems.Add("")

            ' The Tag is how btnOK_Click and AssignCurrentRecord get from a row back to its result
            ' object.
            lvi.Tag = result
            lvw.Items.Add(lvi)
        Next

        ' Size and position are read from user-level settings, which
        ' frmResultsWithoutParent_FormClosing writes back each time the window closes.
        Me.Width = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWWIDTH, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)
        Me.Height = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWHEIGHT, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)
        Me.Left = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWLEFT, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)
        Me.Top = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWTOP, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)

        lvw.Columns(0).Width = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_COLWIDTH0, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)

        lvw.Columns(1).Width = _
          CType(ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_COLWIDTH1, _
                                                         ACTExpo.ApplicationSettings.Location.User), Integer)

        ' With a single row, preselecting it lets Select Parent work at once, since that button
        ' needs a selected item.
        If lvw.Items.Count = 1 Then
            lvw.Items(0).Selected = True
            lvw.Focus()
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Every row is checked, not only the rows assigned in this window, so results that already
        ' had a parent ID are also sent for import.
        For i As Integer = 0 To lvw.Items.Count - 1
            Dim fr As AutoForms.FormResult = DirectCast(lvw.Items(i).Tag, AutoForms.FormResult)

            'Had they been previously assigned or was it done here:
            If fr.RelationToParent IsNot Nothing AndAlso _
            fr.RelationToParent.ClientDBParentID <> String.Empty Then
                lstRecordsToTryToImportAgain.Add(fr)
                ' The result leaves the caller's list of orphans, so that list holds only the
                ' results still unassigned when the import continues.
                If _lstRecordsWithoutParent.Contains(fr) Then
                    _lstRecordsWithoutParent.Remove(fr)
                End If
            End If
        Next

        ' With nothing assigned, the window stays open and the import does not go on.
        If lstRecordsToTryToImportAgain.Count = 0 Then
            MessageBox.Show("You have not assigned any of the form results in this list. There is nothing to import!", _
                            ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Closing first runs FormClosing, which saves the layout, and only then does the
            ' import continue.
            Close()

            TreatChildResultsWithoutParentsStep3(False, _curForm, _tt, _fis, _vfis, _ats, _isValidation, _
                                                 _lstFileAttachments, _MainTableName, lstRecordsToTryToImportAgain)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The True argument tells step 3 the user cancelled. The list passed is empty here.
        Close()

        TreatChildResultsWithoutParentsStep3(True, _curForm, _tt, _fis, _vfis, _ats, _isValidation, _
                                                _lstFileAttachments, _MainTableName, lstRecordsToTryToImportAgain)
    End Sub

    Private Sub frmResultsWithoutParent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWWIDTH, _
                                                CStr(Me.Width), ACTExpo.ApplicationSettings.Location.User)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWHEIGHT, _
                                                CStr(Me.Height), ACTExpo.ApplicationSettings.Location.User)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWLEFT, _
                                                CStr(Me.Left), ACTExpo.ApplicationSettings.Location.User)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWTOP, _
                                                CStr(Me.Top), ACTExpo.ApplicationSettings.Location.User)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_COLWIDTH0, _
                                                CStr(lvw.Columns(0).Width), ACTExpo.ApplicationSettings.Location.User)

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_COLWIDTH1, _
                                                CStr(lvw.Columns(1).Width), ACTExpo.ApplicationSettings.Location.User)
    End Sub

    Private Sub btnSelectParent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectParent.Click
        ' Only counts of 0 and 1 are handled. Any other count does nothing.
        Select Case lvw.SelectedItems.Count
            Case 0
                MessageBox.Show("Please select an item first!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Case 1
                InitializeSearchMode(lvw.SelectedItems(0))
        End Select
    End Sub

    ''' <summary>
    ''' Called with the record picked in the search window, the index of the row that started the
    ''' search, and a cancel flag. Picking a Company, for example, sets ClientDBParentID to the
    ''' company's ID as a string and ParentEntityType to "2". Contact, Company, Group and
    ''' Opportunity map to "1" to "4". Any other record type changes nothing except the row's check
    ''' mark.
    ''' </summary>
    Friend Sub AssignCurrentRecord(ByVal currentRecord As Object, ByVal selectedIndex As Integer, ByVal cancel As Boolean)
        ' This runs whether or not a record was chosen, so the window always comes back after the
        ' search.
        Me.Show()
        If Not cancel AndAlso currentRecord IsNot Nothing Then
            lvw.Items(selectedIndex).Checked = True
            If TypeOf currentRecord Is Act.Framework.Contacts.Contact Then
                lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Contacts.Contact).FullName
                Dim fr As AutoForms.FormResult = DirectCast(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Contacts.Contact).ID.ToString()
                fr.RelationToParent.ParentEntityType = CStr(1)
            ElseIf TypeOf currentRecord Is Act.Framework.Companies.Company Then
                lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Companies.Company).Name
                Dim fr As AutoForms.FormResult = DirectCast(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Companies.Company).ID.ToString()
                fr.RelationToParent.ParentEntityType = CStr(2)
            ElseIf TypeOf currentRecord Is Act.Framework.Groups.Group Then
                lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Groups.Group).Name
                Dim fr As AutoForms.FormResult = DirectCast(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Groups.Group).ID.ToString()
                fr.RelationToParent.ParentEntityType = CStr(3)
            ElseIf TypeOf currentRecord Is Act.Framework.Opportunities.Opportunity Then
                lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Opportunities.Opportunity).Name
                Dim fr As AutoForms.FormResult = DirectCast(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Opportunities.Opportunity).ID.ToString()
                fr.RelationToParent.ParentEntityType = CStr(4)
            End If
        End If

        ' The row is selected again even after a cancel, so the user can retry with Select Parent.
        lvw.Items(selectedIndex).Selected = True
        lvw.Focus()
    End Sub

    ''' <summary>
    ''' Updated on every mouse-down. It is Nothing when the press lands on empty space, so a
    ''' double-click there does nothing.
    ''' </summary>
    Private currentItem As ListViewItem
    Private Sub lvw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseDown
        'Theoretically, in a single selection mode, the item right-clicked on will also be selected
        'Get current item if there is any for double-click handling and for when they choose to select a parent from there
        currentItem = lvw.GetItemAt(e.X, e.Y)
    End Sub

    Private Sub lvw_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw.DoubleClick
        If currentItem IsNot Nothing Then
            InitializeSearchMode(currentItem)
        End If
    End Sub

    ''' <summary>
    ''' Passes this window, the index of the first selected row, and that row's reference text to
    ''' the search window. The search window is placed so that the two right edges line up: with
    ''' Left 100, Width 600 and a 300-wide search window, it opens at Left 400. This window is then
    ''' hidden until AssignCurrentRecord shows it again.
    ''' </summary>
    Public Sub InitializeSearchMode(ByVal item As ListViewItem)
        Dim frm As New frmSelectRecord(Me, lvw.SelectedIndices(0), lvw.Items(lvw.SelectedIndices(0)).SubItems(0).Text)
        frm.Left = Me.Left + Me.Width - frm.Width
        frm.Top = Me.Top
        frm.Show()
        Me.Hide()
    End Sub
End Class
