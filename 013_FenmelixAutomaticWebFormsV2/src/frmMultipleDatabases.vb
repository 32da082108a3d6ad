''' <summary>
''' Lists the account's forms grouped by database and lets the user move a selected form to another
''' database name. LoadForms fetches all forms from the service, rebuilds dic, which maps each
''' database name to its forms, and fills the database combo; selecting a database then fills the
''' form list from dic. btnEdit_Click, which a double-click on a form also reaches, opens a rename
''' dialog. It checks the remaining quota only when the chosen name is new, then calls the service
''' and reloads with the current database still selected.
''' </summary>
Public Class frmMultipleDatabases
    ''' <summary>
    ''' Keyed by database name; cboDatabases holds exactly these keys, so the lookup in
    ''' SelectedIndexChanged finds a list for any selected item.
    ''' </summary>
    Dim dic As New Dictionary(Of String, List(Of AutoForms.AutoFormV2))
    Private Sub frmMultipleDatabases_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Forms are added as objects, so the list shows their Name property.
        lstForms.DisplayMember = "Name"
        LoadForms()
    End Sub
    Private Sub LoadForms(Optional selected As String = Nothing)
        cboDatabases.Items.Clear()
        lstForms.Items.Clear()
        ' All three are cleared first, so a reload leaves no stale forms or duplicate database
        ' entries.
        dic.Clear()
        Dim allForms As List(Of AutoForms.AutoFormV2) = Plugin.ServiceClient.GetAllFormsV2(Plugin.CustomerUser.APIKey)
        If allForms IsNot Nothing Then
            For Each f In allForms
                If dic.ContainsKey(f.DatabaseName) Then
                    dic.Item(f.DatabaseName).Add(f)
                Else
                    dic.Add(f.DatabaseName, New List(Of AutoForms.AutoFormV2) From {f})
                End If
            Next
            For Each k In dic
                cboDatabases.Items.Add(k.Key)
            Next
            ' A Nothing argument compares equal to String.Empty in VB, so the first load takes the
            ' Else branch.
            If selected <> String.Empty Then
                For i = 0 To cboDatabases.Items.Count - 1
                    If cboDatabases.Items.Item(i) = selected Then
                        cboDatabases.SelectedIndex = i
                        Exit For
                    End If
                Next
                ' Falls back to the first database when the remembered name is no longer a key,
                ' for example after its last form moved elsewhere.
                If cboDatabases.SelectedIndex = -1 Then
                    cboDatabases.SelectedIndex = 0
                End If
            Else
                If cboDatabases.Items.Count > 0 Then
                    cboDatabases.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    Private Sub cboDatabases_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDatabases.SelectedIndexChanged
        lstForms.Items.Clear()
        ' Setting SelectedIndex in LoadForms raises this handler, which is what refills lstForms
        ' after a reload.
        lstForms.Items.AddRange(dic(cboDatabases.SelectedItem).ToArray)
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If lstForms.SelectedItem Is Nothing Then
            MessageBox.Show("Please select a form first!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim orichk As AutoForms.AutoFormV2 = lstForms.SelectedItem
        Using fr As New frmChangeDatabaseName
        For Each it As String In cboDatabases.Items
            fr.cboDatabaseNames.Items.Add(it)
        Next
        fr.cboDatabaseNames.SelectedItem = orichk.DatabaseName
        If fr.ShowDialog = DialogResult.OK Then
            If fr.cboDatabaseNames.Text <> orichk.DatabaseName Then
                ' Only a database name not yet listed uses up quota, so moving a form to an
                ' existing database skips the remaining-count check.
                If Not cboDatabases.Items.Contains(fr.cboDatabaseNames.Text) Then
                    Dim remainingCount As Integer = Plugin.ServiceClient.GetRemainingFormsCountV2(Plugin.CustomerUser.CustomerID, Plugin.CustomerUser.APIKey)
                    If remainingCount < 1 Then
                        MessageBox.Show("Unfortunately you have already reached the maximum number of databases you can create forms for under this account!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                End If
                Dim newChk As AutoForms.AutoFormV2 = Plugin.ServiceClient.ChangeFormDatabase(orichk, fr.cboDatabaseNames.Text)
                If newChk Is Nothing Then
                    MessageBox.Show("Unable to change the database name. Please try again later.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    ' Reloads from the service and reselects the database that was shown before
                    ' the move.
                    LoadForms(cboDatabases.SelectedItem)
                End If
            End If
        End If
        End Using
    End Sub

    Private Sub lstForms_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstForms.MouseDoubleClick
        ' A double-click reuses the edit path; that handler never reads its sender or event
        ' arguments.
        btnEdit_Click(Nothing, Nothing)
    End Sub
End Class
