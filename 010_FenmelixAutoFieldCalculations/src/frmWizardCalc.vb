' Runs a three-page wizard that creates a new calculation file or edits an existing one for a
' single record table, and hands the configured Calculation back through ReturnedValue. Page one
' picks the name or the existing file, page two the target field, and page three the syntax and
' the overwrite and scope options. Next and Previous move between the pages, and SwitchP1P2 copies
' the choices from page one into the shared fields TargetRecords and ActiveCalc. SaveData reads
' those fields to build the result. The loop fields ctl and rb are reused by several methods, so
' only one loop may use them at a time.
Imports Fenmelix.ACTExpo.Files
Imports System.IO
Imports Fenmelix.ACTExpo.ACTFunctions


''' <summary>
''' The caller opens this as a dialog and reads ReturnedValue only when DialogResult is OK, because
''' SaveData is the only place that sets both.
''' </summary>
Friend Class frmWizardCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Existing calculation preselected in cboCalc when editing, matched by its bare name; it may
    ''' be Nothing.
    ''' </summary>
    Private _DefaultFile As AFCFile
    Private _TableType As TableType
    Private FileInfo As FileInfo
    Private ctl As Control
    Private rb As RadioButton
    Private TargetRecords As TableType
    ''' <summary>
    ''' -1 marks that no table has been read from the target radios yet; the first pass of
    ''' SwitchP1P2 replaces it with the real value.
    ''' </summary>
    Private PreviousTargetRecords As Integer = -1
    Private sIniFile As String
    ''' <summary>
    ''' Set after the target-field combo has been filled, so going back to page one does not refill
    ''' it and clear the syntax unless the table changed.
    ''' </summary>
    Private bAlreadyPopulated As Boolean
    ''' <summary>
    ''' Remembers that the user agreed to overwrite an existing file of the same name;
    ''' txtCalc_TextChanged clears it.
    ''' </summary>
    Private bNameExistsOkay As Boolean
    Private iniFileCalc As xmlFile
    Public ReturnedValue As Calculation

    Public Sub New(ByVal TableType As TableType, ByVal DefaultCalc As AFCFile)
        MyBase.New()
        InitializeComponent()
        _DefaultFile = DefaultCalc
        _TableType = TableType
        ' This overload centres the form, while the other one places it at the given coordinates.
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub


    Public Sub New(ByVal FieldType As TableType, ByVal DefaultCalc As AFCFile, ByVal LeftPos As Integer, ByVal TopPos As Integer)
        MyBase.New()
        InitializeComponent()
        _DefaultFile = DefaultCalc
        _TableType = FieldType

        Me.Left = LeftPos
        Me.Top = TopPos
    End Sub


    Private Sub frmWizardCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctl As Control
        Dim rb As RadioButton

        ' The Tags map each radio to its enum value, so the group loops here, in SwitchP1P2 and in
        ' SaveData can compare or copy rb.Tag directly.
        rbContact.Tag = TableType.TableContact
        rbCompany.Tag = TableType.TableCompany
        rbGroup.Tag = TableType.TableGroup
        rbOpportunity.Tag = TableType.TableOpportunity
        rbAppend.Tag = OverwriteType.Append
        rbNever.Tag = OverwriteType.Never
        rbOverIfNotEmpty.Tag = OverwriteType.OnlyIfNotEmpty
        rbOverwrite.Tag = OverwriteType.Always


        ' The target table is fixed by the caller: only the radio whose Tag equals _TableType is
        ' checked, and every radio is disabled.
        For Each ctl In gbTarget.Controls
            If TypeOf (ctl) Is RadioButton Then
                rb = ctl
                ' The right-hand "=" is a comparison, so Checked becomes True only for the radio
                ' whose Tag matches.
                rb.Checked = rb.Tag = _TableType
                rb.Enabled = False
            End If
        Next

        ' A new calculation asks for a name in txtCalc, while an edit picks an existing file from
        ' cboCalc and also locks the whole target group.
        If bNewCalc Then
            lbltitle.Text = sTitles(0)
            lblDesc.Text = sDescrs(0)
            txtCalc.Visible = True
            cboCalc.Visible = False
        Else
            lbltitle.Text = sTitles(1)
            lblDesc.Text = sDescrs(1)
            txtCalc.Visible = False
            cboCalc.Visible = True
            Call Populate_cboCalc(_DefaultFile, _TableType)
            gbTarget.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Selects all of the name text every time the form is activated, so typing replaces it; any
    ''' failure here is ignored.
    ''' </summary>
    Private Sub frmWizardCalc_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            txtCalc.SelectionStart = 0
            txtCalc.SelectionLength = txtCalc.Text.Length
            txtCalc.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The pages are found by tab name, so renaming P1, P2 or P3 in the designer would stop
        ' these cases from matching.
        Select Case tcWizard.SelectedTab.Name
            Case "P1"
                If SwitchP1P2() Then
                    tcWizard.SelectedTab = P2
                    btnPrevious.Enabled = True
                    lbltitle.Text = sTitles(2)
                    lblDesc.Text = sDescrs(2)
                End If
                ' This runs even when validation kept page one open.
                CboTargetField.Focus()
            Case "P2"
                If CboTargetField.Text = "" Then
                    MessageBox.Show("You need to select a target field before continuing!", _
                        ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    CboTargetField.Focus()
                Else
                    tcWizard.SelectedTab = P3
                    btnNext.Text = "Save"
                    lbltitle.Text = sTitles(3)
                    lblDesc.Text = sDescrs(3)
                    ' On the last page Enter opens the syntax editor instead of saving;
                    ' btnPrevious_Click makes btnNext the accept button again.
                    Me.AcceptButton = btnEditor
                End If
            Case "P3"
                Call SaveData()
        End Select
    End Sub

    ''' <summary>
    ''' Validates page one and prepares page two; returns False to keep the wizard on page one, with
    ''' focus on the control at fault.
    ''' </summary>
    Private Function SwitchP1P2() As Boolean
        Dim s As String
        s = ""
        For Each ctl In gbTarget.Controls
            If TypeOf (ctl) Is RadioButton Then
                rb = ctl
                If rb.Checked Then
                    TargetRecords = rb.Tag
                    If PreviousTargetRecords = -1 Then PreviousTargetRecords = TargetRecords
                    Exit For
                End If
            End If
        Next


        If bNewCalc Then
            If txtCalc.Text = "" Then
                MessageBox.Show("You need to enter a name for your calculation", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtCalc.Focus()
                Return False
            Else
                'The name cannot contain the following characters: ?/\:><*|"
                Dim iPos As Integer, ac() As Char = txtCalc.Text.ToCharArray
                For iPos = 0 To txtCalc.Text.Length - 1
                    ' The doubled quote in the literal is one quote character, so nine characters
                    ' are rejected; CompareMethod.Text makes the match case-insensitive, which
                    ' makes no difference for these symbols.
                    If InStr("?/\:><*|""", ac(iPos), CompareMethod.Text) > 0 Then
                        MessageBox.Show("The name cannot contain any of the following characters: ?/\:><*|""", _
                            ThisAddon.Name, MessageBoxButtons.OK)
                        txtCalc.Focus()
                        Return False
                    End If
                Next
            End If


            ' NameExists checks for an existing file at the path SaveData would write, so
            ' answering Yes means saving will reuse that file name.
            If NameExists(txtCalc.Text) AndAlso Not bNameExistsOkay Then
                If MessageBox.Show("A calculation with that name already exists. Do you want to overwrite it?", _
                    ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    txtCalc.SelectionStart = 0
                    txtCalc.SelectionLength = txtCalc.Text.Length
                    txtCalc.Focus()
                    Return False
                Else
                    ' Once the user agrees to overwrite, later passes through page one do not ask
                    ' again unless the name is changed.
                    bNameExistsOkay = True
                End If
            End If

            'Populate CboTargetField if required
            If Not bAlreadyPopulated OrElse TargetRecords <> PreviousTargetRecords Then
                CboTargetField.TypeOfField = TargetRecords
                CboTargetField.Populate2(ACTAPPL)
                rtbSyntax.Text = ""
                bAlreadyPopulated = True
                PreviousTargetRecords = TargetRecords
            End If


            Return True
        Else
            If cboCalc.Text = "" Then
                MessageBox.Show("You need to select a calculation before continuing!", _
                    ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cboCalc.Focus()
                Return False
            Else
                ' The items are the AFCFile objects added by Populate_cboCalc, so the cast is
                ' direct.
                Dim afc As AFCFile = cboCalc.SelectedItem

                ' In edit mode the file is reloaded on every pass through page one, so the target,
                ' options and syntax on later pages are reset to what the file holds.
                ActiveCalc = New Calculation(afc)

                ' s stays empty when the file has no target field, so Populate2 gets an empty
                ' name.
                If Not ActiveCalc.TargetField Is Nothing Then
                    s = ActiveCalc.TargetField.Name
                End If

                CboTargetField.TypeOfField = TargetRecords
                CboTargetField.Populate2(ACTAPPL, s)


                For Each ctl In gbOverwrite.Controls
                    If TypeOf (ctl) Is RadioButton Then
                        rb = ctl
                        If rb.Tag = ActiveCalc.Overwrite Then
                            rb.Checked = True
                            Exit For
                        End If
                    End If
                Next

                ' Only ForAllDBs counts as checked; any other scope shows the box unchecked.
                chkAvailableAll.Checked = ActiveCalc.Scope = CalculationFile.ScopeType.ForAllDBs
                chkFlash.Checked = ActiveCalc.FlashAfterUpdate
                txtAppend.Text = ActiveCalc.AppendString
                rtbSyntax.Text = ActiveCalc.CalcSyntax.SyntaxWithFieldFriendlyNames
                chkPromptConfirmation.Checked = ActiveCalc.PromptConfirmation
                Return True
            End If
        End If
    End Function

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Select Case tcWizard.SelectedTab.Name
            Case "P2"
                tcWizard.SelectedTab = P1
                btnPrevious.Enabled = False
                If bNewCalc Then
                    lbltitle.Text = sTitles(0)
                    lblDesc.Text = sDescrs(0)
                Else
                    lbltitle.Text = sTitles(1)
                    lblDesc.Text = sDescrs(1)
                End If
            Case "P3"
                Me.AcceptButton = btnNext
                tcWizard.SelectedTab = P2
                btnPrevious.Enabled = True
                btnNext.Text = "Next >"
                lbltitle.Text = sTitles(2)
                lblDesc.Text = sDescrs(2)
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills cboCalc with the AFCFile of each file in DataPath whose contents say it is a
    ''' calculation for TableType and whose scope is not limited to another database, then selects
    ''' the entry whose bare name matches DefaultFile.
    ''' </summary>
    Private Sub Populate_cboCalc(ByVal DefaultFile As AFCFile, ByVal TableType As TableType)
        Dim FileName As String, iPos As Integer
        Dim tempCalc As CalculationFile
        cboCalc.Items.Clear()
        For Each FileName In Directory.GetFiles(DataPath)
            tempCalc = New CalculationFile(New AFCFile(FileName))
            If tempCalc.TypeOfFile = TypeOfFile.Calc _
            AndAlso tempCalc.Table = TableType _
            AndAlso tempCalc.Scope <> CalculationFile.ScopeType.ForAnotherDB _
            Then
                ' The index returned by Add is discarded, because iPos is reused as the loop
                ' counter below.
                iPos = cboCalc.Items.Add(tempCalc.File)
            End If
        Next

        ' The items are AFCFile objects, so the combo shows their BareCalcOrSeriesName property
        ' while SelectedItem stays the file object.
        cboCalc.DisplayMember = "BareCalcOrSeriesName"

        If Not DefaultFile Is Nothing Then
            For iPos = 0 To cboCalc.Items.Count - 1
                If CType(cboCalc.Items(iPos), AFCFile).BareCalcOrSeriesName = DefaultFile.BareCalcOrSeriesName Then
                    cboCalc.SelectedIndex = iPos
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the wizard state into ActiveCalc and closes with OK; if the file or the syntax cannot
    ''' be built, it shows the error and returns, leaving the wizard open on page three.
    ''' </summary>
    Private Sub SaveData()
        Dim tgt As Act.Framework.ComponentModel.DBFieldDescriptor

        If bNewCalc Then
            Try
                ' The path has the same form as the one NameExists checks: DataPath, a backslash,
                ' the table's prefix, the typed name and ".cal".
                ActiveCalc = New Calculation(New AFCFile(DataPath & "\" & Prefixes(TargetRecords) & txtCalc.Text & ".cal"))
            Catch ex As Exception
                MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK)
                Exit Sub
            End Try
        End If
        Try
            ' The syntax is parsed against _TableType, while the file name above uses
            ' TargetRecords.
            ActiveCalc.CalcSyntax = New CalcSyntax(rtbSyntax.Text, _TableType, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK)
            Exit Sub
        End Try

        tgt = CboTargetField.SelectedItem
        ActiveCalc.TargetField = tgt

        ' If no overwrite radio is checked, Overwrite keeps its previous value.
        For Each ctl In gbOverwrite.Controls
            If TypeOf (ctl) Is RadioButton Then
                rb = ctl
                If rb.Checked Then
                    ActiveCalc.Overwrite = rb.Tag
                    Exit For
                End If
            End If
        Next

        ActiveCalc.AppendString = txtAppend.Text

        ' Saving gives only two scopes, so an unchecked box always becomes ForThisDB.
        If chkAvailableAll.Checked Then
            ActiveCalc.Scope = CalculationFile.ScopeType.ForAllDBs
        Else
            ActiveCalc.Scope = CalculationFile.ScopeType.ForThisDB
        End If

        ActiveCalc.FlashAfterUpdate = chkFlash.Checked

        ActiveCalc.PromptConfirmation = chkPromptConfirmation.Checked

        ReturnedValue = ActiveCalc
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmWizardCalc_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        iniFileCalc = Nothing
    End Sub

    Private Sub btnEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditor.Click
        ' The editor works on a copy of the syntax text, which is written back only when it closes
        ' with OK.
        Using frm As New frmSyntaxEditor(TargetRecords, CboTargetField.Items(CboTargetField.SelectedIndex).DisplayName)

            frm.rtbSyntax.Text = rtbSyntax.Text
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                rtbSyntax.Text = frm.rtbSyntax.Text
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Checks for a file of the same name for the table chosen on page one, so TargetRecords must
    ''' already be set by SwitchP1P2.
    ''' </summary>
    Private Function NameExists(ByVal Name As String) As Boolean
        Dim fi As New IO.FileInfo(DataPath & "\" & Prefixes(TargetRecords) & Name & ".cal")
        Return fi.Exists
    End Function

    ''' <summary>
    ''' Reloads the list of existing calculations with the original default and then clears the
    ''' combo's text.
    ''' </summary>
    Private Sub chkSpecific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Populate_cboCalc(_DefaultFile, _TableType)
        cboCalc.Text = ""
    End Sub

    Private Sub txtCalc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCalc.Validating
        ' The String converts to a Char array, so any one of the six characters . : ? \ / *
        ' disables Next; this set differs from the one SwitchP1P2 checks, and the event never
        ' cancels, so focus can still leave the box.
        If txtCalc.Text.IndexOfAny(".:?\/*") <> -1 Then
            ErrorProvider1.SetError(txtCalc, "Invalid character used: .:?\/*")
            btnNext.Enabled = False
        Else
            ErrorProvider1.SetError(txtCalc, "")
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtCalc_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalc.Enter
        ' Entering the box enables Next again, so a bad name is caught again only by the next
        ' Validating or by SwitchP1P2.
        btnNext.Enabled = True
    End Sub

    Private Sub txtCalc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalc.TextChanged
        ' Any edit to the name means a new overwrite confirmation is needed.
        bNameExistsOkay = False
    End Sub

    ''' <summary>
    ''' Set by SwitchP1P2 when editing, or by SaveData when creating; until then it is Nothing,
    ''' which AdvancedOptionsToolStripMenuItem_Click checks.
    ''' </summary>
    Private ActiveCalc As Calculation

    ''' <summary>
    ''' Click is raised after the box has toggled, so Checked already holds the new state.
    ''' Unchecking is refused for an existing calculation that belongs to any series available to
    ''' all databases, and the box is checked again.
    ''' </summary>
    Private Sub chkAvailableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAvailableAll.Click
        If Not chkAvailableAll.Checked Then
            If Not bNewCalc Then
                Dim al As ArrayList = SeriesAvailableToAllContainingCalc()
                If al.Count > 0 Then
                    Dim s As String = "This setting cannot be changed because the calculation is part of the following calculation series which are available to all databases:" & vbCr
                    Dim i2 As Integer
                    For i2 = 0 To al.Count - 1
                        Dim cs As CalculationSeries = al(i2)
                        s &= cs.File.DisplayName & vbCr
                    Next
                    s &= vbCr & "You will need to remove the calculation from these series before you can change this setting."
                    MessageBox.Show(s, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    chkAvailableAll.Checked = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Narrows the series containing ActiveCalc's file to those whose scope is ForAllDBs, returning
    ''' an empty list when there are none; ActiveCalc must be set, which in edit mode happens on
    ''' page one.
    ''' </summary>
    Private Function SeriesAvailableToAllContainingCalc() As ArrayList
        Dim al As New ArrayList
        Dim al2 As ArrayList = modCalcAndTriggers.GetSeriesContainingCalc(ActiveCalc.File, _TableType)
        If al2.Count > 0 Then
            Dim i As Integer
            For i = 0 To al2.Count - 1
                Dim cs As CalculationSeries = al2(i)
                If cs.Scope = CalculationFile.ScopeType.ForAllDBs Then
                    al.Add(al2(i))
                End If
            Next
        End If
        Return al
    End Function

    Private Sub tcWizard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tcWizard.KeyDown
        ' Blocks the arrow keys that would switch tabs, so the pages change only through Next and
        ' Previous and their checks cannot be skipped.
        If e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.Left Then
            e.Handled = True
        End If
    End Sub


    Private Sub AdvancedOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedOptionsToolStripMenuItem.Click
        ' For a new calculation, ActiveCalc stays Nothing until SaveData, which also closes the
        ' form, so the menu shows the message instead.
        If Not ActiveCalc Is Nothing Then
            Dim f2 As New frmAdvancedOptions(ActiveCalc)
            f2.ShowDialog()
        Else
            MessageBox.Show("You need to save the calculation first.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


End Class
