' Lets the user manage the login credentials of one web form, or point that form at the
' credentials of another form instead. The constructor stores the current form and its existing
' credentials. The load handler fetches private forms with credentials from the service, fills the
' combo box and the list view, and restores any earlier "use credentials from" choice. Add, edit
' and delete change ReturnedCredentials.CredentialList and redraw the list through
' LoadCredentials, and the context menu and double-click reuse the same button handlers. The
' caller reads ReturnedCredentials once the dialog closes with OK.
Imports Fenmelix.ACTExpo
Public Class frmCredentials
   ''' <summary>
   ''' Result of the dialog: either the object passed to the constructor or a new one created in the
   ''' load handler.
   ''' </summary>
   Friend ReturnedCredentials As TemporaryCredentials
   Dim curListItem As ListViewItem
   Dim MouseDownListItem As ListViewItem
   Private _temporaryCredentials As TemporaryCredentials
   Private _currentForm As AutoForms.AutoFormV2

   Public Sub New(ByVal currentForm As AutoForms.AutoFormV2, ByVal temporaryCredentials As TemporaryCredentials)
      InitializeComponent()
      _temporaryCredentials = temporaryCredentials
      _currentForm = currentForm
   End Sub

   ''' <summary>
   ''' Stays True until the load handler ends, so the radio button and combo box handlers ignore the
   ''' changes that loading makes itself.
   ''' </summary>
   Private bLoading As Boolean = True
   Private Sub frmCredentials_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         ' When credentials are passed in, the dialog edits that same object, so list changes made
         ' here are already in it even if the dialog is cancelled.
         If _temporaryCredentials Is Nothing Then
            ReturnedCredentials = New TemporaryCredentials
         Else
            ReturnedCredentials = _temporaryCredentials
         End If

         'Populate list of forms with credentials
         Dim lPrivateFormList As List(Of AutoForms.AutoFormV2) = Nothing
         Try
            ' If the call throws, the list stays Nothing and is handled like an empty list, so the
            ' "same credentials" option is disabled.
            lPrivateFormList = ServiceClient.GetPrivateFormsWithSpecificCredentialsV2(CustomerUser.APIKey, CoreDatabaseName)
         Catch ex As Exception
            TreatConnectionIssues(ex, False)
         End Try

         If (lPrivateFormList IsNot Nothing) AndAlso (lPrivateFormList.Count > 0) Then
            If _currentForm IsNot Nothing Then
               ' Removes the current form so it can't be chosen as its own source. The Exit For is
               ' required, because a List changed during For Each throws on the next step.
               For Each Item As Object In lPrivateFormList
                  If Item.ID = _currentForm.ID Then
                     lPrivateFormList.Remove(Item)
                     Exit For
                  End If
               Next
            End If
            ' The blank first entry gives the combo box an empty choice. The save check rejects it
            ' because it is a String and not a form.
            cboFormsWithCredentials.Items.Add("")
            cboFormsWithCredentials.Items.AddRange(lPrivateFormList.ToArray) 'Put in private forms with credentials
            cboFormsWithCredentials.DisplayMember = "Name"
         Else
            rbSameCredentials.Checked = False
            rbSameCredentials.Enabled = False
            cboFormsWithCredentials.Enabled = False
         End If

         LoadCredentials(Nothing)

         ' UseCredentialFrom holds a form ID as text, as written by the save handler. If no listed
         ' form matches it, nothing is selected and the form-specific list stays active.
         If _temporaryCredentials IsNot Nothing AndAlso _temporaryCredentials.UseCredentialFrom <> String.Empty Then
            'Determine if another form's credentials are used instead
            For Each Item As Object In cboFormsWithCredentials.Items
               If TypeOf Item Is AutoForms.AutoFormV2 Then
                  If CType(Item, AutoForms.AutoFormV2).ID = _temporaryCredentials.UseCredentialFrom Then
                     rbSameCredentials.Checked = True
                     cboFormsWithCredentials.SelectedItem = Item
                     ' Called directly because bLoading stops the radio button handler from doing
                     ' this during load.
                     ToggleListviewAndButtons(False)
                     Exit For
                  End If
               End If
            Next
         End If

      Catch ex As Exception
         'Ignore all
      End Try
      ' Set after the Try block, so the change handlers work from now on even if loading failed
      ' partway.
      bLoading = False
   End Sub

   ''' <summary>
   ''' When enabling a list that has rows, it selects the first row so edit and delete have a target
   ''' at once.
   ''' </summary>
   Private Sub ToggleListviewAndButtons(ByVal enabled As Boolean)
      lvw.Enabled = enabled
      If lvw.Enabled AndAlso lvw.Items.Count > 0 Then
         lvw.Items(0).Selected = True
      End If

      btnAdd.Enabled = enabled
      btnEdit.Enabled = enabled
      btnDelete.Enabled = enabled
   End Sub

   Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Me.DialogResult = DialogResult.Cancel
   End Sub

   ''' <summary>
   ''' Sharing another form's credentials clears the form's own list. Otherwise the source reference
   ''' is cleared and the list is kept.
   ''' </summary>
   Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
      If rbSameCredentials.Checked Then
         If (cboFormsWithCredentials.SelectedIndex = -1) OrElse Not (TypeOf cboFormsWithCredentials.SelectedItem Is AutoForms.AutoFormV2) Then
            MessageBox.Show("You need to select a form with credentials!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            cboFormsWithCredentials.Focus()
            Exit Sub
         Else
            ReturnedCredentials.UseCredentialFrom = CType(cboFormsWithCredentials.SelectedItem, AutoForms.AutoFormV2).ID.ToString
            ReturnedCredentials.CredentialList = Nothing
         End If
      Else
         ReturnedCredentials.UseCredentialFrom = Nothing
      End If
      Me.DialogResult = DialogResult.OK
   End Sub

   Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
      If Not UserRoles.isAdministrator(ACTAPPL) Then
         MessageBox.Show("Sorry. Only administrators of the database may add credentials.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
         Exit Sub
      End If

      Dim newCredential As AutoForms.Credential = Nothing
      ' The list may be Nothing for a new object or after a save that chose shared credentials, so
      ' it is created when first needed.
      If ReturnedCredentials.CredentialList Is Nothing Then ReturnedCredentials.CredentialList = New List(Of AutoForms.Credential)
      Dim frm As New frmAddEditCredential(Nothing, ReturnedCredentials.CredentialList)
      If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
         ReturnedCredentials.CredentialList.Add(frm.ReturnedCredential)
         ' Redraws the list and selects the new entry by username.
         LoadCredentials(frm.ReturnedCredential)
      End If
   End Sub

   Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
      If Not UserRoles.isAdministrator(ACTAPPL) Then
         MessageBox.Show("Sorry. Only administrators of the database can edit credentials.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
         Exit Sub
      End If

      Dim newCredential As AutoForms.Credential = Nothing
      If lvw.SelectedItems.Count = 1 Then
         curListItem = lvw.SelectedItems(0)
         Dim selectedCredential As AutoForms.Credential = TryCast(curListItem.Tag, AutoForms.Credential)
         If selectedCredential IsNot Nothing Then
            Dim frm As New frmAddEditCredential(selectedCredential, ReturnedCredentials.CredentialList)
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
               ' The entry is removed by reference and the edited copy is added, so an edited
               ' credential moves to the end of the list.
               ReturnedCredentials.CredentialList.Remove(selectedCredential)
               ReturnedCredentials.CredentialList.Add(frm.ReturnedCredential)
               LoadCredentials(frm.ReturnedCredential)
            End If
         End If
      End If
   End Sub

   Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
      If Not UserRoles.isAdministrator(ACTAPPL) Then
         MessageBox.Show("Sorry. Only administrators of the database can delete credentials.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
         Exit Sub
      End If

      If lvw.SelectedItems.Count = 1 Then
         Dim selectedCredential As AutoForms.Credential = CType(lvw.SelectedItems(0).Tag, AutoForms.Credential)

         Dim blnOK As Boolean
         ' The server is asked first, and the local list and row are removed only if it reports
         ' success. If the call throws, blnOK stays False and the failure message also appears
         ' after TreatConnectionIssues.
         Try
            blnOK = ServiceClient.DeleteCredential(selectedCredential)
         Catch ex As Exception
            TreatConnectionIssues(ex, False)
         End Try

         If blnOK Then
            ReturnedCredentials.CredentialList.Remove(selectedCredential)
            ' The row is removed directly, without LoadCredentials, so no other row is selected
            ' afterwards.
            lvw.Items.Remove(lvw.SelectedItems(0))
         Else
            MessageBox.Show("Unable to delete this credential. It may be associated with form results still stored on the Automatic Web Forms server.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
         End If

      End If
   End Sub

   ''' <summary>
   ''' Rebuilds the list view from CredentialList, with the username in the first column, a status
   ''' column, and the credential object in Tag for edit and delete. Selection matches by username,
   ''' so when names repeat the first matching row is selected.
   ''' </summary>
   Private Sub LoadCredentials(ByVal credentialToSelect As AutoForms.Credential)
      lvw.Items.Clear()
      If ReturnedCredentials IsNot Nothing AndAlso ReturnedCredentials.CredentialList IsNot Nothing Then
         For Each credential As AutoForms.Credential In ReturnedCredentials.CredentialList
            ' Null entries in the list are skipped and get no row.
            If credential Is Nothing Then Continue For
            Dim lvitem As New ListViewItem(credential.Username)
            If credential.isActive Then
               lvitem.SubItems.Add("Active")
            Else
               lvitem.SubItems.Add("Inactive")
            End If
            lvitem.Tag = credential
            lvw.Items.Add(lvitem)
         Next
      End If
      If Not (credentialToSelect Is Nothing) Then
         For Each item As ListViewItem In lvw.Items
            If item.SubItems(0).Text = credentialToSelect.Username Then
               item.Selected = True
               Exit For
            End If
         Next
      End If
      lvw.Focus()
   End Sub

   Private Sub lvw_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseDoubleClick
      ' The button handlers ignore their arguments, so passing Nothing is enough.
      btnEdit_Click(Nothing, Nothing)
   End Sub

   Private Sub lvw_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseDown
      If e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Right Then
         ' Left and right presses are recorded, so the context menu acts on the item it was opened
         ' on. A press on empty space leaves Nothing, and the menu then does nothing.
         MouseDownListItem = lvw.GetItemAt(e.X, e.Y)
      End If
   End Sub

   Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
      btnAdd_Click(Nothing, Nothing)
   End Sub

   Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
      ' Selects the item under the mouse press so the edit handler, which needs exactly one
      ' selected item, acts on it.
      If MouseDownListItem IsNot Nothing Then
         MouseDownListItem.Selected = True
         btnEdit_Click(Nothing, Nothing)
      End If
   End Sub

   Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
      If MouseDownListItem IsNot Nothing Then
         MouseDownListItem.Selected = True
         btnDelete_Click(Nothing, Nothing)
      End If
   End Sub

   Private Sub lvw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvw.SelectedIndexChanged
      ' Edit and delete, from both the menu and the buttons, need exactly one selected row.
      mnuEdit.Enabled = lvw.SelectedItems.Count = 1
      mnuDelete.Enabled = lvw.SelectedItems.Count = 1
      btnEdit.Enabled = lvw.SelectedItems.Count = 1
      btnDelete.Enabled = lvw.SelectedItems.Count = 1
   End Sub

   Private Sub rbFormSpecificCredentials_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFormSpecificCredentials.CheckedChanged
      If bLoading Then Exit Sub
      ToggleListviewAndButtons(rbFormSpecificCredentials.Checked)
   End Sub

   Private Sub cboFormsWithCredentials_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFormsWithCredentials.SelectedIndexChanged
      If bLoading Then Exit Sub
      ' Choosing a form in the combo box switches the dialog to shared credentials. This is
      ' skipped during load, where the selection is set in code.
      rbSameCredentials.Checked = True
   End Sub
End Class
