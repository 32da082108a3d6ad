Imports System.IO
Imports Microsoft.Win32
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal View As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_sView = View

        ' The title follows the licensed edition; any other VersionType keeps the designer text.
        Select Case Plugin.Version
            Case VersionType.Pro
                Text = "Automatic Field Calculations"
            Case VersionType.Regular
                Text = "Automatic Field Calculations Lite"
        End Select
    End Sub

    ''' <summary>
    ''' These values are cast by number to ACTExpo.ACTFunctions.TableType, compared with
    ''' CalculationFile.Table and used as the index into Plugin.Prefixes, so their values
    ''' must stay aligned with all three.
    ''' </summary>
    Enum FieldType As Integer
        Contact = 1
        Group = 3
        Company = 2
    End Enum
    Private fFieldType As FieldType
    Private m_sView As String

    ''' <summary>
    ''' Set to True only when the Run handler reaches its final Close. Every other way of closing
    ''' leaves it False.
    ''' </summary>
    Public bFinished As Boolean
    Private Key As RegistryKey

#Region " Form events "
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sLastTrigger As String
        Dim sTypeName As String

        'If UPDATE=501 DO
        Const cUpdate As String = "Update501"

        'Set the top-level key
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        'Do we need to update the database?
        If Key.GetValue(cUpdate, "0") = "0" Then

            'Remove 5.0.1 additional calculation triggers
            If RemoveAllTriggers() Then
                'ACT! needs to be restarted so all triggers will be removed
                MsgBox(cAppName & " removed field triggers left over from a previous installation. Please restart ACT! before continuing.")
                'Closing
                Me.Close()
                ' Close inside Load still needs Exit Sub, or the rest of Load would run on a
                ' closing form. The Update501 flag is left at "0", so the cleanup runs again on
                ' the next start until no triggers remain.
                Exit Sub
            End If

            'This needs to be done only once for the update to be correctly done
            Key.SetValue(cUpdate, "1")
        End If

        ' The key is reopened here because the update branch above may have been skipped.
        Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        sLastTrigger = Key.GetValue("LastTrigger")

        'What type of record is the card active on?
        'Individual contact(s)

        Select Case m_sView
            ' Only these six view names set sTypeName and fFieldType. Any other view leaves
            ' fFieldType at its default, Contact, and sTypeName unset before it is used in the
            ' labels.
            Case "Act.UI.IContactDetailView", "Act.UI.IContactListView"
                sTypeName = "Contact"
                fFieldType = FieldType.Contact
            ' A company or group detail view can only target the current record.
            Case "Act.UI.ICompanyDetailView"
                sTypeName = "Company"
                fFieldType = FieldType.Company
                rbCurLookup.Enabled = False
                rbAll.Enabled = False
            ' In list views the current record is not available as a target.
            Case "Act.UI.ICompanyListView"
                sTypeName = "Company"
                fFieldType = FieldType.Company
                rbCurRecord.Enabled = False
                rbCurLookup.Checked = True
                rbAll.Enabled = False
            Case "Act.UI.IGroupDetailView"
                sTypeName = "Group"
                fFieldType = FieldType.Group
                rbCurLookup.Enabled = False
                rbAll.Enabled = False
            Case "Act.UI.IGroupListView"
                sTypeName = "Group"
                fFieldType = FieldType.Group
                rbCurRecord.Enabled = False
                rbCurLookup.Checked = True
                rbAll.Enabled = False
        End Select

        'Change labels and menu titles
        gbSelect.Text = "Select a " & sTypeName.ToLower & " calculation or calculation series:"

        mnuNewT.Text = "New " & sTypeName & " Calculation Series..."
        mnuEditT.Text = "Edit " & sTypeName & " Calculation Series..."
        mnuDeleteT.Text = "Delete " & sTypeName & " Calculation Series..."

        mnuNew.Text = "New " & sTypeName & " Calculation..."
        mnuEdit.Text = "Edit " & sTypeName & " Calculation..."
        mnuDelete.Text = "Delete " & sTypeName & " Calculation..."

        'Retrieve name of the last calc/series processed by the user
        If Not sLastTrigger Is Nothing Then
            ' The path saved on the last run is checked first, so a deleted or moved file falls
            ' back to an unselected list instead of failing in CalculationFile.
            Dim fCalc As New FileInfo(sLastTrigger)
            'Check to see if the file still exists for some reason...
            If fCalc.Exists Then
                PopulateList(New CalculationFile(New AFCFile(sLastTrigger)), fFieldType, Plugin.TypeOfFile.Calc)
            Else
                PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
            End If
        Else
            'Enumerate the calcs and add them to the combo
            PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
#End Region

#Region " Calculation execution "
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        'Get name of the calc file
        If cboTriggers.Text = "" Then
            MessageBox.Show("You need to select a calculation or calculation series!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cboTriggers.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        'Get target records
        Dim c As Control
        Dim rb As RadioButton
        Dim iRecord As Integer
        Dim iTarget As Integer = -1

        For Each c In gbTarget.Controls
            If TypeOf c Is RadioButton Then
                rb = CType(c, RadioButton)

                If rb.Checked Then
                    ' The Tag strings "0", "1" and "2" set in the designer become the run target
                    ' and are cast by number to frmCalc.Target, so they must follow that enum's
                    ' order. iTarget stays -1 if no button is checked.
                    iTarget = CType(rb.Tag, Integer)
                    Exit For
                End If
            End If
        Next

        'Get series name
        Dim fCTList As AFCFile = CType(cboTriggers.SelectedItem, AFCFile)

        If Not fCTList Is Nothing Then
            'Log
            Log.Write("File" & iRecord & ": " & fCTList.Fullname)

            'Check if series exists
            If fCTList.Exists Then
                'Open ini file
                Dim iniRead As New IniReader(fCTList.Fullname, False)
                'Get name of first calculation from ini file
                Select Case fCTList.Type
                    Case Plugin.TypeOfFile.Series
                        Dim aCalculations() As String = iniRead.GetKeys("Calculations")
                        ' A series with no Calculations section, or an empty one, stops here and
                        ' the main form stays open.
                        If Not aCalculations Is Nothing AndAlso aCalculations.Length > 0 Then
                            'ReDim arrays to right size
                            Dim fCalculations(aCalculations.GetUpperBound(0)) As AFCFile
                            Dim fCalc As AFCFile
                            ' Entries are read by the key names Calc0, Calc1 and so on, not by the
                            ' names GetKeys returned. Three keys mean Calc0 to Calc2, so a series
                            ' whose keys are not numbered from 0 without gaps finds nothing under
                            ' the missing numbers.
                            For iRecord = 0 To fCalculations.GetUpperBound(0)
                                'Create calc file
                                fCalc = New AFCFile(sDataPath & "\" & GetRealFileName(iniRead.GetKeyValue("Calculations", "Calc" & CStr(iRecord), ""), fFieldType) & cExtensionCalc)
                                ' A calculation whose file no longer exists is skipped and leaves
                                ' its slot empty. Only the calculations that are found get logged.
                                If fCalc.Exists Then
                                    fCalculations(iRecord) = fCalc
                                    'Log
                                    Log.Write("Calculation" & iRecord & ": " & fCalc.Fullname)
                                End If
                            Next
                            'Get the calcs in their targets based on the selected series

                            'Hide window
                            Me.Hide()
                            'Get the calcs executed! (For each field, one new instance of the frmCalc Form).
                            Dim frmCalc As New frmCalc(New clsSeries(fCTList), CType(iTarget, frmCalc.Target))
                            frmCalc.ShowDialog()
                        Else
                            MessageBox.Show("There is no calculation to run in this calculation series.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                        Me.Cursor = Cursors.Default

                    Case Plugin.TypeOfFile.Calc
                        'Log
                        Log.Write("Calculation: " & fCTList.Fullname)

                        'Hide window
                        Me.Hide()
                        'Get the calcs executed! (For each field, one new instance of the frmCalc Form).
                        Dim frmCalc As New frmCalc(New clsCalculation(fCTList), CType(iTarget, frmCalc.Target))
                        frmCalc.ShowDialog()
                End Select
            Else
                Me.Cursor = Cursors.Default
                MessageBox.Show("The selected calculation file cannot be found: " & fCTList.Fullname, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            Me.Cursor = Cursors.Default
            MessageBox.Show("Unknown calculation series name: " & cboTriggers.Text, cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Set the top-level key
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        ' The last run file is stored so the next Load can preselect it if it still exists. The
        ' empty-series path exits above, so nothing is stored for it.
        Key.SetValue("LastTrigger", cboTriggers.SelectedItem.Fullname)

        'Close form
        bFinished = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' The value passed in is the record table (fFieldType), not a target choice. It indexes
    ''' Prefixes, so a series entry "Total" for a company run resolves to Prefixes(2) &amp; "Total",
    ''' plus the data path and cExtensionCalc.
    ''' </summary>
    Private Function GetRealFileName(ByVal Name As String, ByVal TargetRecords As Integer) As String
        Return Plugin.Prefixes(TargetRecords) & Name
    End Function
#End Region

#Region " Calc Series Edit "
    Private Sub mnuNewT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewT.Click
        ' Creating, editing or deleting definitions, assignments, preferences and database
        ' settings all need an administrator. Running, integration, the report, help and update
        ' checks do not.
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        Dim frmWizardT As frmWizardTrigger

        'New series created
        bNewSeries = True

        ' The flag is set before the wizard is shown, and the wizard gets no file here. On OK the
        ' list is rebuilt with the returned series preselected.
        frmWizardT = New frmWizardTrigger(CType(fFieldType, ACTExpo.ACTFunctions.TableType), New AFCFile(Nothing))
        If frmWizardT.ShowDialog = DialogResult.OK Then
            PopulateList(frmWizardT.ReturnedValue, fFieldType, Plugin.TypeOfFile.Series)
        End If
    End Sub
    Private Sub mnuEditT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditT.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'Edit series
        bNewSeries = False

        'Check with file is currently selected
        Dim fTriggerFile As AFCFile

        If Not cboTriggers.SelectedItem Is Nothing Then
            fTriggerFile = CType(cboTriggers.SelectedItem, AFCFile)
        End If

        Dim frmWizardT As New frmWizardTrigger(CType(fFieldType, ACTExpo.ACTFunctions.TableType), fTriggerFile)

        If frmWizardT.ShowDialog = DialogResult.OK Then
            'Which file is selected?
            If Not cboTriggers.SelectedItem Is Nothing Then
                'Calculation file
                Dim fCTList As AFCFile = CType(cboTriggers.SelectedItem, AFCFile)

                ' The previously selected item is passed back as the default so the same entry
                ' stays selected after editing.
                PopulateList(New CalculationFile(fCTList), fFieldType, Plugin.TypeOfFile.Series)
            Else
                'Re-enumerate the calcs and add them to the combo
                PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
            End If
        End If
    End Sub
    Private Sub mnuDeleteT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteT.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'Check with file is currently selected
        Dim fTriggerFile As AFCFile

        If Not cboTriggers.SelectedItem Is Nothing Then
            fTriggerFile = CType(cboTriggers.SelectedItem, AFCFile)
        End If

        ' True selects series deletion; mnuDelete passes False for calculations. The list is
        ' rebuilt without a default, so a deleted entry cannot stay selected.
        Dim frmD As New frmDelete(CType(fFieldType, ACTExpo.ACTFunctions.TableType), True, fTriggerFile)

        frmD.ShowDialog()

        'Re-enumerate the calcs and add them to the combo
        PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
    End Sub
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
#End Region

#Region " Calc Edit "
    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'New calculation created
        bNewCalc = True

        Dim frmWizardC As New frmWizardCalc(CType(fFieldType, ACTExpo.ACTFunctions.TableType), Nothing)

        If frmWizardC.ShowDialog = DialogResult.OK Then
            PopulateList(frmWizardC.ReturnedValue, fFieldType, Plugin.TypeOfFile.Calc)
        End If
    End Sub
    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'Edit calculation
        bNewCalc = False

        'Check with file is currently selected
        Dim fTriggerFile As AFCFile

        If Not cboTriggers.SelectedItem Is Nothing Then
            fTriggerFile = CType(cboTriggers.SelectedItem, AFCFile)
        End If

        Dim frmWizardC As New frmWizardCalc(CType(fFieldType, ACTExpo.ACTFunctions.TableType), fTriggerFile)

        If frmWizardC.ShowDialog = DialogResult.OK Then
            'Which file is selected?
            If Not cboTriggers.SelectedItem Is Nothing Then
                'Calculation file
                Dim fCTList As AFCFile = CType(cboTriggers.SelectedItem, AFCFile)

                PopulateList(New CalculationFile(fCTList), fFieldType, Plugin.TypeOfFile.Calc)
            Else
                'Re-enumerate the calcs and add them to the combo
                PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
            End If
        End If
    End Sub
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'Check with file is currently selected
        Dim fTriggerFile As AFCFile

        If Not cboTriggers.SelectedItem Is Nothing Then
            fTriggerFile = CType(cboTriggers.SelectedItem, AFCFile)
        End If

        Dim frmD As New frmDelete(CType(fFieldType, ACTExpo.ACTFunctions.TableType), False, fTriggerFile)

        frmD.ShowDialog()

        'Re-enumerate the calcs and add them to the combo
        PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
    End Sub
#End Region

#Region " Options "
    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        'Display the preferences box
        Dim frmPref As New frmPreferences("Preferences", Me.Icon, "Choose a directory for your data files:", sDataPath, "Select the directory in which your data files reside:")
        frmPref.ShowDialog()

        'If directory has changed, re-enumerate the calcs and add them to the combo
        If Not sDataPath = frmPref.ReturnedLocation Then
            sDataPath = frmPref.ReturnedLocation
            'Save in key
            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
            ' The data directory is stored under DataFile in the Application key.
            Key.SetValue("DataFile", sDataPath)
            PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)
        End If
    End Sub
    Private Sub mnuIntegrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        Dim frmIntegrate As New FormIntegrate(Me.Icon, cAppKey)
        frmIntegrate.ShowDialog()
    End Sub
#End Region

#Region " Help "
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim bWasRegistered As Boolean
        bWasRegistered = ExpReg.Registered

        Dim frmAbout As New ACTExpo.Forms.FormAboutReg(cAppName, ACTAPPL, ThisAddon, Log)

        frmAbout.ShowDialog()

        ' Registered is captured before the dialog because the dialog can change ExpReg. The
        ' branch is chosen by the state before the user typed anything.
        If Not bWasRegistered Then
            If frmAbout.DialogResult = DialogResult.OK Then
                'Are we trying to register a pro or a lite version?

                'LITE==>PRO
                '==========
                If ExpReg.RegCode.Length = 17 Then
                    ' The entered name and code are copied into the Pro checker and tested through
                    ' ExpRegTemp. ExpReg itself is not re-validated.
                    ExpRegPro.Username = ExpReg.Username
                    ExpRegPro.RegCode = ExpReg.RegCode

                    ExpRegTemp = ExpRegPro

                    If ExpRegTemp.Registered Then
                        'Valid
                        MessageBox.Show("Congratulations! You have now registered " & cAppName & "." & vbCrLf & "Please restart the program and enjoy it!")
                        'Save username and code in reg entry
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")

                        ' The entered user name is stored as the value name and the code as its
                        ' data, under the Registration key. The new state takes effect only after
                        ' a restart.
                        Key.SetValue(ExpRegTemp.Username, ExpRegTemp.RegCode)
                    Else
                        'Not valid
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    'PRO==>LITE
                    '==========
                    ExpRegStd.Username = ExpReg.Username
                    ExpRegStd.RegCode = ExpReg.RegCode

                    ExpRegTemp = ExpRegStd

                    If ExpRegTemp.Registered Then
                        'Valid
                        MessageBox.Show("Congratulations. You have now registered " & cAppName & " Lite." & vbCrLf & "Please restart the program and enjoy it!")

                        'Save username and code in reg entry
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")

                        Key.SetValue(ExpRegTemp.Username, ExpRegTemp.RegCode)
                    Else
                        'Not valid
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        Else
            'Was registered. Are we trying to register another version of the same application?
            If Plugin.Version = VersionType.Regular Then
                '"LITE version" application
                If Not ExpReg.RegCode.Length = 14 Then
                    ExpRegPro.Username = ExpReg.Username
                    ExpRegPro.RegCode = ExpReg.RegCode

                    ExpRegTemp = ExpRegPro

                    If ExpRegTemp.Registered Then
                        'Valid
                        MessageBox.Show("Congratulations! You have now registered " & cAppName & "." & vbCrLf & "Please restart the program and enjoy it!")
                        'Save username and code in reg entry
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")

                        Key.SetValue(ExpRegTemp.Username, ExpRegTemp.RegCode)
                    Else
                        'Not valid
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            Else
                'Pro application
                If Not ExpReg.RegCode.Length = 17 Then
                    ExpRegStd.Username = ExpReg.Username
                    ExpRegStd.RegCode = ExpReg.RegCode

                    ExpRegTemp = ExpRegStd

                    If ExpRegTemp.Registered Then
                        'Valid
                        MessageBox.Show("Congratulations! You have now registered " & cAppName & " Lite." & vbCrLf & "Please restart the program and enjoy it!")

                        'Save username and code in reg entry
                        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")

                        Key.SetValue(ExpRegTemp.Username, ExpRegTemp.RegCode)
                    Else
                        'Not valid
                        MessageBox.Show("Sorry. This is not a valid registration code!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " Populate combos "
    ''' <summary>
    ''' The list is sorted and shows DisplayName, while Fullname identifies the item. Existing items
    ''' and text are cleared on every call.
    ''' </summary>
    Private Sub PopulateList(ByVal DefaultCalc As CalculationFile, ByVal FieldType As FieldType, ByVal Type As Plugin.TypeOfFile)
        Dim itmIndex As Integer
        Dim sFile As String
        Dim clsCalc As CalculationFile
        Dim dr As System.IO.DirectoryInfo

        'Suspend layout
        cboTriggers.SuspendLayout()
        'Clear all items and reset text
        cboTriggers.Items.Clear()
        cboTriggers.ResetText()

        'Use the DisplayName property of the items, not ToString which is probably Fullname
        cboTriggers.DisplayMember = "DisplayName"

        'List in the combobox both series and calcs
        cboTriggers.Sorted = True

        ' If the directory is missing, the list stays empty after the message. Run then stops at
        ' the empty-selection check.
        dr = New System.IO.DirectoryInfo(sDataPath)

        'Does the directory exist?
        If dr.Exists Then
            'Store the names of all files of the data directory in a string array
            Dim sFileArray() As String = System.IO.Directory.GetFiles(sDataPath)

            Dim i As Integer

            'Iterate through the files
            For i = 0 To sFileArray.Length - 1
                sFile = sFileArray(i)

                'Create clsCalcFile
                clsCalc = New CalculationFile(New AFCFile(sFile))

                'Its table (Type) must correspond to our FieldType enumeration
                If (clsCalc.TypeOfFile = Plugin.TypeOfFile.Calc OrElse clsCalc.TypeOfFile = Plugin.TypeOfFile.Series) AndAlso clsCalc.Table = FieldType Then
                    'The definition file cannot be flagged as only for another database
                    If Not clsCalc.Scope = CalculationFile.ScopeType.ForAnotherDB Then
                        ' Items are the AFCFile objects themselves. The Run handler and the
                        ' edit and delete menus cast SelectedItem back to that type.
                        itmIndex = cboTriggers.Items.Add(clsCalc.File)
                        If Not DefaultCalc Is Nothing Then
                            Try
                                ' The match is by full path, so the default is preselected only
                                ' when its file is in the current data directory.
                                If clsCalc.File.Fullname = DefaultCalc.File.Fullname Then
                                    cboTriggers.SelectedIndex = itmIndex
                                End If
                            Catch ex As Exception
                                'Argument DefaultCalc can be nothing
                            End Try
                        End If
                    End If
                End If
            Next
        Else
            MessageBox.Show("The data directory cannot be found!" & vbCr & "Please check its location under Options > Preferences", cAppName, MessageBoxButtons.OK)
        End If

        cboTriggers.ResumeLayout()
    End Sub
#End Region

#Region " Misc "
    Private Sub mnuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Try
            ' Any failure to open the manual, including a missing file, shows the same message.
            Process.Start(cAppPath & "\Manual_AutoFieldCalc2006.pdf")
        Catch ex As Exception
            MessageBox.Show("Either you don't have Acrobat Reader installed on your machine or the User's manual is missing.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    Private Sub chkSpecific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Re-enumerate the calcs and add them to the combo
        PopulateList(Nothing, fFieldType, Plugin.TypeOfFile.Calc)

        'Get rid of the selected item
        cboTriggers.SelectedIndex = -1
        cboTriggers.Text = ""
    End Sub

    Private Sub mnuAssignCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssignCalc.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        Dim frmANew As New frmNewassign(fFieldType)

        frmANew.ShowDialog()
    End Sub
    Private Sub mnuMultidb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultidb.Click
        If bUserIsRestricted Then
            MessageBox.Show("Sorry. You need to be an administrator of the database!", cAppName)
            Exit Sub
        End If

        Dim frmMDBs As New frmMultipleDBs(fFieldType)

        frmMDBs.ShowDialog()
    End Sub

    Private Sub mnuAssReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssReport.Click
        GenerateReport()
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        ' Only the four statuses below are handled; any other result shows nothing.
        Dim uSO As New clsUpdate(cUpdateCode, "8.0", cAppVersion)

        Select Case uSO.GetUpdateStatus
            Case clsUpdate.UpdateStatus.NotFoundError
                MessageBox.Show("Unable to connect to the server. Please check again later.", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case clsUpdate.UpdateStatus.NotConnectedError
                MessageBox.Show("Unable to connect to the server. Please check that you are connected to the Internet.", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case clsUpdate.UpdateStatus.UpToDate
                MessageBox.Show("You already have the latest version of " & cAppName & ".", "Check for update", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case clsUpdate.UpdateStatus.Obsolete
                If MessageBox.Show("There is a newer version of " & cAppName & " available from www.fenmelix.com. Do you wish to download it now?" & vbCr & "(NOTE: You can download and install later).", "v. " & uSO.MostRecentVersion & " is available", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    'Download now
                    Try
                        ' The download URL is opened by the shell. If no program handles it, a
                        ' fallback message is shown.
                        Process.Start(uSO.DownloadURL)
                    Catch ex As Exception
                        MessageBox.Show("Please go to http://www.fenmelix.com/download.php", "No application found to go to URLs")
                    End Try
                End If
        End Select
    End Sub
End Class
