' Finds the opportunities that pass a Filter tab and up to two conditions, and then either makes
' them the current opportunity lookup or writes them as a report, either a CSV file or a workbook
' built on an Excel template. Each report is a set of files in the template folder: a definition
' file for each output kind and, for Excel, a template workbook. The menu handlers create, rename,
' copy and delete these files through ReportFiles, and they refresh the list through FillReports.
' Running a report opens Key, then calls GetReportColumns, FetchRows, SortRows and WriteCSV or
' WriteExcel in that order, because each step reads state the one before it set. While Excel
' output is written, xlSheet, xlRow and xlCol act as a shared cursor that WriteSection, WriteTitle
' and WriteTotal all move.
Imports ACTFWTypes = Act.Framework.Types
Imports Act.Framework.Opportunities
Imports System.Collections.Generic
Imports OLENet = Act.Framework.OLEServer
Imports ActControls = Fenmelix.ACTExpo.Controls
Imports System.xml
Imports Act.shared.utilities
Imports Act.Framework.Collections
Imports Act.Framework.Events
Imports Act.Environment
Imports System.Data.OleDb
Imports Act.Framework

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before the constructor body, so this control exists before
    ''' InitializeComponent. It is not added to any container in this file.
    ''' </summary>
    Private VirtualRTF As New RichTextBox

#Region " Database Structure, Query and Fetch Methods"

    Friend WithEvents ColumnHeader As System.Windows.Forms.ColumnHeader

#Region " Declarations and constructor"

    ''' <summary>
    ''' The "A" alias binds to the ANSI entry point, and a Declare with no charset modifier passes
    ''' strings as ANSI. Any character in a path or argument that the system code page cannot
    ''' represent is lost before it reaches the shell. Win32 reports success with a return value
    ''' greater than 32; 32 or less is an error code.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer


    ''' <summary>
    ''' Name of the report last opened for editing, set by mnuEdit_Click before the settings dialog
    ''' is shown and used again to reselect that report in the list afterwards.
    ''' </summary>
    Private sOpenReport As String = ""

    ''' <summary>
    ''' InitializeComponent creates every WithEvents control declared below. Code that reads or sets
    ''' a control must run after this call, or it meets Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region 'Declarations

    ''' <summary>The kinds of condition, in the order of Panels' panels.</summary>
    Private Enum ConditionKind
        ''' <summary>
        ''' The members' values 0 to 4 are used directly as indexes into the array that Panels
        ''' returns, and ConditionChanged shows the panel whose index equals the kind. Reordering or
        ''' inserting a member therefore shows the wrong panel.
        ''' </summary>
        Stage
        Numeric
        List
        Dates
        Custom
    End Enum

    ''' <summary>A column of a report: its field (Nothing for an empty column), the record it reads
    ''' and its title.</summary>
    Private Class ReportColumn
        ''' <summary>
        ''' Nothing when a FieldsIncluded entry matched no known field. ValueOf then returns
        ''' Nothing, WriteTotal skips the column, and FetchRows ignores it when it decides whether
        ''' to expand contacts or products.
        ''' </summary>
        Public Field As Act.Framework.ComponentModel.DBFieldDescriptor
        ''' <summary>
        ''' Decides which record ValueOf reads this field from: the row's contact, its product line,
        ''' or otherwise the opportunity itself.
        ''' </summary>
        Public Kind As FieldType
        ''' <summary>
        ''' Starts as "", so an empty column writes an empty header cell in both CSV and Excel
        ''' output.
        ''' </summary>
        Public Title As String = ""
    End Class

    ''' <summary>
    ''' Shared by RunLookup and RunReport. In both, the form stays open after this message so the
    ''' user can change the criteria.
    ''' </summary>
    Private Const NO_MATCH As String = "No sale matches the selected criteria."
    ''' <summary>
    ''' Set by RunReport before FetchRows runs. The position of a column in this list is also its
    ''' index in every row array, in every sort level and in every sub-total.
    ''' </summary>
    Private ReportColumns As List(Of ReportColumn)
    ''' <summary>The report's sections: the index of their settings (Sort0 to Sort2) and the column sorted on.</summary>
    Private SortLevels As List(Of KeyValuePair(Of Integer, Integer))
    ''' <summary>
    ''' The sheet of the workbook WriteExcel opened. The section, title and total writers write into
    ''' it through late-bound COM calls.
    ''' </summary>
    Private xlSheet As Object
    ''' <summary>
    ''' Output cursor: xlRow is the next row to write, and every writer advances it. xlCol is the
    ''' 1-based sheet column where the report's first column goes.
    ''' </summary>
    Private xlRow, xlCol As Integer

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bLoading = True
        lstUsersContacts.Populate(ACTAPPL)
        lstUsersSales.Populate(ACTAPPL)
        rbAllContacts.Checked = True
        rbAllSales.Checked = True
        rbReplace.Checked = True
        rbAll.Checked = True
        cboCondition1.DisplayMember = "DisplayName"
        cboCondition2.DisplayMember = "DisplayName"
        ' The same descriptor objects go into both condition combos. DisplayMember makes each one
        ' show its DisplayName, while SelectedItem still returns the descriptor itself.
        For Each f In ConditionFields()
            cboCondition1.Items.Add(f)
            cboCondition2.Items.Add(f)
        Next
        ' Selecting a process later raises cboProcess_SelectedIndexChanged, which refills that
        ' rank's stage combo from the process's stages.
        For Each p In ACTAPPL.ActFramework.StageManager.Processes
            cboProcess1.Items.Add(p)
            cboProcess2.Items.Add(p)
        Next
        ' The handlers are called directly because CheckedChanged fires only when a value actually
        ' changes. This brings the enabled state of the panels and group boxes into line with the
        ' defaults just set, whatever the designer left them at.
        chkCondition1_CheckedChanged(Nothing, Nothing)
        chkCondition2_CheckedChanged(Nothing, Nothing)
        rbLookup_CheckedChanged(Nothing, Nothing)
        rbReport_CheckedChanged(Nothing, Nothing)
        ' ReportType.Excel is used as a combo index, so the combo's items must be in the order of
        ' ReportType's values. When the index changes, cboOutput_SelectedIndexChanged runs and
        ' fills the report list.
        cboOutput.SelectedIndex = ReportType.Excel
        bLoading = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>Runs the lookup or the report of the opportunities that pass the filter and conditions.</summary>
    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRun.Click
        ' The Finally block puts the cursor back even when the lookup or report throws, for
        ' example when Excel cannot be started.
        Cursor = Cursors.WaitCursor
        Try
            ' The two radio buttons select the action. Everything else the run needs is read from
            ' the controls inside RunLookup or RunReport.
            If rbLookup.Checked Then RunLookup() Else RunReport()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub rbLookup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLookup.CheckedChanged
        Panel1.Enabled = rbLookup.Checked
    End Sub

    Private Sub rbReport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbReport.CheckedChanged
        Panel2.Enabled = rbReport.Checked
        gbReport.Enabled = rbReport.Checked
        gbOutput.Enabled = rbReport.Checked
    End Sub

    Private Sub rbSelectedContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelectedContacts.CheckedChanged
        lstUsersContacts.Enabled = rbSelectedContacts.Checked
    End Sub

    Private Sub rbSelectedSales_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSelectedSales.CheckedChanged
        lstUsersSales.Enabled = rbSelectedSales.Checked
    End Sub

    Private Sub chkCondition1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCondition1.CheckedChanged
        GroupBox5.Enabled = chkCondition1.Checked
    End Sub

    Private Sub chkCondition2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCondition2.CheckedChanged
        GroupBox6.Enabled = chkCondition2.Checked
    End Sub

    Private Sub cboCondition1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCondition1.SelectedIndexChanged
        ConditionChanged(ConditionRank.First)
    End Sub

    Private Sub cboCondition2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCondition2.SelectedIndexChanged
        ConditionChanged(ConditionRank.Second)
    End Sub

    Private Sub cboProcess1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProcess1.SelectedIndexChanged
        FillStages(cboProcess1, cboStage1)
    End Sub

    Private Sub cboProcess2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProcess2.SelectedIndexChanged
        FillStages(cboProcess2, cboStage2)
    End Sub

    ''' <summary>The reports of the chosen kind; an Excel report's template can be edited or made a CSV report.</summary>
    Private Sub cboOutput_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOutput.SelectedIndexChanged
        ' Template editing and CSV conversion only apply to Excel reports, so both the main-menu
        ' and context-menu copies are disabled for CSV. FillReports then lists the definition
        ' files of the newly chosen kind, with nothing selected.
        Dim isExcel = cboOutput.SelectedIndex = ReportType.Excel
        mnuEditExcelTemplate.Enabled = isExcel
        mnuEditExcelTemplate1.Enabled = isExcel
        mnuCSVReport.Enabled = isExcel
        mnuCSVReport1.Enabled = isExcel
        FillReports()
    End Sub

    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click, mnuNew1.Click
        ' AskNewName returns "" both on Cancel and when a definition of that name already exists,
        ' so either case stops here.
        Dim name = AskNewName("Name of the new report:", "")
        If name = "" Then Exit Sub
        ' CreateDirectory does nothing when the folder already exists, and the new template
        ' workbook is saved into it just below.
        IO.Directory.CreateDirectory(TemplateFolder)
        If cboOutput.SelectedIndex = ReportType.Excel Then
            ' Excel is driven late-bound. An empty workbook is saved as the report's template,
            ' closed without prompting, and the Excel instance is quit so no hidden process stays
            ' running.
            Dim xl As Object = CreateObject("Excel.Application")
            Dim wb As Object = xl.Workbooks.Add()
            wb.SaveAs(TemplateFile(name))
            wb.Close(False)
            xl.Quit()
        End If
        ' The settings dialog receives the output kind as an index and the new name. FillReports
        ' afterwards relists the reports and tries to select the new one.
        Dim f As New frmReportSettings(cboOutput.SelectedIndex, name)
        f.ShowDialog(Me)
        FillReports(name)
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Click, mnuEdit1.Click
        If Not ReportSelected() Then Exit Sub
        sOpenReport = lstReports.Text
        Dim f As New frmReportSettings(cboOutput.SelectedIndex, sOpenReport)
        f.ShowDialog(Me)
        FillReports(sOpenReport)
    End Sub

    ''' <summary>Opens the report's template in Excel.</summary>
    Private Sub mnuEditExcelTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditExcelTemplate.Click
        If Not ReportSelected() Then Exit Sub
        ' The template path comes from the selected name and the current folder. Opening the
        ' workbook directly means the user's changes are saved into the template itself.
        Dim template = TemplateFile(lstReports.Text)
        If Not IO.File.Exists(template) Then
            MissingTemplate(template)
            Exit Sub
        End If
        Dim xl As Object = CreateObject("Excel.Application")
        xl.Workbooks.Open(template)
        ' The Excel instance is left running and visible for the user; this code never quits it.
        xl.Visible = True
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click, mnuDelete1.Click
        If Not ReportSelected() Then Exit Sub
        Dim name = lstReports.Text
        ' Button2 is the default, so pressing Enter answers No and keeps the files.
        If MessageBox.Show("Do you really want to delete the report """ & name & """?", ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        ' ReportFiles depends on the current output kind: for Excel it lists the definition and
        ' the template, for CSV only the CSV definition. IO.File.Delete does not throw for a file
        ' that is absent.
        For Each file In ReportFiles(name)
            IO.File.Delete(file)
        Next
        FillReports()
    End Sub

    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRename.Click, mnuRename1.Click
        If Not ReportSelected() Then Exit Sub
        Dim name = lstReports.Text
        Dim newName = AskNewName("New name of the report:", name)
        If newName = "" Then Exit Sub
        ' ReportFiles returns the definition at index 0 and, for Excel, the template at index 1,
        ' so source(i) and target(i) always pair files of the same role.
        Dim source = ReportFiles(name), target = ReportFiles(newName)
        For i = 0 To source.Length - 1
            ' Files that do not exist are skipped. AskNewName checked only the target definition
            ' file, and File.Move throws if a target file exists.
            If IO.File.Exists(source(i)) Then IO.File.Move(source(i), target(i))
        Next
        FillReports(newName)
    End Sub

    Private Sub mnuDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click, mnuDuplicate1.Click
        If Not ReportSelected() Then Exit Sub
        Dim name = lstReports.Text
        Dim newName = AskNewName("Name of the copy of the report:", "Copy of " & name)
        If newName = "" Then Exit Sub
        Dim source = ReportFiles(name), target = ReportFiles(newName)
        For i = 0 To source.Length - 1
            ' File.Copy without overwrite throws if the target exists. A missing template is
            ' skipped, so the copy then has only a definition.
            If IO.File.Exists(source(i)) Then IO.File.Copy(source(i), target(i))
        Next
        FillReports(newName)
    End Sub

    ''' <summary>Makes a CSV report of the Excel report's definition (fields, sorts, header), of the same name.</summary>
    Private Sub mnuCSVReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCSVReport.Click, mnuCSVReport1.Click
        If Not ReportSelected() Then Exit Sub
        Dim name = lstReports.Text
        ' The CSV definition has the same name as the Excel one. An existing one is never
        ' overwritten.
        If IO.File.Exists(DefFile(name, ReportType.CSV)) Then
            MessageBox.Show("A CSV report of that name already exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Only the definition file is copied. The template workbook stays with the Excel report,
        ' since CSV output does not use it.
        IO.File.Copy(DefFile(name, ReportType.Excel), DefFile(name, ReportType.CSV))
        MessageBox.Show("The CSV report """ & name & """ has been made.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub mnuTemplateFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTemplateFolder.Click
        Using f As New frmTemplateFolder
            f.txtDefaultFolder.Text = TemplateFolder
            ' Setting DialogResult on a modal form closes it, so the dialog closes with OK only
            ' when the typed folder exists. Otherwise it stays open behind the error message.
            AddHandler f.btnOK.Click, Sub()
                                          If IO.Directory.Exists(f.txtDefaultFolder.Text) Then
                                              f.DialogResult = DialogResult.OK
                                          Else
                                              MessageBox.Show("This folder does not exist!", "Invalid Folder Specified", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                          End If
                                      End Sub
            ' On Cancel the folder is left as it was and the list is not refreshed, because Exit
            ' Sub also skips FillReports.
            If f.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            TemplateFolder = f.txtDefaultFolder.Text
        End Using
        FillReports()
    End Sub

    ''' <summary>Which views show the add-on's toolbar button (the Tools menu shows its command in each).</summary>
    Private Sub mnuIntegrate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIntegrate.Click
        ' views and titles are parallel arrays. Index i ties each check box to its view, both when
        ' building the dialog and when saving.
        Dim views = {Common.CurrentView.ViewType.ContactDetail, Common.CurrentView.ViewType.ContactList, Common.CurrentView.ViewType.OpportunityList}
        Dim titles = {"Contact detail view", "Contact list view", "Opportunity list view"}
        Using f As New Form With {.Text = "Integrate with ACT!", .ClientSize = New Size(260, 140), .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False, .StartPosition = FormStartPosition.CenterParent}
            f.Controls.Add(New Label With {.Text = "Show a toolbar button in:", .Location = New Point(12, 8), .AutoSize = True})
            ' One check box per view, stacked 22 pixels apart from y = 30 (30, 52, 74). Each
            ' starts from that view's current ShouldShowIcon setting.
            Dim boxes = views.Select(Function(v, i) New CheckBox With {.Name = "chk" & v.ToString(), .Text = titles(i), .Location = New Point(24, 30 + 22 * i), .AutoSize = True, .Checked = AddonCommandInterface.ShouldShowIcon(v)}).ToArray()
            f.Controls.AddRange(boxes)
            ' Buttons with a DialogResult close the dialog on their own. AcceptButton and
            ' CancelButton map them to Enter and Esc.
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(92, 106), .DialogResult = DialogResult.OK}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(173, 106), .DialogResult = DialogResult.Cancel}
            f.Controls.AddRange({btnOK, btnCancel})
            f.AcceptButton = btnOK : f.CancelButton = btnCancel
            If f.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The settings are written back only after OK, in the same order the boxes were built.
            For i = 0 To views.Length - 1
                AddonCommandInterface.ShouldShowIcon(views(i)) = boxes(i).Checked
            Next
        End Using
        ' Reached only after OK, since Exit Sub inside the Using leaves the method. This redraws
        ' the toolbar and menu for the view now shown.
        AddonCommandInterface.UpdateToolbarAndMenu(Common.CurrentView.GetCurrentView())
    End Sub

    Private Sub mnuManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Try
            ' ShellExecute opens the file with the program associated with its type. A return of
            ' 32 or less is turned into an exception, so every failure ends at the same message
            ' below.
            If ShellExecute(Handle, "open", ThisAddon.PDFPath, "", "", 1) <= 32 Then Throw New IO.FileNotFoundException(ThisAddon.PDFPath)
        Catch ex As Exception
            MessageBox.Show("Either you don't have Acrobat Reader installed on your machine or the User's manual is missing.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>The About window, where a registration code is typed; a valid one is recorded.</summary>
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' The state is captured before the dialog. The code is recorded only when this dialog
        ' turned an unregistered add-on into a registered one, not when it was already registered.
        Dim IsReg As Boolean = ThisAddon.RegistrationInfo.Registered
        Using about As New FormAboutReg
            If about.ShowDialog(Me) = DialogResult.OK AndAlso Not IsReg AndAlso ThisAddon.RegistrationInfo.Registered Then
                ThisAddon.RegistrationInfo.RecordCode()
                ThisAddon.IsCurrentlyRegistered = True
            End If
        End Using
    End Sub

    '---------------------------------------------------------------------------
    ' Reports of the template folder

    Private Function TemplateFile(ByVal Report As String) As String
        ' The template path is the folder, the report name and TEMPLATE_EXTENSION. For example,
        ' folder C:\R with report Q1 gives C:\R\Q1 followed by that extension.
        Return IO.Path.Combine(TemplateFolder, Report & TEMPLATE_EXTENSION)
    End Function

    ''' <summary>The files of a report of the chosen kind: its definition, and an Excel report's template.</summary>
    Private Function ReportFiles(ByVal Report As String) As String()
        ' The order here is definition first, then template. mnuRename_Click and
        ' mnuDuplicate_Click pair source and target by this position.
        If cboOutput.SelectedIndex = ReportType.Excel Then Return {DefFile(Report, ReportType.Excel), TemplateFile(Report)}
        Return {DefFile(Report, ReportType.CSV)}
    End Function

    ''' <summary>Lists the reports of the chosen kind, selecting the one named.</summary>
    Private Sub FillReports(Optional ByVal Selected As String = Nothing)
        lstReports.Items.Clear()
        If IO.Directory.Exists(TemplateFolder) Then
            ' Only definition files of the chosen kind are listed. Each file's CoreFileName
            ' becomes the report name that TemplateFile, DefFile and ReportFiles take back.
            For Each file In IO.Directory.GetFiles(TemplateFolder, "*" & DefExtension(cboOutput.SelectedIndex))
                lstReports.Items.Add(New FileInfoExt(file).CoreFileName)
            Next
        End If
        ' Setting SelectedItem finds the entry with an equal string, which lets the caller
        ' reselect a report it just created or renamed.
        If Selected IsNot Nothing Then lstReports.SelectedItem = Selected
    End Sub

    Private Function ReportSelected() As Boolean
        If lstReports.SelectedIndex >= 0 Then Return True
        MessageBox.Show("Please select a report first.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function

    ''' <summary>A name asked for that no report of the chosen kind has; "" when none is given.</summary>
    Private Function AskNewName(ByVal Prompt As String, ByVal DefaultName As String) As String
        ' InputBox returns "" on Cancel, and Trim makes a name of spaces "" too. Only the
        ' definition file of the current output kind is checked for a clash.
        Dim name = InputBox(Prompt, ThisAddon.Name, DefaultName).Trim()
        If name <> "" AndAlso IO.File.Exists(DefFile(name, cboOutput.SelectedIndex)) Then
            MessageBox.Show("A report of that name already exists.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return ""
        End If
        Return name
    End Function

    Private Sub MissingTemplate(ByVal Template As String)
        MessageBox.Show("The template of this report is missing:" & vbCrLf & Template, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    '---------------------------------------------------------------------------
    ' Conditions

    ''' <summary>The opportunity fields a condition can be on (those of sExclude left out) and the products' name.</summary>
    Private Function ConditionFields() As List(Of clsDBFieldDescriptorEx)
        Dim list As New List(Of clsDBFieldDescriptorEx)
        For Each d In ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptors()
            ' A field is left out when its display name or its descriptor's full type name appears
            ' between bars in sExclude. For example, "Record Manager" is searched as "|Record
            ' Manager|" and found, so that field is skipped.
            If InStr(sExclude, "|" & d.DisplayName & "|") = 0 AndAlso InStr(sExclude, "|" & d.GetType().FullName & "|") = 0 Then list.Add(New clsDBFieldDescriptorEx(d))
        Next
        For Each d In ACTAPPL.ActFramework.Products.GetOpportunityProductFieldDescriptors()
            ' Product descriptors bypass sExclude. Only the one whose column is NAME is added, in
            ' any case, so a condition can be on product names even though "Name" is excluded
            ' above.
            If d.ColumnName.ToUpper() = "NAME" Then list.Add(New clsDBFieldDescriptorEx(d))
        Next
        Return list
    End Function

    Private Function KindOf(ByVal f As clsDBFieldDescriptorEx) As ConditionKind
        ' The table test comes first, so the product name is always a List condition. STAGE and
        ' PROCESS are tested before the data type, so they get the Stage panel whatever their
        ' type.
        If f.TableName = "TBL_OPPORTUNITY_PRODUCT" Then Return ConditionKind.List
        If f.ColumnName = "STAGE" OrElse f.ColumnName = "PROCESS" Then Return ConditionKind.Stage
        ' For example, a Currency field gives Numeric and a DateOnly field gives Dates. Any type
        ' not listed, a Yes/No field for instance, falls through to Custom, which uses a typed
        ' pattern.
        Select Case f.FieldDescriptor.ACTFieldType
            Case Act.Framework.Database.FieldDataType.Number, Act.Framework.Database.FieldDataType.Currency, Act.Framework.Database.FieldDataType.Decimal
                Return ConditionKind.Numeric
            Case Act.Framework.Database.FieldDataType.DateOnly, Act.Framework.Database.FieldDataType.DateTime
                Return ConditionKind.Dates
            Case Act.Framework.Database.FieldDataType.Character, Act.Framework.Database.FieldDataType.InitialCaps, Act.Framework.Database.FieldDataType.Lowercase, Act.Framework.Database.FieldDataType.Uppercase
                Return ConditionKind.List
        End Select
        Return ConditionKind.Custom
    End Function

    Private Function Panels(ByVal Rank As ConditionRank) As Panel()
        ' The array order is the order of ConditionKind's values, which ConditionChanged relies on
        ' when it uses the kind as an index.
        If Rank = ConditionRank.First Then Return {pnStage1, pnNumeric1, pnList1, pnDates1, pnCustom1}
        Return {pnStage2, pnNumeric2, pnList2, pnDates2, pnCustom2}
    End Function

    ''' <summary>Shows the panel of the condition's field: its values to pick for a list (the pick list, else
    ''' the values the opportunities hold), the processes (and a stage's stages) for a stage or a process.</summary>
    Private Sub ConditionChanged(ByVal Rank As ConditionRank)
        Dim first = Rank = ConditionRank.First
        ' SelectedItem is Nothing when no field is chosen yet. In that case the panels are left as
        ' they are.
        Dim f As clsDBFieldDescriptorEx = If(first, cboCondition1, cboCondition2).SelectedItem
        If f Is Nothing Then Exit Sub
        Dim kind = KindOf(f)
        Dim pn = Panels(Rank)
        For i = 0 To pn.Length - 1
            ' Exactly one panel of this rank becomes visible: the one at the index equal to the
            ' kind.
            pn(i).Visible = (i = kind)
        Next
        ' FilterOnProductName names at most one rank. It is cleared only when this rank held it,
        ' so the other rank's product-name setting survives a change here.
        If f.TableName = "TBL_OPPORTUNITY_PRODUCT" Then
            FilterOnProductName = Rank
        ElseIf FilterOnProductName = Rank Then
            FilterOnProductName = ConditionRank.NotSet
        End If
        Select Case kind
            Case ConditionKind.List
                Dim lst = If(first, lstCharacter1, lstCharacter2)
                lst.Items.Clear()
                ' ListValues reads every opportunity, so refilling this list can take time on a
                ' large database.
                For Each v In ListValues(f)
                    lst.Items.Add(v)
                Next
            Case ConditionKind.Stage
                Dim cboProcess = If(first, cboProcess1, cboProcess2)
                Dim cboStage = If(first, cboStage1, cboStage2)
                ' For a PROCESS condition only the process is compared, so the stage combo is
                ' disabled, though it keeps its items.
                cboStage.Enabled = f.ColumnName = "STAGE"
                ' Choosing the first process raises SelectedIndexChanged, which runs FillStages
                ' and selects that process's first stage.
                If cboProcess.SelectedIndex = -1 AndAlso cboProcess.Items.Count > 0 Then cboProcess.SelectedIndex = 0
        End Select
    End Sub

    Private Function ListValues(ByVal f As clsDBFieldDescriptorEx) As IEnumerable(Of String)
        ' This gets every opportunity. It is only enumerated in the product and no-pick-list
        ' branches, since the LINQ queries below are lazy.
        Dim all = ACTAPPL.ActFramework.Opportunities.GetOpportunities(Nothing)
        If f.TableName = "TBL_OPPORTUNITY_PRODUCT" Then
            ' Distinct, non-empty product names across all opportunities. Distinct compares
            ' strings case-sensitively, so names differing only in case are listed separately.
            Return all.SelectMany(Function(o) o.GetProducts().Select(Function(p) p.Name)).Where(Function(v) v <> "").Distinct()
        End If
        Dim pickList = ACTAPPL.ActFramework.PickLists.GetPickList(f.FieldDescriptor)
        ' A pick list takes precedence over the values the opportunities actually hold.
        If pickList IsNot Nothing Then Return pickList.Items
        ' Each value is turned into text, with Nothing becoming "". Blanks are dropped and
        ' duplicates removed.
        Return all.Select(Function(o) CStr(If(f.FieldDescriptor.GetValue(o), ""))).Where(Function(v) v <> "").Distinct()
    End Function

    Private Sub FillStages(ByVal cboProcess As ComboBox, ByVal cboStage As ComboBox)
        ' Clearing first means a process combo with no selection leaves an empty stage combo
        ' rather than stale stages.
        cboStage.Items.Clear()
        Dim chosen As Process = cboProcess.SelectedItem
        If chosen Is Nothing Then Exit Sub
        cboStage.Items.AddRange(chosen.Stages)
        If cboStage.Items.Count > 0 Then cboStage.SelectedIndex = 0
    End Sub

    '---------------------------------------------------------------------------
    ' Query

    ''' <summary>Whether the opportunity passes the Filter tab (status, creation date, the users managing its
    ''' contacts and itself) and the conditions applied.</summary>
    Private Function Matches(ByVal opp As Opportunity) As Boolean
        ' The status list is rebuilt from the check boxes on every call. If none is ticked, no
        ' opportunity passes.
        Dim statuses As New List(Of OpportunityStatus)
        If chkOpen.Checked Then statuses.Add(OpportunityStatus.Open)
        If chkWon.Checked Then statuses.Add(OpportunityStatus.Won)
        If chkLost.Checked Then statuses.Add(OpportunityStatus.Lost)
        If chkInactive.Checked Then statuses.Add(OpportunityStatus.Inactive)
        If Not statuses.Contains(opp.Status) Then Return False
        ' Nothing for a Date is its default value, so an opportunity with no creation date fails.
        ' Both ends are inclusive and only the date part is compared. For example, a 1 to 31 March
        ' range passes one created on 31 March at 17:00.
        If rbSelectedDates.Checked AndAlso (opp.CreateDate = Nothing OrElse opp.CreateDate.Date < dtpFrom.Value.Date OrElse opp.CreateDate.Date > dtpTo.Value.Date) Then Return False
        If rbSelectedContacts.Checked Then
            ' It passes when at least one of the opportunity's contacts has a record manager, read
            ' as text, equal to a selected user's display name. An opportunity with no contacts
            ' fails.
            Dim managers = SelectedUsers(lstUsersContacts)
            Dim manager = ACTAPPL.ActFramework.Contacts.GetRecordManagerFieldDescriptor()
            If manager Is Nothing OrElse Not opp.GetContacts(Nothing).Any(Function(c) managers.Contains(CStr(If(manager.GetValue(c), "")))) Then Return False
        End If
        ' The opportunity's manager name is compared with the selected users' display names,
        ' exactly and case-sensitively.
        If rbSelectedSales.Checked AndAlso Not SelectedUsers(lstUsersSales).Contains(opp.ManagerName) Then Return False
        ' Each condition counts only while its check box is ticked. Both must pass when both are
        ' ticked.
        If chkCondition1.Checked AndAlso Not MeetsCondition(opp, ConditionRank.First) Then Return False
        If chkCondition2.Checked AndAlso Not MeetsCondition(opp, ConditionRank.Second) Then Return False
        Return True
    End Function

    Private Function SelectedUsers(ByVal lst As ActControls.lbACTUsers) As List(Of String)
        ' Users are compared by DisplayName. Both Matches checks depend on the names the framework
        ' reports matching these exactly.
        Return lst.SelectedItems.Cast(Of Act.Framework.Users.User)().Select(Function(u) u.DisplayName).ToList()
    End Function

    ''' <summary>Whether the opportunity meets a condition: its process (and stage), a number or a date
    ''' between the values given (a blank number is no limit), one of the values picked (of its products'
    ''' names too), or the value typed (* for any characters).</summary>
    Private Function MeetsCondition(ByVal opp As Opportunity, ByVal Rank As ConditionRank) As Boolean
        Dim first = Rank = ConditionRank.First
        Dim f As clsDBFieldDescriptorEx = If(first, cboCondition1, cboCondition2).SelectedItem
        ' A ticked condition with no field chosen lets every opportunity pass.
        If f Is Nothing Then Return True
        ' The picked list values are read whatever the kind. They are used by the product-name
        ' test and the List case.
        Dim picked = If(first, lstCharacter1, lstCharacter2).SelectedItems.Cast(Of Object)().Select(Function(i) CStr(i)).ToList()
        ' For the product-name rank it passes when any product line's name is exactly one of the
        ' picked values. An opportunity with no products fails.
        If FilterOnProductName = Rank Then Return opp.GetProducts().Any(Function(p) picked.Contains(p.Name))
        Dim value = f.FieldDescriptor.GetValue(opp)
        Select Case KindOf(f)
            Case ConditionKind.Stage
                Dim chosenProcess As Process = If(first, cboProcess1, cboProcess2).SelectedItem
                Dim chosenStage As Stage = If(first, cboStage1, cboStage2).SelectedItem
                ' Processes are matched by name, not by object. A PROCESS condition is decided
                ' here, while a STAGE condition also needs the stage names to be equal.
                If chosenProcess Is Nothing OrElse opp.ProcessName <> chosenProcess.Name Then Return False
                Return f.ColumnName = "PROCESS" OrElse (chosenStage IsNot Nothing AndAlso opp.Stage IsNot Nothing AndAlso opp.Stage.Name = chosenStage.Name)
            Case ConditionKind.Numeric
                ' Blank or non-numeric values fail, even when both limits are blank.
                If value Is Nothing OrElse Not IsNumeric(value) Then Return False
                Dim low = If(first, txtBetween1, txtBetween2).Text.Trim()
                Dim high = If(first, txtAnd1, txtAnd2).Text.Trim()
                ' A blank limit is open. Val reads only the leading number and uses a period as
                ' the decimal point, so "1,500" is read as 1. For example, with low "100" and high
                ' blank, a value of 250 passes.
                Return (low = "" OrElse CDec(value) >= CDec(Val(low))) AndAlso (high = "" OrElse CDec(value) <= CDec(Val(high)))
            Case ConditionKind.Dates
                If value Is Nothing OrElse Not IsDate(value) Then Return False
                Dim d = CDate(value).Date
                ' Both dates are inclusive and compared by day. If the first date is after the
                ' second, nothing passes.
                Return d >= If(first, dtpBetween1, dtpBetween2).Value.Date AndAlso d <= If(first, dtpAnd1, dtpAnd2).Value.Date
            Case ConditionKind.List
                ' The field's text must equal one picked value, ignoring case. With nothing
                ' picked, it fails.
                Return picked.Contains(CStr(If(value, "")), StringComparer.OrdinalIgnoreCase)
        End Select
        ' Custom kinds use VB Like with both sides uppercased, so matching ignores case and *, ?,
        ' # and [ ] act as wildcards. For example, "AC*" matches "Acme". A blank pattern matches
        ' only a blank value.
        Return UCase(CStr(If(value, ""))) Like UCase(If(first, txtCustom1, txtCustom2).Text.Trim())
    End Function

    ''' <summary>A lookup of the opportunities found, replacing the current one, added to it or narrowing it,
    ''' shown in the opportunity list.</summary>
    Private Sub RunLookup()
        Dim state = ACTAPPL.ApplicationState
        ' With no current opportunity list, an empty one is used, so Narrow finds nothing and Add
        ' behaves like Replace.
        Dim current As IEnumerable(Of Opportunity) = If(state.CurrentOpportunityList, Enumerable.Empty(Of Opportunity)())
        ' Narrow filters the current lookup; Replace and Add filter all opportunities.
        Dim found = If(rbNarrow.Checked, current, ACTAPPL.ActFramework.Opportunities.GetOpportunities(Nothing)).Where(AddressOf Matches).ToList()
        If found.Count = 0 Then
            MessageBox.Show(NO_MATCH, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Add joins the current lookup with the matches. Distinct on ID keeps each opportunity
        ' once, and Replace and Narrow keep only the matches.
        Dim ids = If(rbAdd.Checked, current.Concat(found), found).Select(Function(o) o.ID).Distinct().ToArray()
        ' The list is fetched again by ID and made the current opportunity list before the list
        ' view is shown and this form closes.
        state.SetCurrentOpportunityList(ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ids), Nothing)
        ACTAPPL.UIOpportunityManager.ShowListView()
        Close()
    End Sub

    '---------------------------------------------------------------------------
    ' Fetch and report

    ''' <summary>The opportunities the report is on: all, those of the current lookup's contacts or of the
    ''' current contact.</summary>
    Private Function ReportCandidates() As IEnumerable(Of Opportunity)
        Dim opportunities = ACTAPPL.ActFramework.Opportunities
        ' For the current lookup, the opportunities of the contacts in the current contact list;
        ' for the current contact, only that contact's. FetchRows narrows the contacts per row the
        ' same way.
        If rbCurrentLookup.Checked Then Return opportunities.GetOpportunitiesByContacts(ACTAPPL.ApplicationState.CurrentContactList, Nothing, Nothing)
        If rbcurrentContact.Checked Then Return opportunities.GetOpportunitiesByContact(ACTAPPL.ApplicationState.CurrentContact.ID, Nothing)
        Return opportunities.GetOpportunities(Nothing)
    End Function

    ''' <summary>Writes the chosen report of the opportunities found: a CSV file, or a workbook on the report's
    ''' template in Excel.</summary>
    Private Sub RunReport()
        If Not ReportSelected() Then Exit Sub
        Dim type As ReportType = cboOutput.SelectedIndex
        Dim report = lstReports.Text
        Dim template = TemplateFile(report)
        ' An Excel report needs its template before anything is queried. A CSV report never looks
        ' for one.
        If type = ReportType.Excel AndAlso Not IO.File.Exists(template) Then
            MissingTemplate(template)
            Exit Sub
        End If
        ' The definition must load before Key is read. On failure nothing is fetched and the form
        ' stays open.
        If Not LoadDefFile(report, type) Then
            MessageBox.Show("Unable to read the definition file for this report!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim found = ReportCandidates().Where(AddressOf Matches).ToList()
        If found.Count = 0 Then
            MessageBox.Show(NO_MATCH, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' CreateSubKey opens the key or creates it. Every report setting below (columns, sorts,
        ' header, titles and totals) is read from it, so it must be set before GetReportColumns.
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
        ReportColumns = GetReportColumns()
        ' SortRows also fills SortLevels, which WriteSection needs, so it has to run before either
        ' writer.
        Dim rows = SortRows(FetchRows(found))
        If type = ReportType.CSV Then
            ' If the CSV save dialog is cancelled, the form stays open instead of closing.
            If Not WriteCSV(report, rows) Then Exit Sub
        Else
            WriteExcel(template, rows)
        End If
        Close()
    End Sub

    ''' <summary>The report's columns (FieldsIncluded): contact, opportunity and product fields, empty columns.</summary>
    Private Function GetReportColumns() As List(Of ReportColumn)
        Dim fw = ACTAPPL.ActFramework
        ' Every contact, opportunity and product descriptor is gathered with its kind, so a
        ' FieldsIncluded entry can be matched against all three.
        Dim known = fw.Contacts.GetContactFieldDescriptors().Select(Function(d) New ReportColumn With {.Field = d, .Kind = FieldType.Contact}).Concat(
                    fw.Opportunities.GetOpportunityFieldDescriptors().Select(Function(d) New ReportColumn With {.Field = d, .Kind = FieldType.Opportunity})).Concat(
                    fw.Products.GetOpportunityProductFieldDescriptors().Select(Function(d) New ReportColumn With {.Field = d, .Kind = FieldType.Product})).ToList()
        Dim columns As New List(Of ReportColumn)
        ' FieldsIncluded is bar-separated and empty entries are dropped. For example, "T.A||T.B|"
        ' gives two columns.
        For Each fieldName In CStr(Key.GetValue("FieldsIncluded", "")).Split("|"c).Where(Function(n) n <> "")
            ' An entry must equal "TableName.ColumnName", ignoring case.
            Dim column = known.FirstOrDefault(Function(c) String.Equals(c.Field.TableName & "." & c.Field.ColumnName, fieldName, StringComparison.OrdinalIgnoreCase))
            If column Is Nothing Then
                ' An unknown entry still adds an empty column, which keeps every later column at
                ' its configured position.
                columns.Add(New ReportColumn)
            Else
                ' The extended descriptor's DisplayName is preferred. The framework's own display
                ' name is used when that is Nothing.
                column.Title = If(New clsDBFieldDescriptorEx(column.Field).DisplayName, column.Field.DisplayName)
                columns.Add(column)
            End If
        Next
        Return columns
    End Function

    ''' <summary>A row per opportunity found, and per contact (of the report's contacts) and product line when
    ''' the report has their fields.</summary>
    Private Function FetchRows(ByVal found As List(Of Opportunity)) As List(Of Object())
        Dim rows As New List(Of Object())
        ' Rows are expanded by contact or product only when the report has a real field of that
        ' kind.
        Dim withContacts = ReportColumns.Any(Function(c) c.Field IsNot Nothing AndAlso c.Kind = FieldType.Contact)
        Dim withProducts = ReportColumns.Any(Function(c) c.Field IsNot Nothing AndAlso c.Kind = FieldType.Product)
        Dim scope As List(Of Guid) = Nothing
        ' scope stays Nothing for the "all" choice, which lets every contact of an opportunity
        ' through.
        If rbCurrentLookup.Checked Then scope = ACTAPPL.ApplicationState.CurrentContactList.Select(Function(c) c.ID).ToList()
        If rbcurrentContact.Checked Then scope = New List(Of Guid) From {ACTAPPL.ApplicationState.CurrentContact.ID}
        For Each opp In found
            ' One Nothing placeholder makes the loops below run once, so an opportunity with no
            ' contact in scope still gives a row, with blank contact columns.
            Dim contacts As IEnumerable(Of Object) = {Nothing}
            If withContacts Then
                Dim own = opp.GetContacts(Nothing).Where(Function(c) scope Is Nothing OrElse scope.Contains(c.ID)).ToList()
                If own.Count > 0 Then contacts = own
            End If
            Dim products As IEnumerable(Of Object) = {Nothing}
            ' The same placeholder rule applies to product lines when the opportunity has none.
            If withProducts AndAlso opp.GetProducts().Count > 0 Then products = opp.GetProducts().Cast(Of Object)().ToList()
            For Each c In contacts
                For Each p In products
                    ' Rows are the cross product of contacts and product lines. For example, 2
                    ' contacts and 3 products give 6 rows, and an opportunity with neither gives
                    ' 1.
                    rows.Add(ReportColumns.Select(Function(col) ValueOf(col, opp, c, p)).ToArray())
                Next
            Next
        Next
        Return rows
    End Function

    Private Function ValueOf(ByVal col As ReportColumn, ByVal opp As Opportunity, ByVal contact As Object, ByVal product As Object) As Object
        If col.Field Is Nothing Then Return Nothing
        ' The record is the row's contact or product line for those kinds and the opportunity
        ' otherwise. A placeholder Nothing gives a blank cell.
        Dim record = If(col.Kind = FieldType.Contact, contact, If(col.Kind = FieldType.Product, product, opp))
        If record Is Nothing Then Return Nothing
        Dim value = col.Field.GetValue(record)
        ' With NumberStages set, a stage value gets the stage's number as two digits in front. For
        ' example, stage 3 named Qualify becomes "03 - Qualify".
        If col.Kind = FieldType.Opportunity AndAlso col.Field.ColumnName.ToUpper() = "STAGE" AndAlso CBool(Key.GetValue("NumberStages", "0")) AndAlso opp.Stage IsNot Nothing Then
            value = Format(opp.Stage.Number, "00") & " - " & CStr(value)
        End If
        ' Rich text is flattened to plain text by loading it into the hidden RichTextBox and
        ' reading its Text back.
        If TypeOf value Is String AndAlso CStr(value).StartsWith("{\rtf") Then
            VirtualRTF.Rtf = CStr(value)
            value = VirtualRTF.Text
        End If
        Return value
    End Function

    ''' <summary>Orders two values: blanks first, then numbers, dates and texts (in any case) by their value.</summary>
    Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
        Dim sa = CStr(If(a, "")), sb = CStr(If(b, ""))
        ' When either value is blank, blanks come first: False.CompareTo(True) is -1. For example,
        ' "" against "5" gives -1, and two blanks compare equal.
        If sa = "" OrElse sb = "" Then Return (sa <> "").CompareTo(sb <> "")
        ' Numbers compare by value, so "10" sorts after "9". With one number and one text, neither
        ' this test nor the date test holds, and the text comparison decides.
        If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDec(a).CompareTo(CDec(b))
        If IsDate(a) AndAlso IsDate(b) Then Return CDate(a).CompareTo(CDate(b))
        Return String.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>The rows sorted by up to three of the report's fields (Sort0 to Sort2, descending where
    ''' SortOrder is 1); these make the report's sections.</summary>
    Private Function SortRows(ByVal rows As List(Of Object())) As List(Of Object())
        ' SortLevels is rebuilt on every run. Each level keeps its settings index i, so the
        ' per-index settings such as Title and Totals stay with the right level.
        SortLevels = New List(Of KeyValuePair(Of Integer, Integer))
        Dim ordered As IOrderedEnumerable(Of Object()) = Nothing
        For i = 0 To 2
            Dim sortKey = CStr(Key.GetValue("Sort" & i, ""))
            Dim column = ReportColumns.FindIndex(Function(c) c.Field IsNot Nothing AndAlso String.Equals(c.Field.TableName & "." & c.Field.ColumnName, sortKey, StringComparison.OrdinalIgnoreCase))
            ' A level is skipped when its key is blank or names no report column. For example, a
            ' blank Sort0 and a valid Sort1 give one level with index 1.
            If sortKey = "" OrElse column < 0 Then Continue For
            SortLevels.Add(New KeyValuePair(Of Integer, Integer)(i, column))
            Dim byValue = Comparer(Of Object).Create(AddressOf CompareValues)
            ' Only the text "1" sorts descending. Any other value, or a missing one, sorts
            ' ascending.
            Dim descending = CStr(Key.GetValue("SortOrder" & i, "0")) = "1"
            Dim keyOf As Func(Of Object(), Object) = Function(r) r(column)
            ' The first level uses OrderBy and later ones ThenBy. Nothing is sorted until ToList,
            ' and rows that compare equal keep their fetched order, since these sorts are stable.
            If ordered Is Nothing Then
                ordered = If(descending, rows.OrderByDescending(keyOf, byValue), rows.OrderBy(keyOf, byValue))
            Else
                ordered = If(descending, ordered.ThenByDescending(keyOf, byValue), ordered.ThenBy(keyOf, byValue))
            End If
        Next
        ' With no sort levels the rows are returned as fetched, and WriteSection writes them with
        ' no sections.
        Return If(ordered Is Nothing, rows, ordered.ToList())
    End Function

    Private Shared Function CellText(ByVal value As Object) As String
        ' Dates become short date text in the current culture. Nothing becomes "".
        If TypeOf value Is Date Then Return CDate(value).ToShortDateString()
        Return CStr(If(value, ""))
    End Function

    ''' <summary>Saves the rows (with the fields' titles first when Header is set) as a CSV file where the user
    ''' chooses; False when cancelled.</summary>
    Private Function WriteCSV(ByVal Report As String, ByVal rows As List(Of Object())) As Boolean
        dlgCSV.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
        dlgCSV.FileName = Report & ".csv"
        If dlgCSV.ShowDialog(Me) <> DialogResult.OK Then Return False
        ' Every field is quoted and inner quotes are doubled. For example, He said "hi" is written
        ' as "He said ""hi""".
        Dim quote As Func(Of String, String) = Function(s) """" & s.Replace("""", """""") & """"
        ' False overwrites any existing file. Encoding.Default writes in the system's ANSI code
        ' page.
        Using w As New IO.StreamWriter(dlgCSV.FileName, False, System.Text.Encoding.Default)
            ' The header line comes from the column titles, so an empty column gives "".
            If CBool(Key.GetValue("Header", "0")) Then w.WriteLine(String.Join(",", ReportColumns.Select(Function(c) quote(c.Title))))
            For Each r In rows
                w.WriteLine(String.Join(",", r.Select(Function(v) quote(CellText(v)))))
            Next
        End Using
        MessageBox.Show("The report has been saved in " & dlgCSV.FileName, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

    ''' <summary>Writes the rows into a new workbook on the template, from the top left cell: the fields'
    ''' titles (Header), each section's title and sub-totals, the final total; then shows Excel.</summary>
    Private Sub WriteExcel(ByVal Template As String, ByVal rows As List(Of Object()))
        Dim xl As Object = CreateObject("Excel.Application")
        ' Adding a workbook based on the template leaves the template file itself unchanged.
        xl.Workbooks.Add(Template)
        xlSheet = xl.ActiveSheet
        ' Val of an unreadable row gives 0, and Max lifts it to 1.
        xlRow = Math.Max(1, CInt(Val(Key.GetValue("TopLeftRow", "1"))))
        xlCol = 0
        ' Column letters are read in base 26, with Asc("A") - 64 = 1. For example, "A" = 1, "Z" =
        ' 26 and "AB" = 1 * 26 + 2 = 28. Characters that are not letters are ignored, and an empty
        ' value ends up as 1.
        For Each ch In CStr(Key.GetValue("TopLeftCol", "A")).ToUpper()
            If ch >= "A"c AndAlso ch <= "Z"c Then xlCol = xlCol * 26 + Asc(ch) - 64
        Next
        xlCol = Math.Max(1, xlCol)
        If CBool(Key.GetValue("Header", "0")) Then
            For c = 0 To ReportColumns.Count - 1
                xlSheet.Cells(xlRow, xlCol + c).Value = ReportColumns(c).Title
            Next
            xlSheet.Range(RowAddress()).Font.Bold = True
            xlRow += 1
        End If
        Dim final = CBool(Key.GetValue("Totals99", "0"))
        Dim finalBelow = CBool(Key.GetValue("TotalPos99", "1"))
        ' Index 99 holds the grand total's settings. TotalPos99 puts it either above all sections
        ' or below them, and it defaults to below.
        If final AndAlso Not finalBelow Then WriteTotal(rows, SubTotalIndex.TotalFinal, "")
        WriteSection(rows, 0)
        If final AndAlso finalBelow Then WriteTotal(rows, SubTotalIndex.TotalFinal, "")
        ' Excel is only made visible. The workbook stays unsaved and the instance keeps running
        ' for the user.
        xl.Visible = True
    End Sub

    ''' <summary>The address of the current row's cells of the report ("A5:D5").</summary>
    Private Function RowAddress() As String
        ' Turns a column number into letters for up to two letters. For example, 28 gives (27 \
        ' 26) = 1 → "A" and 27 Mod 26 = 1 → "B", so "AB"; 26 gives "Z".
        Dim name As Func(Of Integer, String) = Function(n) If(n > 26, ChrW(64 + (n - 1) \ 26), "") & ChrW(65 + (n - 1) Mod 26)
        ' Max keeps a report with no columns at a one-cell range. For example, xlCol 1 with 4
        ' columns on row 5 gives "A5:D5".
        Return name(xlCol) & xlRow & ":" & name(xlCol + Math.Max(1, ReportColumns.Count) - 1) & xlRow
    End Function

    ''' <summary>Writes the rows of a section level: each group of the same sorted value gets its title and
    ''' sub-totals as set for the level; the deepest rows are written as they are.</summary>
    Private Sub WriteSection(ByVal rows As List(Of Object()), ByVal depth As Integer)
        ' Past the last sort level, the rows are written as they are. Nothing cells are skipped,
        ' leaving whatever the template has there.
        If depth >= SortLevels.Count Then
            For Each r In rows
                For c = 0 To r.Length - 1
                    If r(c) IsNot Nothing Then xlSheet.Cells(xlRow, xlCol + c).Value = r(c)
                Next
                xlRow += 1
            Next
            Exit Sub
        End If
        Dim i = SortLevels(depth).Key
        Dim column = SortLevels(depth).Value
        Dim title = CBool(Key.GetValue("Title" & i, "0"))
        Dim totals = CBool(Key.GetValue("Totals" & i, "0"))
        Dim below = CBool(Key.GetValue("TotalPos" & i, "1"))
        Dim start = 0
        ' A group is a run of consecutive rows that compare equal on this level's column. This
        ' relies on SortRows having ordered them within the parent group. For example, A, A, B
        ' gives groups of 2 and 1.
        While start < rows.Count
            Dim value = rows(start)(column)
            Dim count = 1
            While start + count < rows.Count AndAlso CompareValues(rows(start + count)(column), value) = 0
                count += 1
            End While
            Dim section = rows.GetRange(start, count)
            ' Within each group the order is: title, totals above, the deeper levels or rows, then
            ' totals below.
            If title Then WriteTitle(i, CellText(value))
            If totals AndAlso Not below Then WriteTotal(section, i, CellText(value))
            If CBool(Key.GetValue("NoRepeat" & i, "0")) Then
                ' NoRepeat blanks this column in every row of the group but the first. Because
                ' blank cells are skipped when written, the value appears once per group. The
                ' totals still use the unblanked section.
                WriteSection(section.Select(Function(r, k) If(k = 0, r, r.Select(Function(v, c) If(c = column, Nothing, v)).ToArray())).ToList(), depth + 1)
            Else
                WriteSection(section, depth + 1)
            End If
            If totals AndAlso below Then WriteTotal(section, i, CellText(value))
            start += count
        End While
    End Sub

    ''' <summary>A section's title: its caption with the section's value, in the title's font, with the empty
    ''' rows and the border below it as set.</summary>
    Private Sub WriteTitle(ByVal i As Integer, ByVal value As String)
        ' An empty line before the title is made simply by moving the row cursor down.
        If CBool(Key.GetValue("TitleEmptyBefore" & i, "0")) Then xlRow += 1
        Dim cell As Object = xlSheet.Cells(xlRow, xlCol)
        ' "<value>" in the caption is replaced by the section's value as text, and the default
        ' caption is just the value.
        cell.Value = CStr(Key.GetValue("TitleCaption" & i, "<value>")).Replace("<value>", value)
        With cell.Font
            .Name = CStr(Key.GetValue("TitleFont" & i, "Arial"))
            ' Missing font settings fall back to Arial, size 8 and bold.
            .Size = CSng(Key.GetValue("TitleFontSize" & i, 8))
            .Bold = CBool(Key.GetValue("TitleFontBold" & i, 1))
            .Italic = CBool(Key.GetValue("TitleFontItalic" & i, 0))
            .Underline = CBool(Key.GetValue("TitleFontUnderline" & i, 0))
            .Strikethrough = CBool(Key.GetValue("TitleFontStrikeThru" & i, 0))
            .Color = CInt(Key.GetValue("TitleFontColor" & i, 0))
        End With
        If CBool(Key.GetValue("TitleBorderBelow" & i, "0")) Then
            With xlSheet.Range(RowAddress()).Borders(9)
                .LineStyle = 1
                ' ToWin32 converts the colour to the integer form that Excel's COM colour property
                ' takes.
                .Weight = frmBorder.GetWeight(i)
                .Color = ColorTranslator.ToWin32(frmBorder.GetColor(i))
            End With
        End If
        ' The cursor moves past the title, and one more row when an empty line after it is set.
        xlRow += 1
        If CBool(Key.GetValue("TitleEmptyAfter" & i, "0")) Then xlRow += 1
    End Sub

    ''' <summary>A sub-total's line in bold: each field's function over the rows, the caption in the first
    ''' column unless a function fills it.</summary>
    Private Sub WriteTotal(ByVal rows As List(Of Object()), ByVal Index As SubTotalIndex, ByVal value As String)
        Dim captionDone = False
        For c = 0 To ReportColumns.Count - 1
            If ReportColumns(c).Field Is Nothing Then Continue For
            ' Blank cells are left out. For example, "5", "", "x" and "7" give 3 values and the
            ' numbers 5 and 7: Sum 12, Count 3, Average 6, Min 5, Max 7.
            Dim values = rows.Select(Function(r) r(c)).Where(Function(v) CStr(If(v, "")) <> "").ToList()
            Dim numbers = values.Where(Function(v) IsNumeric(v)).Select(Function(v) CDec(v)).ToList()
            Dim result As Object = Nothing
            ' Each column has its own function for this total index. Any other result leaves the
            ' column out of the total line.
            Select Case frmSubTotalOptions.GetFunction(Index, ReportColumns(c).Field)
                Case "Sum" : result = numbers.Sum()
                Case "Count" : result = values.Count
                ' With no numbers, Average, Min and Max stay Nothing and the cell is left empty,
                ' while Sum gives 0.
                Case "Average" : If numbers.Count > 0 Then result = numbers.Average()
                Case "Min" : If numbers.Count > 0 Then result = numbers.Min()
                Case "Max" : If numbers.Count > 0 Then result = numbers.Max()
                Case Else : Continue For
            End Select
            ' A function on the first column claims that cell, even when its result is empty, so
            ' the caption is then not written over it.
            If c = 0 Then captionDone = True
            If result IsNot Nothing Then xlSheet.Cells(xlRow, xlCol + c).Value = result
        Next
        ' The caption goes in the first report column with "<value>" replaced. The grand total
        ' passes "" as the value.
        If Not captionDone Then xlSheet.Cells(xlRow, xlCol).Value = frmSubTotalOptions.GetCaption(Index).Replace("<value>", value)
        xlSheet.Range(RowAddress()).Font.Bold = True
        xlRow += 1
    End Sub

#End Region

    ''' <summary>
    ''' Opened by RunReport on the report's settings. GetReportColumns, ValueOf, SortRows and the
    ''' writers all read from it, so none of them may run before it is opened.
    ''' </summary>
    Private Key As Microsoft.Win32.RegistryKey
    Private bLoading As Boolean = False ' Indicates is program is loading initial form
    Private bNoContacts As Boolean = False
    ''' <summary>
    ''' This is a bar-delimited list with a bar at both ends, so a whole name can be matched by
    ''' searching for "|" &amp; name &amp; "|" without also hitting a name that contains it. New
    ''' entries must keep that shape, with no spaces around the bars. Spaces inside a name, as in
    ''' "Associated With", are part of the name. One entry is a full type name rather than a field
    ''' name.
    ''' </summary>
    Private sExclude As String = "|Contact|Company|Act.Framework.Opportunities.OpportunityProductFieldDescriptor|Associated With|Details|Record Manager|Name|Item Number|Create Date|Adjusted Price|Discount|Price|Quantity|Subtotal|Record Creator|Cost|Gross Margin|"
    ''' <summary>
    ''' The condition rank, if any, whose field is the product name. ConditionChanged sets or clears
    ''' it, and MeetsCondition then tests that rank against product names.
    ''' </summary>
    Private FilterOnProductName As ConditionRank = ConditionRank.NotSet

#Region " Initialization & closing"

    Private bSkip As Boolean = False


#End Region

#Region " Forms Overrides "

#End Region 'OverRides

    Private bDeselecting As Boolean = False

#Region " Log View"

    Private bCopy As Boolean

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This is True only when called through Dispose(). On the finalizer path it is False, and
        ' the managed designer components must not be touched there.
        If disposing Then
            ' Stays Nothing when the designer has added no components, so it is checked before
            ' use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form runs on both paths, after the components are released, so its own handles
        ' are freed even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Filter As System.Windows.Forms.TabPage
    Friend WithEvents Condition1 As System.Windows.Forms.TabPage
    Friend WithEvents Condition2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
    Friend WithEvents chkWon As System.Windows.Forms.CheckBox
    Friend WithEvents chkInactive As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAllDates As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllContacts As System.Windows.Forms.RadioButton
    Friend WithEvents rbSelectedContacts As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Filled with the users by Populate in FrmMain_Load. SelectedUsers casts its SelectedItems to
    ''' User, so only User objects may be put in it.
    ''' </summary>
    Friend WithEvents lstUsersContacts As ActControls.lbACTUsers
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSelectedSales As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllSales As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIntegrate As System.Windows.Forms.MenuItem
    Friend WithEvents gbContactsManaged As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditExcelTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTemplateFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCSVReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRename1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDuplicate1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCSVReport1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditExcelTemplate1 As System.Windows.Forms.MenuItem
    Friend WithEvents VirtualLVW As System.Windows.Forms.ListView
    ''' <summary>
    ''' WriteCSV sets its filter and a default name on every use, and takes the path to write from
    ''' its FileName after OK.
    ''' </summary>
    Friend WithEvents dlgCSV As System.Windows.Forms.SaveFileDialog

End Class
