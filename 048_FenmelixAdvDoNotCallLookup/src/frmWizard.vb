' Configures and launches a lookup that matches ACT! records for one table against DNC list files.
' On load it restores the saved file list, action, lookup mode and match fields for the current
' table from the add-in's application settings, and it hides the main form. Next checks the first
' page before moving to the second, and on the second page it runs the lookup. A run writes the
' choices back to settings, warns about old list files, and hands the work to a modal progress
' dialog.
Imports System.IO
Imports System.ComponentModel
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo

Public Class frmWizard

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Selects the table-specific settings keys (FILES, ACTION, LOOKUP and LOOKUPFIELDS are all
    ''' indexed by it). It also selects the ACT! entity collection that field descriptors come from
    ''' and is the table passed to the progress dialog.
    ''' </summary>
    Private _curTable As ACTFunctions.TableType
    ''' <summary>
    ''' May be Nothing. Load only hides it when it is set.
    ''' </summary>
    Private _frmMain As frmMain
    Private sDefaultLocation As String
    'Screen texts
    Private sTitlesT() As String = {"Create Lookup Wizard"}
    ''' <summary>
    ''' Index 0 is shown on the first tab and index 1 on the second. The Next and Previous handlers
    ''' swap between them.
    ''' </summary>
    Private sDescrsT() As String = {"Select the DNC lists and the ACT! field you want to match.", _
                                    "Select the type of action you want to run."}
#End Region
    ''' <summary>
    ''' Stored in settings as its integer value and cast to frmProgressBar.TypeOfAction by number.
    ''' Changing the member order changes both what saved settings mean and what the progress dialog
    ''' receives.
    ''' </summary>
    Enum TypeOfAction
        RecordsIn
        RecordsOut
    End Enum
    ''' <summary>
    ''' Like TypeOfAction, this is saved as an integer (Replace=0, Add=1, Narrow=2) and cast by
    ''' number to frmProgressBar.ForTheLookup.
    ''' </summary>
    Enum ForTheLookup
        Replace
        Add
        Narrow
    End Enum
    ''' <summary>
    ''' Shared field reassigned for every file that CheckFilesValidity reads.
    ''' </summary>
    Private Reader As StreamReader

    Public Sub New(ByVal Table As ACTFunctions.TableType, ByVal frmMain As frmMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        _curTable = Table
        _frmMain = frmMain
    End Sub

    ''' <summary>
    ''' Rebuilds every control from settings, so the wizard always opens with the last run's choices
    ''' for this table.
    ''' </summary>
    Private Sub frmWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _frmMain IsNot Nothing Then _frmMain.Hide()
        'Fills the titles and descriptions
        lbTitle.Text = sTitlesT(0)
        'Fills the files listbox
        lstFiles.ValueMember = "CoreFileName"
        Dim sSetting As String
        'We proceed a real load
        Dim NewSetting As Integer
        Dim FileInfo As ACTExpo.FileInfoExt
        Dim sReg As String
        ' Full file paths joined by Plugin.SEPARATOR, as RunIt writes them. Empty pieces, such as
        ' from a trailing separator, are skipped.
        sSetting = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.FILES(_curTable))
        If sSetting <> "" Then
            sReg = sSetting
            Dim tabReg() As String = sReg.Split(CChar(Plugin.SEPARATOR))
            For NewSetting = 0 To tabReg.GetUpperBound(0)
                Try
                    If tabReg(NewSetting) <> "" Then
                        FileInfo = New Fenmelix.ACTExpo.FileInfoExt(tabReg(NewSetting))
                        ' Paths that no longer exist are dropped from the list silently. They stay
                        ' in the setting until RunIt rewrites it.
                        If FileInfo.Exists Then
                            lstFiles.Items.Add(FileInfo)
                        End If
                    End If
                Catch ex As Exception
                    'The File is no longer named the same! So we dump from the registry
                    Plugin.ThisAddon.ApplicationSettings.DeleteSetting(AppSettings.FILES(_curTable), Plugin.AppSettingsLocation)
                End Try
            Next
        End If
        'TypeOfAction
        Select Case CType(CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.ACTION(_curTable))), TypeOfAction)
            ' The setting is read through CInt, so it must hold an integer string. A number
            ' outside the enum leaves both buttons unchecked.
            Case TypeOfAction.RecordsIn
                rbLookupIn.Checked = True
            Case TypeOfAction.RecordsOut
                rbLookupOut.Checked = True
        End Select
        'ForTheLookup
        Select Case CType(CInt(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP(_curTable))), ForTheLookup)
            ' Same integer-to-enum reading as the action above.
            Case ForTheLookup.Replace
                rbApply0.Checked = True
            Case ForTheLookup.Add
                rbApply1.Checked = True
            Case ForTheLookup.Narrow
                rbApply2.Checked = True
        End Select
        'Filling the fields listbox
        lstFields.DisplayMember = "DisplayName"
        ' Comma-separated ACT! field names, as RunIt saves them.
        sSetting = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUPFIELDS(_curTable))
        If sSetting = String.Empty Then
            'No field was selected. We use the default ones.
            Dim defaultFields As List(Of DBFieldDescriptor) = GetPhoneFields(_curTable)
            PopulateListFields(defaultFields)
        Else
            PopulateListFields(sSetting, _curTable)
        End If

        ' The remove button is only usable when at least one file survived the reload.
        btnRemove.Enabled = lstFiles.Items.Count > 0

        'Description text
        lbDesc.Text = sDescrsT(0)
    End Sub

    ''' <summary>
    ''' Turns the saved comma list into descriptors for the given table and then reuses the list
    ''' overload to fill the listbox.
    ''' </summary>
    Private Sub PopulateListFields(ByVal FieldNames As String, ByVal Table As ACTFunctions.TableType)
        Dim tListFields() As String
        Dim NewSetting As Integer
        Dim FieldDescriptor As DBFieldDescriptor
        Dim listFields As List(Of DBFieldDescriptor) = New List(Of DBFieldDescriptor)

        If FieldNames <> "" Then
            tListFields = FieldNames.Split(","c)
            For NewSetting = 0 To tListFields.GetUpperBound(0)
                FieldDescriptor = Nothing
                Try
                    ' A table type outside these three cases leaves the descriptor as Nothing, so
                    ' that name is skipped.
                    With Plugin.ACTAPPL.ActFramework
                        Select Case Table
                            Case ACTFunctions.TableType.ACTContact
                                FieldDescriptor = .Contacts.GetFieldDescriptor(tListFields(NewSetting))
                            Case ACTFunctions.TableType.ACTCompany
                                FieldDescriptor = .Companies.GetFieldDescriptor(tListFields(NewSetting))
                            Case ACTFunctions.TableType.ACTGroup
                                FieldDescriptor = .Groups.GetFieldDescriptor(tListFields(NewSetting))
                        End Select
                    End With
                Catch ex As Exception
                    'Issue if the field requires the password... 
                End Try
                ' Names that throw or resolve to Nothing are left out, so the list can come back
                ' shorter than the saved setting.
                If FieldDescriptor IsNot Nothing Then listFields.Add(FieldDescriptor)
            Next
        End If
        PopulateListFields(listFields)
    End Sub

    ''' <summary>
    ''' Appends items instead of clearing first. A Nothing list adds nothing.
    ''' </summary>
    Private Sub PopulateListFields(ByVal Fields As List(Of DBFieldDescriptor))
        If Fields IsNot Nothing Then
            Dim NewSetting As Integer
            For NewSetting = 0 To Fields.Count - 1
                lstFields.Items.Add(Fields(NewSetting))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Branches on the selected tab's name. On P1, Next only validates and advances; on P2, it
    ''' runs.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        '*****************
        Select Case tcWizard.SelectedTab.Name
            Case "P1"
                ' The tab changes only after validation passes. Otherwise the user stays on P1
                ' with an error shown.
                If Me.SwitchP1P2 Then
                    Me.tcWizard.SelectedTab = Me.P2
                    Me.btnPrevious.Enabled = True
                    'Description text
                    Me.lbDesc.Text = sDescrsT(1)
                    'Next button
                    Me.btnNext.Text = "Run"
                End If
            Case "P2"
                Me.RunIt()
            Case "P3"
        End Select
        '*****************
    End Sub

    ''' <summary>
    ''' Returns True only when at least one file and one field are listed. The file check comes
    ''' first, so only one message appears per click.
    ''' </summary>
    Private Function SwitchP1P2() As Boolean
        Dim TabTemp As Boolean = False
        If lstFiles.Items.Count = 0 Then
            MessageBox.Show("You need to select at least a DNC file!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnAdd.Focus()
        ElseIf lstFields.Items.Count = 0 Then
            MessageBox.Show("Please select at least one ACT! field to match the lists against.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            TabTemp = True
        End If
        Return TabTemp
    End Function

    ''' <summary>
    ''' Moving back from P2 resets the Next caption and description to the first-page state that
    ''' btnNext_Click changed.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        'If the previous button is clicked, we don't ask any questions... 
        Select Case tcWizard.SelectedTab.Name
            Case "P1"
            Case "P2"
                Me.tcWizard.SelectedTab = Me.P1
                'Next button
                Me.btnNext.Text = "Next >"
                Me.btnPrevious.Enabled = False
                'Description text
                Me.lbDesc.Text = sDescrsT(0)
            Case "P3"
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' RunIt renames the button to Close after a successful run, so closing then reports OK to
        ' the caller instead of Cancel.
        If btnCancel.Text = "Close" Then
            DialogResult = DialogResult.OK
        Else
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Runs in this order: persist action, mode, files and fields; warn about old files; show the
    ''' progress dialog. Settings are saved even if the run is later cancelled.
    ''' </summary>
    Private Sub RunIt()
        Dim i As Integer
        Dim enumAction As TypeOfAction
        Dim enumApply As ForTheLookup
        Dim listFiles As List(Of ACTExpo.FileInfoExt) = New List(Of ACTExpo.FileInfoExt)
        Dim listFields As List(Of DBFieldDescriptor) = New List(Of DBFieldDescriptor)

        'Saving the parameters
        'TypeOfAction
        If rbLookupIn.Checked Then
            enumAction = TypeOfAction.RecordsIn
        Else
            enumAction = TypeOfAction.RecordsOut
        End If
        ' Stored as the enum's integer text, which Load reads back with CInt.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.ACTION(_curTable), CStr(CInt(enumAction)), Plugin.AppSettingsLocation)
        'ForTheLookup
        If rbApply0.Checked Then
            enumApply = ForTheLookup.Replace
        ElseIf rbApply1.Checked Then
            enumApply = ForTheLookup.Add
        Else
            enumApply = ForTheLookup.Narrow
        End If
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP(_curTable), CStr(CInt(enumApply)), Plugin.AppSettingsLocation)
        'Files
        For i = 0 To lstFiles.Items.Count - 1
            ' Every listbox item must be a FileInfoExt.
            listFiles.Add(CType(lstFiles.Items.Item(i), FileInfoExt))
        Next
        ' The joined full paths are the same format Load splits on Plugin.SEPARATOR.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.FILES(_curTable), Join((listFiles.ConvertAll(Of String)(AddressOf FileToString)).ToArray(), Plugin.SEPARATOR), Plugin.AppSettingsLocation)
        'Files are checked :
        CheckFilesValidity(listFiles)


        'Fields
        For i = 0 To lstFields.Items.Count - 1
            listFields.Add(CType(lstFields.Items.Item(i), DBFieldDescriptor))
        Next
        ' Errors while saving the field names are ignored, so the lookup still runs with the
        ' fields listed.
        Try
            Dim list As List(Of String) = listFields.ConvertAll(Of String)(AddressOf FieldToString)
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUPFIELDS(_curTable), Join(list.ToArray(), ","), Plugin.AppSettingsLocation)
        Catch ex As Exception
            'Do not take this into account for the moment
        End Try

        'Runs the action
        Cursor = Cursors.WaitCursor
        Dim frmPBar As frmProgressBar
        ' The progress dialog receives the enums by numeric value together with the same file and
        ' field lists just saved.
        frmPBar = New frmProgressBar(CType(enumAction, frmProgressBar.TypeOfAction), CType(enumApply, frmProgressBar.ForTheLookup), listFields, listFiles, _curTable)
        ' Only an OK result turns Cancel into Close. Any other result leaves the wizard open and
        ' unchanged.
        If frmPBar.ShowDialog() = DialogResult.OK Then
            btnCancel.Text = "Close"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Function FileToString(ByVal file As ACTExpo.FileInfoExt) As String
        Return file.Fullname
    End Function

    Private Function FieldToString(ByVal f As DBFieldDescriptor) As String
        Return f.Name
    End Function



    ''' <summary>
    ''' Edit needs exactly one selected field.
    ''' </summary>
    Private Sub UpdateButtons()
        btnAdd.Enabled = True
        btnRemove.Enabled = lstFiles.Items.Count > 0
        btnEdit.Enabled = lstFields.Items.Count > 0 AndAlso lstFields.SelectedItems.Count = 1
    End Sub

    ''' <summary>
    ''' Wraps each listed path in separators so InStr matches whole paths only. For example, with
    ''' "a.DNC" listed, the new "b.DNC" is not a match for the separator-wrapped "a.DNC" entry, so
    ''' it is added.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim i As Integer
        Dim sRegister As String = ""
        Dim FileInfo As ACTExpo.FileInfoExt
        If lstFiles.Items.Count <> 0 Then
            For i = 0 To lstFiles.Items.Count - 1
                FileInfo = CType(lstFiles.Items(i), ACTExpo.FileInfoExt)
                sRegister = sRegister & Plugin.SEPARATOR & FileInfo.Fullname & Plugin.SEPARATOR
            Next
        End If
        'Defines default location
        Me.sDefaultLocation = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LIST_FOLDER)
        'Display a dialog
        With OpenDLG
            .InitialDirectory = Me.sDefaultLocation
            .CheckFileExists = True
            .Multiselect = True
            .Filter = "DNC list (*.DNC)|*.DNC"
            If .ShowDialog() = DialogResult.OK Then
                For i = 0 To .FileNames.GetUpperBound(0)
                    FileInfo = New ACTExpo.FileInfoExt(.FileNames(i))
                    ' Files already listed are skipped. Duplicates inside the same dialog
                    ' selection are not, because sRegister is built before the dialog opens.
                    If InStr(sRegister, Plugin.SEPARATOR & FileInfo.Fullname & Plugin.SEPARATOR) = 0 Then
                        lstFiles.Items.Add(FileInfo)
                    End If
                Next
            End If
        End With
        'Update buttons
        Me.UpdateButtons()
    End Sub

    ''' <summary>
    ''' After removal the same index is reselected, or the one before it when the last item was
    ''' removed. For example, with three items and index 2 removed, Count becomes 2, so index 1 is
    ''' selected.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim lSelectedIndex As Integer
        'Gets the index of the selected item
        If lstFiles.Items.Count > 0 Then lSelectedIndex = lstFiles.SelectedIndex
        'Gets the next object to remove
        lstFiles.Items.Remove(lstFiles.SelectedItem)
        Try
            'Check whether the selected index is inside the listBox's range
            'If so we select the item of the same id in the listBox, then we select the last
            If lSelectedIndex <= lstFiles.Items.Count - 1 Then
                lstFiles.SelectedIndex = lSelectedIndex
            Else
                lstFiles.SelectedIndex = lSelectedIndex - 1
            End If
        Catch ex As Exception
            'If an error occurs, it's because there is no item selected.

        End Try
        'Update buttons 
        Me.UpdateButtons()
    End Sub

    ''' <summary>
    ''' Passes the current display names to the field picker, each wrapped in pipes, so it can mark
    ''' them as already chosen.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim sText As String = ""
        Dim i As Integer
        If lstFields.Items.Count > 0 Then
            For i = 0 To lstFields.Items.Count - 1
                sText &= "|" & lstFields.GetItemText(lstFields.Items.Item(i)) & "|"
            Next
        End If
        Dim frmF As New frmFieldList(sText, _curTable)
        If frmF.ShowDialog() = DialogResult.OK Then
            ' Replaces the listbox contents by binding to the picker's returned values.
            lstFields.DataSource = frmF.ReturnedValues
        End If
        Me.UpdateButtons()
    End Sub

    ''' <summary>
    ''' Nothing changes if no default files are returned. Otherwise the current files are replaced,
    ''' not merged.
    ''' </summary>
    Private Sub btnDefaultFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFiles.Click
        Dim DefaultFiles As List(Of ACTExpo.FileInfoExt) = GetDefaultFiles()
        If DefaultFiles Is Nothing Then Exit Sub
        Me.lstFiles.Items.Clear()
        Me.lstFiles.Items.AddRange(DefaultFiles.ToArray())
    End Sub

    Private Sub btnDefaultFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFields.Click
        lstFields.DataSource = GetDefaultFields(Me._curTable)
    End Sub

    ''' <summary>
    ''' Reads the first line of each list as its distribution date. Lists older than the
    ''' WARNING_DAYS setting are collected into one warning. For example, a date 10 days ago with
    ''' WarningDays 7 is over the limit and is reported as 10 days old.
    ''' </summary>
    Private Sub CheckFilesValidity(ByVal Files As List(Of ACTExpo.FileInfoExt))
        Dim Dates() As String
        Dim ReturnedData As String = Nothing
        Dim i As Integer
        Dim WarningDays As String
        ' RunIt only calls this after SwitchP1P2 required at least one file, so the array has at
        ' least one slot.
        ReDim Dates(Files.Count - 1)
        WarningDays = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.WARNING_DAYS)
        'We gather the files repartition date
        For i = 0 To Files.Count - 1
            Reader = New StreamReader(Files(i).Fullname)
            Dates(i) = Reader.ReadLine()
            Reader.Close()
        Next
        For i = 0 To Files.Count - 1
            ' A first line that is not a date is ignored and produces no warning.
            If IsDate(Dates(i)) Then
                If DateAdd(DateInterval.Day, CInt(WarningDays), CDate(Dates(i))) < Now Then
                    ReturnedData += "The list named '" & Files(i).CoreFileName & "' is " & _
                    DateDiff(DateInterval.Day, CDate(Dates(i)), Now) & " days old."
                End If
            End If
        Next
        ' ReturnedData stays Nothing unless some file passed the age limit, so no dialog appears
        ' when every file is recent.
        If ReturnedData IsNot Nothing Then
            MessageBox.Show(ReturnedData, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
End Class
