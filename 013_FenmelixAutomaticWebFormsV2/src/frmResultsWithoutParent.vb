''' <summary>
''' Shows form results that have no parent record and lets the user attach each one to a Contact,
''' Company, Group or Opportunity before the import continues. Load fills the list with one row per
''' result, tagging each row with its FormResult. The Select Parent button or a double-click opens
''' frmSelectRecord with this form and the row index, then hides this form. AssignCurrentRecord
''' shows the form again and writes the chosen record's ID and entity type into that row's result.
''' OK gathers the results that now carry a parent ID and passes them, with the import settings held
''' since construction, to Plugin.TreatChildResultsWithoutParentsStep3; Cancel calls the same step
''' with its first argument True.
''' </summary>
Public Class frmResultsWithoutParent

    Friend _curForm As AutoForms.AutoFormV2
    Dim _lstRecordsWithoutParent As List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Filled only by btnOK_Click, on the path that then closes the form, so it is still empty when
    ''' Cancel passes it on.
    ''' </summary>
    Friend lstRecordsToTryToImportAgain As New List(Of AutoForms.FormResult)
    ''' <summary>
    ''' Holds entries only for results whose relationship the service returned, keyed by the result
    ''' object itself.
    ''' </summary>
    Friend dicFormResultLinks As New Dictionary(Of AutoForms.FormResult, AutoForms.FormResultRelationship)
    Dim _tt As ACTExpo.ACTFunctions.TableType
    Dim _fis As AutoForms.FormImportSettings
    Dim _vfis As ValidatedImportSettings
    Dim _ats As AutoForms.ActivityTemplateScheme
    Dim _isValidation As Boolean
    Dim _lstFileAttachments As List(Of AutoForms.FileAttachment)
    Dim _MainTableName As String

    Public Sub New(ByVal curForm As AutoForms.AutoFormV2, ByVal lstRecordsWithoutParent As List(Of AutoForms.FormResult), ByVal tt As ACTExpo.ACTFunctions.TableType, ByVal fis As AutoForms.FormImportSettings, ByVal vfis As ValidatedImportSettings, ByVal ats As AutoForms.ActivityTemplateScheme, ByVal isValidation As Boolean, ByVal lstFileAttachments As List(Of AutoForms.FileAttachment), ByVal MainTableName As String)

        ' This call is required by the designer.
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

    Private Sub frmResultsWithoutParent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lvw.Columns(0).Text = "Orphan Record Reference Field"
        lvw.Columns(1).Text = "Manually Assigned To"

        For Each fr As AutoForms.FormResult In _lstRecordsWithoutParent
            Dim lvi As New ListViewItem
            ' One service call per result while loading; a Nothing result leaves the row's first
            ' column blank.
            Dim frr As AutoForms.FormResultRelationship = Plugin.ServiceClient.GetFormResultRelationship(fr.ID)
            ' Only results with a stored relationship get reference text and a dictionary entry;
            ' every row gets a second column cell.
            If frr IsNot Nothing Then
                lvi.Text = frr.ReferenceValue
                dicFormResultLinks.Add(fr, frr)
            End If
            ' Every row gets a second column cell, so AssignCurrentRecord can always write to
            ' SubItems(1).
            lvi.SubItems.Add("")
            ' The Tag holds the FormResult itself, which is how OK and AssignCurrentRecord reach
            ' the result behind a row.
            lvi.Tag = fr
            lvw.Items.Add(lvi)
        Next

        'set window size
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWWIDTH, ACTExpo.ApplicationSettings.Location.CurrentUser))
        ' These current-user settings are the ones FormClosing writes back as strings, so each run
        ' reopens with the last size, position and column widths.
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWHEIGHT, ACTExpo.ApplicationSettings.Location.CurrentUser))
        Me.Left = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWLEFT, ACTExpo.ApplicationSettings.Location.CurrentUser))
        Me.Top = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_WINDOWTOP, ACTExpo.ApplicationSettings.Location.CurrentUser))
        lvw.Columns(0).Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_COLWIDTH0, ACTExpo.ApplicationSettings.Location.CurrentUser))
        lvw.Columns(1).Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.RESULTWOPARENT_COLWIDTH1, ACTExpo.ApplicationSettings.Location.CurrentUser))

        ' With a single row, it is selected up front so Select Parent works without a click first.
        If lvw.Items.Count = 1 Then
            lvw.Items(0).Selected = True
            lvw.Focus()
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        For i As Integer = 0 To lvw.Items.Count - 1
            Dim fr = CType(lvw.Items(i).Tag, AutoForms.FormResult)
            ' A row counts as assigned when its relationship has a non-empty ClientDBParentID,
            ' whether AssignCurrentRecord set it or the result already had one.
            If fr.RelationToParent IsNot Nothing AndAlso fr.RelationToParent.ClientDBParentID <> String.Empty Then
                lstRecordsToTryToImportAgain.Add(fr)
                ' This is the same list object the caller passed in, so the caller sees assigned
                ' results taken out of its orphan list.
                If _lstRecordsWithoutParent.Contains(fr) Then
                    _lstRecordsWithoutParent.Remove(fr)
                End If
            End If
        Next

        ' Keeps the form open when nothing is assigned, so the user can still assign parents or
        ' cancel.
        If lstRecordsToTryToImportAgain.Count = 0 Then
            MessageBox.Show("You have not assigned any of the form results in this list. There is nothing to import!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Close runs FormClosing, which saves the window layout, before the next import step
            ' runs.
            Me.Close()
            Plugin.TreatChildResultsWithoutParentsStep3(False, _curForm, _tt, _fis, _vfis, _ats, _isValidation, _lstFileAttachments, _MainTableName, lstRecordsToTryToImportAgain)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
        Plugin.TreatChildResultsWithoutParentsStep3(True, _curForm, _tt, _fis, _vfis, _ats, _isValidation, _lstFileAttachments, _MainTableName, lstRecordsToTryToImportAgain)
    End Sub

    Private Sub frmResultsWithoutParent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'save window size
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWWIDTH, CStr(Me.Width), ACTExpo.ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWHEIGHT, CStr(Me.Height), ACTExpo.ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWLEFT, CStr(Me.Left), ACTExpo.ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_WINDOWTOP, CStr(Me.Top), ACTExpo.ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_COLWIDTH0, CStr(lvw.Columns(0).Width), ACTExpo.ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.RESULTWOPARENT_COLWIDTH1, CStr(lvw.Columns(1).Width), ACTExpo.ApplicationSettings.Location.CurrentUser)
    End Sub

    Private Sub btnSelectParent_Click(sender As Object, e As EventArgs) Handles btnSelectParent.Click
        ' With more than one row selected, no Case matches and nothing happens.
        Select Case lvw.SelectedItems.Count
            Case 0
                MessageBox.Show("Please select an item first!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 1
                InitializeSearchMode(lvw.SelectedItems(0))
        End Select
    End Sub

    ''' <summary>
    ''' Shows the form again first, whatever the outcome. A cancel or a Nothing record leaves the
    ''' row unchanged. Otherwise the row is checked, its second column gets the record's display
    ''' name, and the result's RelationToParent gets the record ID as text and the matching
    ''' TableType value converted to a string. A record of any other type still checks the row but
    ''' sets nothing else.
    ''' </summary>
    Friend Sub AssignCurrentRecord(ByVal currentRecord As Object, ByVal selectedIndex As Integer, ByVal cancel As Boolean)
        Me.Show()

        If cancel Then
            'do nothing
        Else
            If currentRecord IsNot Nothing Then
                lvw.Items(selectedIndex).Checked = True

                If TypeOf currentRecord Is Act.Framework.Contacts.Contact Then
                    lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Contacts.Contact).FullName

                    Dim fr = CType(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                    fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Contacts.Contact).ID.ToString
                    fr.RelationToParent.ParentEntityType = CStr(ACTExpo.ACTFunctions.TableType.Contact)
                ElseIf TypeOf currentRecord Is Act.Framework.Companies.Company Then
                    lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Companies.Company).Name

                    Dim fr = CType(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                    fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Companies.Company).ID.ToString
                    ' Choosing a Company stores CStr(TableType.Organisation) as the parent entity
                    ' type.
                    fr.RelationToParent.ParentEntityType = CStr(ACTExpo.ACTFunctions.TableType.Organisation)
                ElseIf TypeOf currentRecord Is Act.Framework.Groups.Group Then
                    lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Groups.Group).Name

                    Dim fr = CType(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                    fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Groups.Group).ID.ToString
                    fr.RelationToParent.ParentEntityType = CStr(ACTExpo.ACTFunctions.TableType.Group)
                ElseIf TypeOf currentRecord Is Act.Framework.Opportunities.Opportunity Then
                    lvw.Items(selectedIndex).SubItems(1).Text = DirectCast(currentRecord, Act.Framework.Opportunities.Opportunity).Name

                    Dim fr = CType(lvw.Items(selectedIndex).Tag, AutoForms.FormResult)
                    fr.RelationToParent.ClientDBParentID = DirectCast(currentRecord, Act.Framework.Opportunities.Opportunity).ID.ToString
                    fr.RelationToParent.ParentEntityType = CStr(ACTExpo.ACTFunctions.TableType.Opportunity)
                End If
            End If
        End If

        ' The row at selectedIndex is selected and focused again on every path, cancel included.
        lvw.Items(selectedIndex).Selected = True
        lvw.Focus()
    End Sub

    Public Sub InitializeSearchMode(ByVal item As ListViewItem)
        ' The row index and the reference text sent to the selector come from the list's first
        ' selected index.
        Dim frm As New frmSelectRecord(Me, lvw.SelectedIndices(0), lvw.Items(lvw.SelectedIndices(0)).SubItems(0).Text)
        ' Places the selector with its right edge on this form's right edge and its top on this
        ' form's top, then hides this form until it is shown again.
        frm.Left = Me.Left + Me.Width - frm.Width
        frm.Top = Me.Top
        frm.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Row under the last mouse-down; Nothing when the press lands on empty space, so a
    ''' double-click there opens no search.
    ''' </summary>
    Dim currentItem As ListViewItem
    Private Sub lvw_MouseDown(sender As Object, e As MouseEventArgs) Handles lvw.MouseDown
        currentItem = lvw.GetItemAt(e.X, e.Y)
    End Sub

    Private Sub lvw_DoubleClick(sender As Object, e As EventArgs) Handles lvw.DoubleClick
        If currentItem IsNot Nothing Then
            InitializeSearchMode(currentItem)
        End If
    End Sub

End Class
