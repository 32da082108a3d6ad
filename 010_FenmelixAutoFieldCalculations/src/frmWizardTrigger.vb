' Runs a three-page wizard that creates a new calculation series or edits an existing one for a
' single record table, then hands the result back through ReturnedValue. Page P1 takes a new
' series name or a choice of an existing series file; page P3 fills the sltCalc selector from the
' calculation files in Plugin.DataPath. SaveData then writes the chosen files, scope and
' field-assignment option into a CalculationSeries. Navigation only goes through Next/Previous,
' because SwitchP1P2 sets TargetRecords and ActiveSeries, which later pages and SaveData depend
' on. Plugin.bNewSeries decides between the create and edit paths throughout.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports System.Windows.Forms.DialogResult
Imports Fenmelix.ACTExpo.Files

Friend Class frmWizardTrigger
    Inherits System.Windows.Forms.Form

    Dim FileInfo As System.IO.FileInfo
    Dim ctl As Control
    Dim rb As RadioButton
    ''' <summary>
    ''' Table whose calculations are listed and saved; set from the checked radio button's Tag in
    ''' SwitchP1P2.
    ''' </summary>
    Dim TargetRecords As ACTExpo.ACTFunctions.TableType
    ''' <summary>
    ''' Holds -1 until the first pass through SwitchP1P2; it records the table the calculation list
    ''' was last filled for, so a change of table forces a refill.
    ''' </summary>
    Dim PreviousTargetRecords As Integer = -1

    Dim sIniFile As String
    ''' <summary>
    ''' False until the calculation list has been filled for the current series; PopulateCalcList
    ''' treats True as a refresh that keeps the target list.
    ''' </summary>
    Dim bAlreadyPopulated As Boolean
    ''' <summary>
    ''' Set once the user agrees to overwrite an existing series name; txtCalc_TextChanged clears
    ''' it.
    ''' </summary>
    Dim bNameExistsOkay As Boolean
    ''' <summary>
    ''' In edit mode, the series preselected in cboCalc when its bare name matches.
    ''' </summary>
    Dim m_DefaultTrigger As AFCFile
    Dim m_TableType As TableType
    Dim iniFileTrigger As xmlFile
    ''' <summary>
    ''' Set only by SaveData, together with DialogResult OK; it stays Nothing if the wizard is
    ''' cancelled.
    ''' </summary>
    Public ReturnedValue As CalculationSeries
    ''' <summary>
    ''' When True, the source list offers only calculations scoped ForAllDBs.
    ''' </summary>
    Dim bLoadOnlyAllDBCalcs As Boolean = False
    ''' <summary>
    ''' Series being edited, built from the cboCalc choice in SwitchP1P2; for a new series, SaveData
    ''' creates it.
    ''' </summary>
    Dim ActiveSeries As CalculationSeries

    ''' <summary>
    ''' Opens for the Contacts table with a blank AFCFile as the default series.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_DefaultTrigger = New AFCFile(Nothing)
        m_TableType = TableType.Contacts
    End Sub

    ''' <summary>
    ''' The caller fixes the table and the series to preselect in edit mode.
    ''' </summary>
    Public Sub New(ByVal TableType As TableType, ByVal DefaultTrigger As AFCFile)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        m_DefaultTrigger = DefaultTrigger
        m_TableType = TableType
    End Sub

#Region " Control Event Handlers "

    Private Sub frmWizardTrigger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each radio button's Tag carries its TableType, so the checked button can later be read
        ' back as the target table.
        rbContact.Tag = ACTExpo.ACTFunctions.TableType.Contacts
        rbCompany.Tag = ACTExpo.ACTFunctions.TableType.Companies
        rbGroup.Tag = ACTExpo.ACTFunctions.TableType.Groups
        rbOpportunity.Tag = ACTExpo.ACTFunctions.TableType.Opportunities
        Dim ctrl As Control
        ' Checks the button matching m_TableType and disables all of them, so the caller's table
        ' cannot be changed here.
        For Each ctrl In gbTarget.Controls
            If TypeOf ctrl Is RadioButton Then
                With CType(ctrl, RadioButton)
                    .Checked = (.Tag = m_TableType)
                    .Enabled = False
                End With
            End If
        Next ctrl
        If Plugin.bNewSeries Then
            lbltitle.Text = Plugin.sTitlesT(0)
            lblDesc.Text = Plugin.sDescrsT(0)
            txtCalc.Visible = True
            cboCalc.Visible = False
        Else
            lbltitle.Text = Plugin.sTitlesT(1)
            lblDesc.Text = Plugin.sDescrsT(1)
            txtCalc.Visible = False
            cboCalc.Visible = True
            ' Edit mode lists existing series for the table and locks the whole target group.
            Populate_cboCalc(m_DefaultTrigger, m_TableType)
            gbTarget.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole name so typing replaces it.
    ''' </summary>
    Private Sub frmWizardTrigger_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            txtCalc.SelectionStart = 0
            txtCalc.SelectionLength = txtCalc.Text.Length
            txtCalc.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        'Verify the data
        Select Case tcWizard.SelectedTab.Name
            Case "P1"
                ' P2 opens only if the name or series choice passes validation in SwitchP1P2.
                If SwitchP1P2() Then
                    tcWizard.SelectedTab = P2
                    btnPrevious.Enabled = True
                    lbltitle.Text = Plugin.sTitlesT(2)
                    lblDesc.Text = Plugin.sDescrsT(2)
                End If
            Case "P2"
                tcWizard.SelectedTab = P3
                btnNext.Text = "Save"
                lbltitle.Text = Plugin.sTitlesT(3)
                lblDesc.Text = Plugin.sDescrsT(3)
                ' Refills the calculation list only on the first arrival or when the table differs
                ' from the one it was last filled for; otherwise selections made on P3 survive a
                ' Previous/Next round trip.
                If Not bAlreadyPopulated OrElse PreviousTargetRecords <> TargetRecords Then
                    PopulateCalcList(Nothing, TargetRecords, bAlreadyPopulated)
                    bAlreadyPopulated = True
                    PreviousTargetRecords = TargetRecords
                End If
                lblOnlyAll.Visible = bLoadOnlyAllDBCalcs
            Case "P3"
                ' SaveData closes the form on success; on an empty selection it leaves the wizard
                ' on P3.
                SaveData()
        End Select
    End Sub

    Private Function SwitchP1P2() As Boolean
        ' Takes the table from the first checked radio button.
        For Each ctl In gbTarget.Controls
            If TypeOf ctl Is RadioButton Then
                rb = CType(ctl, RadioButton)
                If rb.Checked Then
                    TargetRecords = rb.Tag
                    If PreviousTargetRecords = -1 Then
                        PreviousTargetRecords = TargetRecords
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            End If
        Next ctl

        If Plugin.bNewSeries Then
            ' An empty name stops navigation; names with path characters are blocked earlier by
            ' txtCalc_Validating.
            If (txtCalc.Text = "") Then
                MessageBox.Show("You need to enter a name for your calculation series", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCalc.Focus()
                Return False
            ElseIf NameExists(txtCalc.Text) AndAlso Not bNameExistsOkay Then
                ' Button2 makes No the default, so pressing Enter does not overwrite.
                If (MessageBox.Show("A calculation series with that name already exists. Do you want to overwrite it?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)) = DialogResult.No Then
                    txtCalc.SelectionStart = 0
                    txtCalc.SelectionLength = txtCalc.Text.Length
                    txtCalc.Focus()
                    Return False
                End If
                ' Once the user agrees to overwrite, the prompt is not shown again unless the name
                ' is changed.
                bNameExistsOkay = True
            End If
        Else
            If (cboCalc.Text = "") Then
                MessageBox.Show("You need to select a calculation series before continuing!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboCalc.Focus()
                Return False
            Else
                ' Loads the chosen series and copies its scope and field-assignment setting into
                ' the checkboxes, so SaveData writes them back unchanged unless the user edits
                ' them.
                Dim file As AFCFile = CType(cboCalc.SelectedItem, AFCFile)
                ActiveSeries = New CalculationSeries(file)
                chkAvailableAll.Checked = (ActiveSeries.Scope = CalculationFile.ScopeType.ForAllDBs)
                chkIgnoreFieldAssignments.Checked = ActiveSeries.IgnoreFieldAssignments
                bLoadOnlyAllDBCalcs = chkAvailableAll.Checked
                ' With bAlreadyPopulated False, which is the case after a new combo choice, this
                ' replaces the target list with the series' files.
                PopulateCalcList(Nothing, TargetRecords, bAlreadyPopulated)
                bAlreadyPopulated = True
            End If
        End If
        Return True
    End Function

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        'Change to previous screen
        Select Case tcWizard.SelectedTab.Name
            Case "P2"
                ' Back on P1 the title and description depend on create or edit mode, matching
                ' frmWizardTrigger_Load.
                tcWizard.SelectedTab = P1
                btnPrevious.Enabled = False
                If Plugin.bNewSeries Then
                    lbltitle.Text = Plugin.sTitlesT(0)
                    lblDesc.Text = Plugin.sDescrsT(0)
                Else
                    lbltitle.Text = Plugin.sTitlesT(1)
                    lblDesc.Text = Plugin.sDescrsT(1)
                End If
            Case "P3"
                tcWizard.SelectedTab = P2
                btnPrevious.Enabled = True
                ' Restores the caption that P2 changed to Save when moving to P3.
                btnNext.Text = "Next >"
                lbltitle.Text = Plugin.sTitlesT(2)
                lblDesc.Text = Plugin.sDescrsT(2)
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " Form Functions "

    Private Sub Populate_cboCalc(ByVal DefaultFile As AFCFile, ByVal FieldType As TableType)
        Dim i As Integer
        Dim file As String
        Dim calc As CalculationFile
        Dim x As Integer
        Dim trigger As AFCFile
        'Populate cboCalc with calculation series...
        cboCalc.Items.Clear()
        ' Offers only series files for this table, leaving out those scoped to another database.
        For Each file In System.IO.Directory.GetFiles(Plugin.DataPath)
            calc = New CalculationFile(New AFCFile(file))
            If calc.TypeOfFile = Plugin.TypeOfFile.Series AndAlso calc.Table = FieldType _
                    AndAlso calc.Scope <> CalculationFile.ScopeType.ForAnotherDB Then
                i = cboCalc.Items.Add(calc.File)
            End If
        Next file
        ' The combo shows each AFCFile by its BareCalcOrSeriesName property.
        cboCalc.DisplayMember = "BareCalcOrSeriesName"
        If Not DefaultFile Is Nothing Then
            ' Matches the default by bare name, so a default whose file name differs only in path
            ' or prefix is still found.
            For x = 0 To cboCalc.Items.Count - 1
                trigger = CType(cboCalc.Items(x), AFCFile)
                If trigger.BareCalcOrSeriesName = DefaultFile.BareCalcOrSeriesName Then
                    cboCalc.SelectedIndex = x
                    Exit For
                End If
            Next x
        End If
    End Sub

    Private Sub SaveData()
        'Save the info
        Dim ArrFiles() As AFCFile
        Dim i As Integer
        If sltCalc.SelectedCount = 0 Then
            MessageBox.Show("You need to add calculations to the series yet!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        If Plugin.bNewSeries Then
            ' Builds the file path the same way as NameExists, so an agreed overwrite replaces
            ' that same file. For example, a name of Totals with table prefix P gives
            ' DataPath\PTotals.trg.
            ActiveSeries = New CalculationSeries(New AFCFile(Plugin.DataPath & "\" & Plugin.Prefixes(TargetRecords) & txtCalc.Text & ".trg"))
        End If
        ' The zero-count guard above ensures the array has at least one element.
        ReDim ArrFiles(sltCalc.SelectedCount - 1)
        For i = 0 To sltCalc.SelectedCount - 1
            ArrFiles(i) = CType(sltCalc.SelectedItem(i), AFCFile)
        Next i

        ' The array order follows the order of the selector's chosen items.
        ActiveSeries.CalculationFiles = ArrFiles

        ' Scope is always written as either ForAllDBs or ForThisDB; ForAnotherDB is never saved
        ' from here.
        If chkAvailableAll.Checked Then
            ActiveSeries.Scope = CalculationFile.ScopeType.ForAllDBs
        Else
            ActiveSeries.Scope = CalculationFile.ScopeType.ForThisDB
        End If
        ActiveSeries.IgnoreFieldAssignments = chkIgnoreFieldAssignments.Checked
        ReturnedValue = ActiveSeries
        ' The caller can tell a save from a cancel by DialogResult OK and then read ReturnedValue.
        Me.DialogResult = OK
        Me.Close()
    End Sub

    Private Sub frmWizardTrigger_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        iniFileTrigger = Nothing
    End Sub

#End Region

#Region " ListBox Control - specific "

    ''' <summary>
    ''' Fills the source list with calculation files for TargetRecords and excludes any already in
    ''' the target list. When editing a series without a refresh, it first loads the target list
    ''' from ActiveSeries. If DefaultCalc is given, it then selects that calculation in the source
    ''' list.
    ''' </summary>
    Private Sub PopulateCalcList(ByVal DefaultCalc As Calculation, ByVal TargetRecords As ACTExpo.ACTFunctions.TableType, ByVal Refresh As Boolean)

        Dim i As Integer
        Dim CalcAsFil As CalculationFile
        ' Names already in the target list, each wrapped in pipes. For example, targets A and AB
        ' give "|A||AB|", so a search for "|A|" finds A but never matches inside AB.
        Dim strCheck As String = ""

        sltCalc.lstSource.Items.Clear()
        sltCalc.DisplayMember = "DisplayName"
        ' Only the first fill in edit mode replaces the target list; refreshes and new series keep
        ' whatever the user has already chosen.
        If Not Plugin.bNewSeries And Not Refresh Then
            sltCalc.lstTarget.Items.Clear()
            Dim CalcFiles() As AFCFile = ActiveSeries.CalculationFiles
            If Not CalcFiles Is Nothing Then
                Dim sTmp As String
                For i = 0 To CalcFiles.GetUpperBound(0)
                    sTmp = CalcFiles(i).DisplayName
                    ' Skips series entries whose DisplayName was already added, so duplicates
                    ' appear once.
                    If strCheck.IndexOf("|" & sTmp & "|") < 0 Then
                        sltCalc.AddToTarget(CalcFiles(i))
                    End If
                    strCheck = strCheck & "|" & sTmp & "|"
                Next i
            End If
        Else
            For i = 0 To sltCalc.lstTarget.Items.Count - 1
                ' Records the current targets by bare name so the source scan below leaves them
                ' out.
                CalcAsFil = New CalculationFile(CType(sltCalc.lstTarget.Items(i), AFCFile))
                strCheck = strCheck & "|" & CalcAsFil.File.BareCalcOrSeriesName & "|"
            Next i
        End If

        For Each file As String In System.IO.Directory.GetFiles(Plugin.DataPath)
            Dim calc As CalculationFile = New CalculationFile(New AFCFile(file))
            If calc.TypeOfFile = Plugin.TypeOfFile.Calc AndAlso calc.Table = TargetRecords Then
                ' The scope filter matches Populate_cboCalc: with the all-databases option, only
                ' ForAllDBs files are offered; otherwise, everything except ForAnotherDB files is
                ' offered.
                If bLoadOnlyAllDBCalcs Then
                    If calc.Scope = CalculationFile.ScopeType.ForAllDBs Then
                        ' An empty strCheck means nothing is chosen yet, so every matching file is
                        ' offered.
                        If strCheck = "" OrElse InStr(strCheck, "|" & calc.File.BareCalcOrSeriesName & "|") = 0 Then
                            sltCalc.AddToSource(calc.File)
                        End If
                    End If
                ElseIf calc.Scope <> CalculationFile.ScopeType.ForAnotherDB Then
                    If strCheck = "" OrElse InStr(strCheck, "|" & calc.File.BareCalcOrSeriesName & "|") = 0 Then
                        sltCalc.AddToSource(calc.File)
                    End If
                End If
            End If
        Next file

        ' After btnNew, the newly saved calculation is found by full path and selected so it can
        ' be moved across.
        If Not DefaultCalc Is Nothing Then
            If sltCalc.lstSource.Items.Count > 0 Then
                For i = 0 To sltCalc.lstSource.Items.Count - 1
                    CalcAsFil = New CalculationFile(CType(sltCalc.lstSource.Items(i), AFCFile))
                    If CalcAsFil.File.Fullname = DefaultCalc.File.Fullname Then
                        sltCalc.lstSource.SelectedIndex = i
                        sltCalc.Focus()
                        Exit For
                    End If
                Next i
            End If
        End If
    End Sub

    Private Function NameExists(ByVal Name As String) As Boolean
        ' The path must stay identical to the one built in SaveData, or the overwrite prompt would
        ' check a different file from the one saved.
        Dim file As New System.IO.FileInfo(Plugin.DataPath & "\" & Plugin.Prefixes(TargetRecords) & Name & ".trg")
        Return file.Exists
    End Function

    Private Sub sltCalc_TargetList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sltCalc.TargetList_SelectedIndexChanged
        ' Edit is enabled only while a target item is selected.
        btnEdit.Enabled = (sltCalc.lstTarget.SelectedIndex <> -1 AndAlso sltCalc.lstTarget.Items.Count > 0)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Plugin.bNewCalc = False
        If sltCalc.lstTarget.Items.Count <= 0 Then Exit Sub
        ' Opens the selected target calculation in the calculation wizard, offset 30 pixels from
        ' this form. The lists are not refreshed afterwards.
        Dim calc As New frmWizardCalc(m_TableType, _
                CType(sltCalc.lstTarget.Items(sltCalc.lstTarget.SelectedIndex), AFCFile), (Me.Left + 30), (Me.Top + 30))
        calc.ShowDialog()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Plugin.bNewCalc = True
        Dim calcFormnew As New frmWizardCalc(m_TableType, New AFCFile(Nothing), (Me.Left + 30), (Me.Top + 30))
        ' Only a confirmed new calculation triggers a refresh, which keeps the targets and
        ' preselects the new item in the source list.
        If calcFormnew.ShowDialog() = OK Then
            PopulateCalcList(calcFormnew.ReturnedValue, TargetRecords, True)
        End If
    End Sub

    Private Sub txtCalc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCalc.Validating
        ' The name becomes part of a file name, so these path and wildcard characters are
        ' rejected.
        Const badCharacters As String = ".:?\/*"
        If txtCalc.Text.IndexOfAny(CType(badCharacters, Char())) <> -1 Then
            ErrorProvider1.SetError(txtCalc, "Invalid character used: .:?\/*")
            ' Next stays disabled until focus returns to the box, where txtCalc_Enter enables it
            ' again so the name can be corrected.
            btnNext.Enabled = False
        Else
            ErrorProvider1.SetError(txtCalc, "")
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtCalc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalc.TextChanged
        ' Any edit to the name asks for overwrite consent again.
        bNameExistsOkay = False
    End Sub

    Private Sub txtCalc_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalc.Enter
        btnNext.Enabled = True
    End Sub

    Private Sub chkSpecificTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Populate_cboCalc(m_DefaultTrigger, m_TableType)
    End Sub

    Private Sub chkSpecificCalc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PopulateCalcList(Nothing, TargetRecords, True)
    End Sub

    Private Sub chkAvailableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAvailableAll.Click
        ' Only an existing series is checked before it can be made available to all databases; any
        ' chosen calculation limited to this database blocks the change.
        If Not Plugin.bNewSeries AndAlso chkAvailableAll.Checked Then
            'Check to see whether there's any calcs in the series already that are only available to the select database
            'If so, reject this request.
            Dim lst As ArrayList = GetAllNotAllDBCalcs()
            If lst.Count > 0 Then
                Dim strList As String = ""
                Dim x As Integer
                For x = 0 To lst.Count - 1
                    ' Chr(13) puts each blocking calculation's name on its own line in the
                    ' message.
                    strList &= lst(x) & Chr(13)
                Next
                If lst.Count = 1 Then
                    MessageBox.Show("You can't make this calculation series available to all databases because the following calculation is not available to all databases:" + Chr(13) + strList, Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                Else
                    MessageBox.Show("You can't make this calculation series available to all databases because the following calculations are not available to all databases:" + Chr(13) + strList, Plugin.ThisAddon.Name, MessageBoxButtons.OK)
                End If
                ' Unchecking reverts the click, so the comparison below sees no scope change when
                ' the filter was already off.
                chkAvailableAll.Checked = False
            End If
        End If
        ' A scope change changes which calculations the source may show, so the source list is
        ' refilled now while the target list is kept.
        If bLoadOnlyAllDBCalcs <> chkAvailableAll.Checked Then
            bLoadOnlyAllDBCalcs = chkAvailableAll.Checked
            PopulateCalcList(Nothing, TargetRecords, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns the display names of chosen calculations scoped ForThisDB; an empty list means the
    ''' series may be marked for all databases.
    ''' </summary>
    Private Function GetAllNotAllDBCalcs() As ArrayList
        Dim lst As New ArrayList
        Dim x As Integer
        Dim calc As Calculation
        Dim trigger As AFCFile
        For x = 0 To sltCalc.SelectedCount - 1
            trigger = CType(sltCalc.SelectedItem(x), AFCFile)
            calc = New Calculation(trigger)
            If calc.Scope = CalculationFile.ScopeType.ForThisDB Then
                lst.Add(calc.File.DisplayName)
            End If
        Next
        Return lst
    End Function

    Private Sub cboCalc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCalc.SelectedIndexChanged
        ' Clears the flag so the next SwitchP1P2 reloads the target list from the newly chosen
        ' series.
        bAlreadyPopulated = False
    End Sub

    Private Sub tcWizard_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tcWizard.KeyDown
        ' Blocks arrow-key tab switching so pages change only through Next and Previous, which run
        ' the validation and state setup.
        If (e.KeyCode = Keys.Right) OrElse (e.KeyCode = Keys.Left) Then
            e.Handled = True
        End If
    End Sub

#End Region

End Class
