Imports System.IO
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections
Imports Fenmelix.ACTExpo

''' <summary>
''' Edits the add-on's defaults for one table type and saves them for the current user or for all
''' users.
''' </summary>
Public Class frmPreferences : Inherits System.Windows.Forms.Form

  Public ReturnedLocation As String

#Region " Constructors "

  Sub New(ByVal Table As ACTFunctions.TableType)
    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    _curTable = Table
  End Sub

  ''' <summary>
  ''' A list passed here is selected on load, and added first if no entry has the same CoreFileName.
  ''' </summary>
  Sub New(ByVal Table As ACTFunctions.TableType, ByVal NewListToAdd As FileInfoExt)
    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    _curTable = Table
    _newList = NewListToAdd
  End Sub

#End Region

  Dim _curTable As ACTExpo.ACTFunctions.TableType
  Dim _newList As ACTExpo.FileInfoExt
  Dim sDefaultLocation As String 'Register the default location in there temporarily...

  Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Load preferences from registry
    ' or others hard-coding defaults...

    'Load default folder from registry .

    txtDefaultFolder.Text = CType(Plugin.ThisAddon.ApplicationSettings, ACTExpo.ApplicationSettings).GetSettingFromAllLocations(AppSettings.LIST_FOLDER)
    ' This replaces the designer's checked default with the location currently in use.
    chkAllUsers.Checked = (Plugin.AppSettingsLocation = ApplicationSettings.Location.LocalMachine)
    ' OK starts from the current location, so an unchanged dialog saves to the same place.
    Me.newAppSettingsLocation = Plugin.AppSettingsLocation

    lstFiles.ValueMember = "CoreFileName"
    'Load default lists from stored file in Data directory.
    Dim FilesList As List(Of ACTExpo.FileInfoExt) = GetDefaultFiles()
    Dim bFoundFile As Boolean
    Dim i As Integer
    If FilesList IsNot Nothing Then
      For Each File As FileInfoExt In FilesList
        lstFiles.Items.Add(File)
      Next
      If lstFiles.Items.Count > 0 Then
        lstFiles.SelectedIndex = 0
      End If
      btnRemove.Enabled = (lstFiles.Items.Count > 0)
    End If

    ' If a new file (passed as parameter) and not found in the list then add it...
    If _newList IsNot Nothing Then
      If lstFiles.Items.Count > 0 Then

        For i = 0 To lstFiles.Items.Count - 1
          Dim tempFile As FileInfoExt = lstFiles.Items(i)
          ' Entries are compared by CoreFileName, not full path, so a list of that name in another
          ' folder counts as present and is only selected.
          If tempFile.CoreFileName = _newList.CoreFileName Then
            bFoundFile = True
            lstFiles.SelectedIndex = i
            Exit For
          End If
        Next
      End If
      If Not bFoundFile Then
        lstFiles.SelectedIndex = lstFiles.Items.Add(_newList)
      End If
    End If

    lstFields.ValueMember = "ToString"
    'Load default fields from stored file in Data directory.
    Dim FieldsList As List(Of DBFieldDescriptor) = GetDefaultFields(_curTable)
    ' With no stored field list for this table, its phone fields are used.
    If FieldsList Is Nothing Then
      FieldsList = GetPhoneFields(_curTable)
    End If
    lstFields.DataSource = FieldsList

    btnRemove.Enabled = (lstFiles.Items.Count > 0)

    txtDays.Text = CType(Plugin.ThisAddon.ApplicationSettings, ApplicationSettings).GetSettingFromAllLocations(AppSettings.WARNING_DAYS)
    chkTracingOn.Checked = CType(Plugin.ThisAddon.ApplicationSettings, ApplicationSettings).GetSettingFromAllLocations(AppSettings.TRACING_ON)

  End Sub

  Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
    With FolderBrowser
      .Description = "Locate the folder in which you keep your Do Not Call Lists"
      ' The folder is preselected only if it exists.
      If Directory.Exists(txtDefaultFolder.Text) Then
        .SelectedPath = txtDefaultFolder.Text
      End If
      If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
        txtDefaultFolder.Text = .SelectedPath
      End If
    End With
  End Sub

  Dim newAppSettingsLocation As ApplicationSettings.Location
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Nothing is saved until the folder exists.
    If Not Directory.Exists(txtDefaultFolder.Text) Then
      MessageBox.Show("The default folder does not exist!", Plugin.ThisAddon.Name)
      txtDefaultFolder.Focus()
      Exit Sub
    End If

    ' The folder is written to LocalMachine first; only when the per-user folder setting is then
    ' deleted does the location switch to LocalMachine. If that delete fails, the error is shown
    ' and everything is saved for the current user instead.
    If chkAllUsers.Checked Then
      'since we choosed to apply setting to all users then we MUST have succeeded to save in current user.
      Me.newAppSettingsLocation = ApplicationSettings.Location.LocalMachine
      'Neither succeeded to Delete from Current user or registry access probably denied...
      If Not Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LIST_FOLDER, txtDefaultFolder.Text, ApplicationSettings.Location.LocalMachine) Then
        ' The failed all-users write is reported by the save below.
      ElseIf Not Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.LIST_FOLDER, ApplicationSettings.Location.CurrentUser) Then
        ApplicationSettings.ShowUnableToAccessErrorMessage(ApplicationSettings.Location.CurrentUser, Plugin.ThisAddon, "Can't change the preferences from Current User to All Users.")
        Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
      Else

        ' With the folder setting gone from the current user, the per-user days and field lists
        ' for all three tables are deleted too.
        newAppSettingsLocation = ApplicationSettings.Location.LocalMachine
        ' The registry was succesfully updated.
        'HKEY_CURRENT_USER Delete all other settings from there registry...
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.WARNING_DAYS, ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FIELD_LIST(ActFunctions.TableType.Contacts), ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FIELD_LIST(ActFunctions.TableType.Companies), ApplicationSettings.Location.CurrentUser)
        Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FIELD_LIST(ActFunctions.TableType.Opportunities), ApplicationSettings.Location.CurrentUser)
      End If
    Else
      Me.newAppSettingsLocation = ApplicationSettings.Location.CurrentUser
    End If

    ' The folder is the first value written. If it fails, nothing else is saved and DialogResult
    ' stays unset, so the form remains open.
    If Not (CType(Plugin.ThisAddon.ApplicationSettings, ApplicationSettings).SetSetting(AppSettings.LIST_FOLDER, txtDefaultFolder.Text, Me.newAppSettingsLocation)) Then
      If Me.newAppSettingsLocation = ApplicationSettings.Location.LocalMachine Then
        ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon, "You may also try to uncheck the '" & chkAllUsers.Text & "' option.")
        Exit Sub
      Else
        ApplicationSettings.ShowUnableToAccessErrorMessage(Me.newAppSettingsLocation, Plugin.ThisAddon)
        Exit Sub
      End If
    End If
    ' Stored as entered text. It may be empty, because the key filter only limits typed
    ' characters.
    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.WARNING_DAYS, txtDays.Text, Me.newAppSettingsLocation)

    'Saving default lists to file in Data directory.
    Writer = New StreamWriter(Plugin.ThisAddon.DataFolder + "\Default.txt", False)
    If lstFiles.Items.Count > 0 Then
      Dim i As Integer
      For i = 0 To lstFiles.Items.Count - 1
        Dim File As FileInfoExt = lstFiles.Items(i)
        Writer.WriteLine(File.Fullname)
      Next
    End If
    Writer.Flush()
    Writer.Close()

    'Saving default fields to file in Data directory.
    Dim separator As String = Nothing
    If lstFields.Items.Count > 0 Then
      For Each field As DBFieldDescriptor In lstFields.Items
        ' Names are joined with a trailing comma, for example "Phone,Mobile,". An empty field list
        ' deletes the setting instead of saving an empty value.
        separator += field.Name + ","
      Next
      Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.FIELD_LIST(_curTable), separator, newAppSettingsLocation)
    Else
      Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FIELD_LIST(_curTable), newAppSettingsLocation)
    End If

    Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.TRACING_ON, chkTracingOn.Checked, newAppSettingsLocation)

    ' The plugin's location and tracing state change only after every setting has been written.
    Plugin.AppSettingsLocation = newAppSettingsLocation
    Plugin.Log.TracingOn = chkTracingOn.Checked

    Me.DialogResult = DialogResult.OK

  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.DialogResult = DialogResult.Cancel
  End Sub

  Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
    Dim SelectList As String
    Dim i As Integer

    SelectList = ""
    If lstFiles.Items.Count Then
      For i = 0 To lstFiles.Items.Count - 1
        Dim File As FileInfoExt = lstFiles.Items(i)
        ' Each path is wrapped in SEPARATOR on both sides, so InStr only matches a whole path and
        ' never part of a longer one.
        SelectList += Plugin.SEPARATOR & File.Fullname & Plugin.SEPARATOR
      Next
    End If
    Dim NewListIndex As Integer
    sDefaultLocation = txtDefaultFolder.Text

    ' Fetch list of file to add from dialog.

    With OpenDLG
      .InitialDirectory = sDefaultLocation
      .CheckFileExists = True
      .Multiselect = True
      .Filter = "DNC list (*.DNC)|*.DNC"
      If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
        For i = 0 To .FileNames.GetUpperBound(0)
          Dim SelectedFile As New FileInfoExt(.FileNames(i))
          'Verify file is not already inthe list.
          If InStr(SelectList, Plugin.SEPARATOR & SelectedFile.Fullname & Plugin.SEPARATOR) = 0 Then
            'Owned file. Add it to the list
            NewListIndex = lstFiles.Items.Add(SelectedFile)
          End If
        Next
      End If
    End With

    If lstFiles.Items.Count > 0 Then
      ' NewListIndex stays 0 when every picked file was already listed, so the first item is
      ' selected then.
      lstFiles.SelectedIndex = NewListIndex
      btnRemove.Enabled = True
    End If
  End Sub

  Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
    Dim FileIndex As Integer
    ' Keeps the selection at the same position after removal, or on the new last item. For
    ' example, removing index 2 of 3 items selects index 1.
    If lstFiles.Items.Count > 0 Then FileIndex = lstFiles.SelectedIndex
    If lstFiles.SelectedItem IsNot Nothing Then
      lstFiles.Items.Remove(lstFiles.SelectedItem)
      btnRemove.Enabled = (lstFiles.Items.Count > 0)
      Try
        If lstFiles.Items.Count > 0 Then
          If FileIndex <= lstFiles.Items.Count - 1 Then
            lstFiles.SelectedIndex = FileIndex
          Else
            lstFiles.SelectedIndex = FileIndex - 1
          End If
        End If
      Catch ex As Exception
      End Try
    Else
      MessageBox.Show("You need to select a file first!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
      lstFiles.Focus()
    End If
  End Sub

  Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
    Dim SelectList As String = ""
    Dim i As Integer

    If lstFields.Items.Count > 0 Then
      For i = 0 To lstFields.Items.Count - 1
        ' Each field name is wrapped in "|" before being handed to frmFieldList.
        SelectList += ("|" + lstFields.GetItemText(lstFields.Items(i)) + "|")
      Next
    End If

    Dim myfrmFieldList As New frmFieldList(SelectList, _curTable)
    If myfrmFieldList.ShowDialog = DialogResult.OK Then
      lstFields.DataSource = myfrmFieldList.ReturnedValues
    End If

  End Sub

  Private Sub txtDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDays.KeyPress
    ' Only digits and Backspace reach the box.
    If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
      e.Handled = True
    End If
  End Sub

  Dim Writer As StreamWriter
  Dim sLineRead As String
End Class
