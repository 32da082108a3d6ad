' Dialog that lets the user either keep a form-specific list of credentials or make the current
' form reuse another form's credentials, and hands the outcome back through ReturnedCredentials.
' Load fills the form combo from the service (minus the current form), builds the list view, and
' restores an earlier "use credentials from" choice. Add, Edit and Delete check for administrator
' rights; Add and Edit open frmAddEditCredential and rebuild the list, while Delete asks the
' service first. Menu items and double-click route into the same button handlers, and bLoading
' keeps the radio and combo handlers inert until Load finishes.
Imports Fenmelix.ACTExpo
Public Class frmCredentials

    ''' <summary>
    ''' Read by the caller after the dialog closes; Save writes the chosen mode into it and clears
    ''' the field of the other mode.
    ''' </summary>
    Friend ReturnedCredentials As TemporaryCredentials

    Dim curListItem As System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' Item under the mouse at the last left or right press, so the context menu acts on it;
    ''' Nothing when the press was over empty space.
    ''' </summary>
    Dim MouseDownListItem As System.Windows.Forms.ListViewItem
    Dim _temporaryCredentials As TemporaryCredentials
    Dim _currentForm As AutoForms.AutoForm
    ''' <summary>
    ''' True until Load ends, so the radio and combo change handlers ignore the changes Load makes
    ''' itself.
    ''' </summary>
    Dim bLoading As Boolean = True

    ''' <summary>
    ''' Creates a new frmCredentials with the temporary credentials currently set at the global level and the current specific form.
    ''' This sets the temporary credentials here to the global temporary credentials for this session.
    ''' </summary>
    Public Sub New(ByVal currentForm As AutoForms.AutoForm, ByVal temporaryCredentials As TemporaryCredentials)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _temporaryCredentials = temporaryCredentials
        _currentForm = currentForm

    End Sub


    Private Sub frmCredentials_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Any exception in this block ends loading early with nothing shown; bLoading is still
        ' cleared below.
        Try
            ' A fresh TemporaryCredentials is used when none was passed, so later handlers can
            ' rely on ReturnedCredentials not being Nothing.
            If _temporaryCredentials Is Nothing Then
                ReturnedCredentials = New TemporaryCredentials
            Else
                ReturnedCredentials = _temporaryCredentials
            End If

            'Fill forms with credentials
            Dim forms As List(Of AutoForms.AutoForm) = Nothing
            Try
                forms = Plugin.ServiceClient.GetPrivateFormsWithSpecificCredentials(Plugin.CustomerUser.APIKey, Plugin.CoreDatabaseName)
            Catch ex As Exception
                Plugin.TreatConnectionIssues(ex)
            End Try

            ' With no other forms available, the "same credentials" option is switched off and
            ' only the form-specific list can be used.
            If forms IsNot Nothing AndAlso forms.Count > 0 Then
                'Remove current form
                If _currentForm IsNot Nothing Then
                    ' Exit For right after Remove ends the enumeration before the changed list is
                    ' enumerated further.
                    For Each f As Object In forms
                        If f.ID = _currentForm.ID Then
                            forms.Remove(f)
                            Exit For
                        End If
                    Next
                End If
                ' The blank first entry gives the combo a "no form" choice; it is a String, not an
                ' AutoForm, so Save rejects it.
                Me.cboFormsWithCredentials.Items.Add("")
                Me.cboFormsWithCredentials.Items.AddRange(forms.ToArray)
                Me.cboFormsWithCredentials.DisplayMember = "Name"

            Else
                Me.rbSameCredentials.Checked = False
                Me.rbSameCredentials.Enabled = False
                Me.cboFormsWithCredentials.Enabled = False
            End If

            LoadCredentials()


            'Select original credentials from other form?
            If _temporaryCredentials IsNot Nothing AndAlso _temporaryCredentials.UseCredentialFrom <> String.Empty Then
                For Each item In cboFormsWithCredentials.Items
                    ' Save stores the ID as text, so the matching item is found by comparing each
                    ' AutoForm's ID with that stored value.
                    If TypeOf item Is AutoForms.AutoForm AndAlso CType(item, AutoForms.AutoForm).ID = _temporaryCredentials.UseCredentialFrom Then
                        Me.rbSameCredentials.Checked = True
                        Me.cboFormsWithCredentials.SelectedItem = item
                        ' Called directly because the radio handler returns early while bLoading
                        ' is still True.
                        ToggleListviewAndButtons(False)
                        Exit For
                    End If
                Next
            End If


        Catch ex As Exception

        End Try

        bLoading = False

    End Sub

    ''' <summary>
    ''' Turning the list on also selects its first item, which fires SelectedIndexChanged; the three
    ''' button lines below run afterwards and decide their final state.
    ''' </summary>
    Private Sub ToggleListviewAndButtons(ByVal enabled As Boolean)
        Me.lvw.Enabled = enabled
        If Me.lvw.Enabled AndAlso Me.lvw.Items.Count > 0 Then
            Me.lvw.Items(0).Selected = True
        End If

        Me.btnAdd.Enabled = enabled
        Me.btnEdit.Enabled = enabled
        Me.btnDelete.Enabled = enabled
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        If Me.rbSameCredentials.Checked Then
            ' SelectedIndex is -1 with no choice, and index 0 is the blank String entry, so both
            ' cases fail the AutoForm check.
            If Me.cboFormsWithCredentials.SelectedIndex = -1 OrElse TypeOf Me.cboFormsWithCredentials.SelectedItem Is AutoForms.AutoForm = False Then
                System.Windows.Forms.MessageBox.Show("You need to select a form with credentials!", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                Me.cboFormsWithCredentials.Focus()
                Exit Sub
            End If
            ReturnedCredentials.UseCredentialFrom = CType(Me.cboFormsWithCredentials.SelectedItem, AutoForms.AutoForm).ID.ToString
            ' Reusing another form's credentials drops this form's own list.
            ReturnedCredentials.CredentialList = Nothing
        Else
            ' The form-specific list stays as edited; only the link to another form is cleared.
            ReturnedCredentials.UseCredentialFrom = Nothing
        End If


        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

#Region "Credential management "

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If UserRoles.isAdministrator(Plugin.ACTAPPL) = False Then
            System.Windows.Forms.MessageBox.Show("Sorry. Only administrators of the database may add credentials.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)

        Else

            Dim cred As AutoForms.Credential = Nothing
            ' The list can be Nothing, for example after a save in "same credentials" mode, so an
            ' empty one is taken from a new TemporaryCredentials.
            If ReturnedCredentials.CredentialList Is Nothing Then ReturnedCredentials.CredentialList = New TemporaryCredentials().CredentialList
            Dim add As New frmAddEditCredential(Nothing, ReturnedCredentials.CredentialList)
            If add.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ReturnedCredentials.CredentialList.Add(add.ReturnedCredential)
                ' Rebuilding the whole view keeps it in step with the list and selects the new
                ' entry by username.
                LoadCredentials(add.ReturnedCredential)
            End If
        End If
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        If UserRoles.isAdministrator(Plugin.ACTAPPL) = False Then
            System.Windows.Forms.MessageBox.Show("Sorry. Only administrators of the database can edit credentials.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
        Else

            Dim cred As AutoForms.Credential = Nothing
            If lvw.SelectedItems.Count = 1 Then
                curListItem = lvw.SelectedItems(0)
                Dim curCredential As AutoForms.Credential = TryCast(curListItem.Tag, AutoForms.Credential)

                If curCredential IsNot Nothing Then
                    Dim edit As New frmAddEditCredential(curCredential, ReturnedCredentials.CredentialList)
                    If edit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        'Replace the edited credential
                        ReturnedCredentials.CredentialList.Remove(curCredential)
                        ReturnedCredentials.CredentialList.Add(edit.ReturnedCredential)
                        LoadCredentials(edit.ReturnedCredential)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If UserRoles.isAdministrator(Plugin.ACTAPPL) = False Then
            System.Windows.Forms.MessageBox.Show("Sorry. Only administrators of the database can delete credentials.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
        Else

            If lvw.SelectedItems.Count = 1 Then
                Dim curCredential As AutoForms.Credential = CType(lvw.SelectedItems(0).Tag, AutoForms.Credential)

                Dim bDeleted As Boolean
                ' If the call throws, bDeleted keeps its default False, so the failure message
                ' below is shown after the connection handling.
                Try
                    bDeleted = Plugin.ServiceClient.DeleteCredential(curCredential)
                Catch ex As Exception
                    Plugin.TreatConnectionIssues(ex)
                End Try
                ' The local list and the view change only after the service reports success.
                If bDeleted Then
                    ReturnedCredentials.CredentialList.Remove(curCredential)
                    lvw.Items.Remove(lvw.SelectedItems(0))
                Else
                    System.Windows.Forms.MessageBox.Show("Unable to delete this credential. It may be associated with form results still stored on the Automatic Web Forms server.", Plugin.ThisAddon.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                End If

            End If
        End If
    End Sub

#End Region

#Region "Event handlers "
    ''' <summary>
    ''' Clears and rebuilds the view from ReturnedCredentials.CredentialList; each item shows
    ''' username and Active/Inactive and keeps its Credential in Tag for Edit and Delete.
    ''' </summary>
    Private Sub LoadCredentials(Optional ByVal credentialToSelect As AutoForms.Credential = Nothing)

        lvw.Items.Clear()

        If ReturnedCredentials IsNot Nothing AndAlso ReturnedCredentials.CredentialList IsNot Nothing Then
            For Each cred As AutoForms.Credential In ReturnedCredentials.CredentialList
                ' Nothing entries in the list are skipped rather than shown.
                If cred IsNot Nothing Then
                    Dim listItem As New System.Windows.Forms.ListViewItem(cred.Username)
                    If cred.isActive Then
                        listItem.SubItems.Add("Active")
                    Else
                        listItem.SubItems.Add("Inactive")
                    End If
                    listItem.Tag = cred

                    Me.lvw.Items.Add(listItem)

                End If
            Next

        End If

        If credentialToSelect IsNot Nothing Then
            For Each listItem As ListViewItem In lvw.Items
                ' Matching is by the username in the first column, so with duplicate usernames the
                ' first one in list order is selected.
                If listItem.SubItems(0).Text = credentialToSelect.Username Then
                    listItem.Selected = True
                    Exit For
                End If
            Next
        End If

        lvw.Focus()

    End Sub

    Private Sub lvw_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseDoubleClick
        ' Double-click has already selected the item, and btnEdit_Click uses the current
        ' selection, not its arguments.
        btnEdit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Left and right clicks are recorded, so the context menu acts on the item it was opened on.
    ''' GetItemAt returns Nothing over empty space, which makes Edit and Delete in the menu do
    ''' nothing.
    ''' </summary>
    Private Sub lvw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left OrElse e.Button = System.Windows.Forms.MouseButtons.Right Then
            MouseDownListItem = lvw.GetItemAt(e.X, e.Y)
        End If
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        btnAdd_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        ' btnEdit_Click acts only when exactly one item is selected, so the clicked item is
        ' selected first.
        If MouseDownListItem IsNot Nothing Then
            MouseDownListItem.Selected = True
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        If MouseDownListItem IsNot Nothing Then
            MouseDownListItem.Selected = True
            btnDelete_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lvw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvw.SelectedIndexChanged
        ' Edit and Delete, in the menu and as buttons, are enabled only when exactly one item is
        ' selected.
        Me.mnuEdit.Enabled = Me.lvw.SelectedItems.Count = 1
        Me.mnuDelete.Enabled = Me.lvw.SelectedItems.Count = 1
        Me.btnEdit.Enabled = Me.lvw.SelectedItems.Count = 1
        Me.btnDelete.Enabled = Me.lvw.SelectedItems.Count = 1
    End Sub

    Private Sub rbFormSpecificCredentials_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormSpecificCredentials.CheckedChanged
        ' The checked state of this radio button alone decides whether the list and its buttons
        ' are usable.
        If bLoading Then Exit Sub
        ToggleListviewAndButtons(Me.rbFormSpecificCredentials.Checked)
    End Sub

    Private Sub cboFormsWithCredentials_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFormsWithCredentials.SelectedIndexChanged
        If bLoading Then Exit Sub
        ' Choosing any combo entry, including the blank one, switches to the "same credentials"
        ' mode; Save rejects the blank entry.
        Me.rbSameCredentials.Checked = True
    End Sub

#End Region


End Class
