Imports Fenmelix.ACTExpo
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is fixed at load from the current view. It decides which schemes are listed and which
    ''' table btnOK saves.
    ''' </summary>
    Private curTable As ACTExpo.ACTFunctions.TableType

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' hide the online ordering if the product is registered
        mnuOrderNow.Visible = Not Plugin.ThisAddon.Registration.IsCurrentUserRegistered

        ' get the view type selected in act
        curTable = ACTFunctions.GetTableTypeFromView(Plugin.ACTAPPL)

        ' load the available entry sets
        Me.PopulateWithEntrySets(Me.lstEntrySets, Me.curTable, Nothing)
    End Sub

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        ' create the dialog and show it
        Dim settingLocation As Fenmelix.ACTExpo.ApplicationSettings.Location
        Dim frm As frmPreferences = New frmPreferences(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH, settingLocation))
        ' The new location is stored before the compare. Schemes reload only when the resulting
        ' ini path differs, and this compare is case-sensitive.
        If frm.ShowDialog = DialogResult.OK Then
            ' get the returned location
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DATAPATH, frm.ReturnedLocation, Plugin.AppSettingsLocation)

            ' something has changed.
            ' is a database open? if so but a different data path?
            If frm.ReturnedLocation & "\" & Plugin.DatabaseNameToBeUsed & ".ini" <> Plugin.DataPathToBeUsed Then
                ' yes, ' so target data path has changed 
                ' have to update the current path
                Plugin.DataPathToBeUsed = frm.ReturnedLocation & "\" & Plugin.DatabaseNameToBeUsed & ".ini"

                ' reload the settings
                Plugin.curSchemes = LoadSaveSettings.LoadSettings(Plugin.DataPathToBeUsed)

                ' reset the list
                Me.PopulateWithEntrySets(Me.lstEntrySets, Me.curTable, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list itself is the source for saving, so check states and deletions made in this window
    ''' are written only here. The file is then reloaded so Plugin.curSchemes matches what was
    ''' saved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' save the settings
        LoadSaveSettings.SaveSettings(Me.curTable, Plugin.DataPathToBeUsed, Me.lstEntrySets)

        ' reload the settings, just in case
        Plugin.curSchemes = LoadSaveSettings.LoadSettings(Plugin.DataPathToBeUsed)

        ' Setting DialogResult closes this modal form. The Yes result from the wizard in Add and
        ' Edit also reaches this, so it saves and closes as well.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' store the currently selected item
        Dim curSelect As Integer

        If Me.lstEntrySets.Items.Count > 0 Then
            ' With an empty list curSelect stays 0. With no selection it becomes -1.
            curSelect = Me.lstEntrySets.SelectedIndex
        End If

        ' create the form
        Dim frm As New frmWizard(Me.GetExistingItems(Nothing))

        ' show it
        Dim dr As DialogResult = frm.ShowDialog

        ' did we add a new item?
        If dr = DialogResult.OK OrElse dr = DialogResult.Yes Then
            ' yes, recreate the list
            Me.PopulateWithEntrySets(Me.lstEntrySets, Me.curTable, frm.ReturnedValue)

            ' should we start the data entry form?
            If dr = DialogResult.Yes Then
                ' yes, start the form
                Me.btnOK_Click(Nothing, Nothing)
            End If
        Else
            ' no, reselect the last selected item
            Try
                ' An index outside the list throws, and the Try ignores that. A value of -1 clears
                ' the selection.
                Me.lstEntrySets.SelectedIndex = curSelect
            Catch ex As Exception
            End Try
        End If

        ' focus on the list
        Me.lstEntrySets.Focus()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' store the currently selected item
        Dim curSelect As Integer

        If Me.lstEntrySets.Items.Count > 0 Then
            curSelect = Me.lstEntrySets.SelectedIndex
        End If

        ' an item is selected, get it
        If Me.lstEntrySets.SelectedIndex > -1 Then
            ' get the selected scheme
            Dim cs As clsScheme = CType(Me.lstEntrySets.Items(Me.lstEntrySets.SelectedIndex), clsScheme)

            ' do we have a full scheme object?
            If Not cs.ReferenceField Is Nothing Then
                ' yes, create the form passing the existing scheme object
                Dim frm As New frmWizard(cs, Me.GetExistingItems(cs.ReferenceField.DisplayName))

                ' show it
                Dim dr As DialogResult = frm.ShowDialog

                ' did we edit an item?
                If dr = DialogResult.OK OrElse dr = DialogResult.Yes Then
                    ' yes, recreate the list
                    Me.PopulateWithEntrySets(Me.lstEntrySets, Me.curTable, frm.ReturnedValue)

                    ' should we start the data entry form?
                    If dr = DialogResult.Yes Then
                        ' yes, start the form
                        Me.btnOK_Click(Nothing, Nothing)
                    End If
                Else
                    ' no, reselect the last selected item
                    Try
                        Me.lstEntrySets.SelectedIndex = curSelect
                    Catch ex As Exception
                    End Try
                End If
            Else
                ' no reference fields, access error
                MessageBox.Show("Cannot find the reference field.", Plugin.ThisAddon.Name, MessageBoxButtons.OK)
            End If
        End If

        ' focus on the list
        Me.lstEntrySets.Focus()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' store the currently selected item
        Dim curSelect As Integer

        If Me.lstEntrySets.Items.Count > 0 Then
            curSelect = Me.lstEntrySets.SelectedIndex
        End If

        ' do we have a selected item?
        If Me.lstEntrySets.SelectedIndex = -1 Then
            ' no, tell the user to select an item
            MessageBox.Show("You need to select an item before clicking the delete button", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' focus on the list
            Me.lstEntrySets.Focus()
        Else
            ' confirm the delete
            If MessageBox.Show("Are you sure you want to delete the selected item?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' get the scheme 
                Dim cs As clsScheme = CType(Me.lstEntrySets.Items.Item(curSelect), clsScheme)

                ' remove it
                If Not Plugin.curSchemes Is Nothing Then
                    ' This only changes the in-memory schemes. The file changes when btnOK saves
                    ' the list.
                    Plugin.curSchemes.RemoveScheme(cs)
                End If

                ' remove it from the list
                Me.lstEntrySets.Items.RemoveAt(curSelect)

                ' if the list is NOT empty, select the first item
                If Me.lstEntrySets.Items.Count > 0 Then
                    ' After a delete the selection goes to the first item, not to a neighbour.
                    Me.lstEntrySets.SelectedIndex = 0
                End If
            Else
                ' no, reselect the last selected item
                Try
                    Me.lstEntrySets.SelectedIndex = curSelect
                Catch ex As Exception
                End Try
            End If
        End If

        ' focus on the list
        Me.lstEntrySets.Focus()
    End Sub

    ''' <summary>
    ''' ReDim gives Count + 1 slots (3 items give indexes 0 to 3). Skipped or excluded entries and
    ''' the last slot stay Nothing. An empty list returns Nothing, not an empty array.
    ''' </summary>
    Private Function GetExistingItems(ByVal ExcludeDisplayName As String) As String()
        ' get the existing items
        Dim retVal() As String = Nothing

        ' if we have items
        If Me.lstEntrySets.Items.Count > 0 Then
            ' create the array
            ReDim retVal(Me.lstEntrySets.Items.Count)

            ' load it
            For i As Integer = 0 To Me.lstEntrySets.Items.Count - 1
                ' get the scheme
                Dim cs As clsScheme = CType(Me.lstEntrySets.Items.Item(i), clsScheme)

                ' make sure we have one
                If Not cs Is Nothing Then
                    ' do we have a referent field?
                    If Not cs.ReferenceField Is Nothing Then
                        ' yes, we need to exclude the current for edit
                        ' we are NOT exludding it?
                        If ExcludeDisplayName <> cs.ReferenceField.DisplayName Then
                            ' right, add it
                            retVal(i) = cs.ReferenceField.DisplayName
                        End If
                    End If
                End If
            Next
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Edit and Delete start disabled in the designer and are enabled only while an item is
    ''' selected.
    ''' </summary>
    Private Sub lstEntrySets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntrySets.SelectedIndexChanged
        Me.btnEdit.Enabled = (Me.lstEntrySets.SelectedIndex > -1)
        Me.btnDelete.Enabled = (Me.lstEntrySets.SelectedIndex > -1)
    End Sub

    ''' <summary>
    ''' Activated fires each time the window becomes active again, so the first item is selected
    ''' again on every return.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' select the first item (if we have items)
        If Me.lstEntrySets.Items.Count > 0 Then
            Me.lstEntrySets.SelectedIndex = 0
        End If

        ' focus the control
        Me.lstEntrySets.Focus()
    End Sub

    ''' <summary>
    ''' The chosen database is read from the registry before and after the dialog. Settings reload
    ''' only when the name differs, ignoring case.
    ''' </summary>
    Private Sub mnuSyncOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyncOptions.Click

        ' get the old database name
        Dim regKey2 As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
        ' CreateSubKey opens the key or creates it. The value is named after the core database
        ' name, and a missing value reads as an empty string.
        Dim oldDatabase As String = CStr(regKey2.GetValue(ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL), String.Empty))
        regKey2.Close()

        ' create the form
        Dim frmSyncOptions As New Fenmelix.ACTExpo.Forms.frmSyncOptions(Plugin.ACTAPPL, Plugin.ThisAddon)

        ' show it and store the return value
        Dim dr As DialogResult = frmSyncOptions.ShowDialog

        If dr = DialogResult.OK Then
            regKey2 = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")
            Dim newDatabase As String = CStr(regKey2.GetValue(ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL), String.Empty))
            regKey2.Close()

            ' check if the database has changed
            If oldDatabase.ToLower <> newDatabase.ToLower Then
                ' yes, check that the new database is not empty. if empty then set it to the core default database to allow template setting
                If newDatabase = String.Empty Then
                    ' An empty name falls back to the core database name, so settings still come
                    ' from a file.
                    newDatabase = ACTFunctions.GetCoreDatabaseName(Plugin.ACTAPPL)
                End If

                ' The path becomes DataPath (or DataFolder when unset) & "\" & name & ".ini". For
                ' example, "D:\Shared" and "Sales" give "D:\Shared\Sales.ini".
                regKey2 = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Application")

                ' get the new ini settings path
                Plugin.DataPathToBeUsed = CStr(regKey2.GetValue("DataPath", Plugin.ThisAddon.DataFolder) & "\" & newDatabase & ".ini")
                regKey2.Close()

                ' reload the list
                Plugin.curSchemes = LoadSaveSettings.LoadSettings(Plugin.DataPathToBeUsed)

                Me.PopulateWithEntrySets(Me.lstEntrySets, Me.curTable, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The designer sets Sorted to True, so list positions follow display order, not the order
    ''' GetSchemes returns.
    ''' </summary>
    Private Sub PopulateWithEntrySets(ByVal lst As CheckedListBox, ByVal Table As ACTFunctions.TableType, ByVal DefaultValue As String)
        ' set the properties
        lst.DisplayMember = "ReferenceFieldDisplayName"

        ' start updating
        lst.SuspendLayout()

        ' clear existing
        lst.Items.Clear()

        Dim i As Integer

        ' get the schemes
        If Not Plugin.curSchemes Is Nothing Then
            Dim cs() As clsScheme = Plugin.curSchemes.GetSchemes(Table)

            ' read them
            If Not cs Is Nothing Then
                ' An empty array has an upper bound of -1, so the loop does not run.
                For i = 0 To cs.GetUpperBound(0)
                    If Not cs(i) Is Nothing Then
                        ' The check box starts from isActive, and btnOK saves whatever the user
                        ' leaves checked.
                        lst.Items.Add(cs(i), cs(i).isActive)
                    End If
                Next
            End If
        End If

        ' select the default value (if available)
        If Not DefaultValue Is Nothing Then
            ' This searches by name after adding because sorting moves items. If several match,
            ' the last one stays selected. A Nothing DefaultValue leaves no selection.
            For i = 0 To lst.Items.Count - 1
                Dim cs As clsScheme = CType(lst.Items(i), clsScheme)

                ' Matching here uses ReferenceFieldName, while GetExistingItems compares
                ' DisplayName.
                If cs.ReferenceFieldName = DefaultValue Then
                    lst.SelectedIndex = i
                End If
            Next
        End If

        ' end updating
        lst.ResumeLayout()
    End Sub

    Private Sub mnuOrderNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrderNow.Click
        ' Display the online purchase page
        Plugin.ThisAddon.ShowOrderPage()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Plugin.ThisAddon.Registration.ShowAboutWindow()
    End Sub

    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        Dim frm As Fenmelix.ACTExpo.Forms.FormIntegrate = New Fenmelix.ACTExpo.Forms.FormIntegrate(Plugin.ThisAddon, Plugin.AddonCommandInterface, Me.Icon, Plugin.ThisAddon.RegistryKey)
        frm.ShowDialog()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim o As Fenmelix.ACTExpo.Update = New Fenmelix.ACTExpo.Update(Plugin.ThisAddon)
        o.CheckForUpdate()
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineHelp.Click
        Plugin.ThisAddon.OpenOnlineManual()
    End Sub

End Class
