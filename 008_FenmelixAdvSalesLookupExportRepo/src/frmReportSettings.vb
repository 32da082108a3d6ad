' Edits the layout settings of one named CSV or Excel report and stores them in the current user's
' registry under the add-in's Report key, then updates the report's definition file. On load it
' reads the definition file and the saved values, builds one master list of every contact,
' opportunity and product field, and restores the chosen fields from a saved bar-delimited list.
' The user moves fields into the target list. The three sort sections and the summary then build
' their combos and sub-total options from that target list. Closing writes every control back
' through SaveSection and GetListOfFields.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.Opportunities
Imports Microsoft.Win32

Partial Public Class frmReportSettings

	Private _Report As String
	''' <summary>
	''' True for the whole Load handler; event handlers check it so that restoring saved values
	''' neither rebuilds lists from the controls nor opens the sub-total options dialog.
	''' </summary>
	Private bLoading As Boolean
	Private _ReportType As ReportType
	''' <summary>
	''' Included fields in bar-delimited form, each entry in its own pair of bars, e.g. |T.A||T.B|.
	''' It is rebuilt from the target list after each add or remove, and GetListOfFieldNames also
	''' overwrites it, so it holds display names after Close runs.
	''' </summary>
	Private sIncluded As String
	Private Field As ContactFieldDescriptor
	''' <summary>
	''' Never shown; an ordered store of every field descriptor, built once by PopulateVirtualList
	''' and then filtered per table instead of querying the framework again.
	''' </summary>
	Private VirtualList As New ListBox
	''' <summary>
	''' Bar-delimited contact table names, used as the table filter when the Contact entry is
	''' chosen.
	''' </summary>
	Private ContactTables As String

	''' <summary>
	''' Type is cast straight to ReportType, so callers pass that enum's numeric value; Report names
	''' the report whose definition file is loaded.
	''' </summary>
	Public Sub New(ByVal Type As Integer, ByVal Report As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		_Report = Report
		_ReportType = CType(Type, ReportType)

	End Sub

	'---------------------------------------------------------------------------
	Private Sub frmReportSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Set before any control is filled so the CheckedChanged and SelectedIndexChanged handlers
		' fired below take their loading paths.
		bLoading = True
		TabControl1.SelectedTab = TabPage1
		txtReportName.Text = _Report

		' If the definition file cannot be read the form closes before any registry value is
		' touched.
		If Not LoadDefFile(_Report, _ReportType) Then
			Me.Close()
			Exit Sub
		End If

		If _ReportType = ReportType.CSV Then
			' Disable some tabs as they are only necessary for Excel reports
			TabControl1.Controls.Remove(TabPage5)
			TabControl1.Controls.Remove(TabPage6)
			TabControl1.Controls.Remove(TabPage7)
			' These groups are hidden for CSV as well, but their values are still read here and
			' saved on close.
			grpTopLeft.Visible = False
			gpbTitle1.Visible = False
			gpbSubTotal1.Visible = False
		End If

		' CreateSubKey opens the key or creates it on first run, so the GetValue defaults below
		' apply to a fresh profile. Key is shared across the form and reopened by SaveSection and
		' the font handler.
		Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")

		chkHeader.Checked = CBool(Key.GetValue("Header", 0))
		txtTopLeftCol.Text = CStr(Key.GetValue("TopLeftCol", "A"))
		txtTopLeftRow.Text = CStr(Key.GetValue("TopLeftRow", "1"))
		CboACTFields1.Populate(ACTAPPL)
		chkNumberStages.Checked = CBool(Key.GetValue("NumberStages", "0"))
		' Read before cboTables gets a selection, because selecting its first item rebuilds the
		' target list from this string.
		sIncluded = CStr(Key.GetValue("FieldsIncluded", ""))
		' The lists and sort combos show the DisplayName of each descriptor item.
		SelectComboNotSorted1.lstTarget.ValueMember = "DisplayName"
		SelectComboNotSorted1.lstSource.ValueMember = "DisplayName"
		cboSortOrder1.ValueMember = "DisplayName"
		cboSortOrder2.ValueMember = "DisplayName"
		cboSortOrder3.ValueMember = "DisplayName"

		' Must run before cboTables gets a selection, since PopulateFieldList and
		' PopulateAlreadyInList both search VirtualList.
		PopulateVirtualList()

		ContactTables = GetTablesString(FieldType.Contact)

		' The order of these three items matters: the table handler casts SelectedIndex straight
		' to FieldType.
		cboTables.Items.Add("Contact")
		cboTables.Items.Add("Opportunities")
		cboTables.Items.Add("Products")
		' Raises SelectedIndexChanged while bLoading is True, so the source list and the saved
		' target list are both built here from sIncluded.
		cboTables.SelectedIndex = 0

		' Runs after the target list is filled so the combos can offer its fields; Sort0 to Sort2
		' hold TABLE.COLUMN keys written by SaveSection.
		PopulateSortCombo(cboSortOrder1, CStr(Key.GetValue("Sort0", "")))
		PopulateSortCombo(cboSortOrder2, CStr(Key.GetValue("Sort1", "")))
		PopulateSortCombo(cboSortOrder3, CStr(Key.GetValue("Sort2", "")))

		' SaveSection stores 0 for ascending and 1 for descending, so any stored value other than
		' 0 selects descending.
		rbAscending1.Checked = Key.GetValue("SortOrder0", "0") = "0"
		rbDescending1.Checked = Not rbAscending1.Checked
		rbAscending2.Checked = Key.GetValue("SortOrder1", "0") = "0"
		rbDescending2.Checked = Not rbAscending2.Checked
		rbAscending3.Checked = Key.GetValue("SortOrder2", "0") = "0"
		rbDescending3.Checked = Not rbAscending3.Checked

		chkTitle1.Checked = CBool(Key.GetValue("Title0", "0"))
		chkTitle2.Checked = CBool(Key.GetValue("Title1", "0"))
		chkTitle3.Checked = CBool(Key.GetValue("Title2", "0"))

		chkTotals1.Checked = CBool(Key.GetValue("Totals0", "0"))
		chkTotals2.Checked = CBool(Key.GetValue("Totals1", "0"))
		chkTotals3.Checked = CBool(Key.GetValue("Totals2", "0"))

		' TotalPos is 1 when the sub-total goes below the section, which is the default, and 0
		' when it goes above.
		rbBelow1.Checked = CBool(Key.GetValue("TotalPos0", "1"))
		rbAbove1.Checked = Not rbBelow1.Checked
		rbBelow2.Checked = CBool(Key.GetValue("TotalPos1", "1"))
		rbAbove2.Checked = Not rbBelow2.Checked
		rbBelow3.Checked = CBool(Key.GetValue("TotalPos2", "1"))
		rbAbove3.Checked = Not rbBelow3.Checked

		txtTitleCaption1.Text = CStr(Key.GetValue("TitleCaption0", "<value>"))
		txtTitleCaption2.Text = CStr(Key.GetValue("TitleCaption1", "<value>"))
		txtTitleCaption3.Text = CStr(Key.GetValue("TitleCaption2", "<value>"))

		chkNoRepeat1.Checked = CBool(Key.GetValue("NoRepeat0", "1"))
		chkNoRepeat2.Checked = CBool(Key.GetValue("NoRepeat1", "1"))
		chkNoRepeat3.Checked = CBool(Key.GetValue("NoRepeat2", "1"))

		chkBorderBelow1.Checked = CBool(Key.GetValue("TitleBorderBelow0", "1"))
		chkBorderBelow2.Checked = CBool(Key.GetValue("TitleBorderBelow1", "1"))
		chkBorderBelow3.Checked = CBool(Key.GetValue("TitleBorderBelow2", "1"))

		chkEmptyBefore1.Checked = CBool(Key.GetValue("TitleEmptyBefore0", "0"))
		chkEmptyBefore2.Checked = CBool(Key.GetValue("TitleEmptyBefore1", "0"))
		chkEmptyBefore3.Checked = CBool(Key.GetValue("TitleEmptyBefore2", "0"))

		ChkEmptyAfter1.Checked = CBool(Key.GetValue("TitleEmptyAfter0", "0"))
		chkEmptyAfter2.Checked = CBool(Key.GetValue("TitleEmptyAfter1", "0"))
		chkEmptyAfter3.Checked = CBool(Key.GetValue("TitleEmptyAfter2", "0"))

		' With no title, the above position is available only when sub-totals are on; when a title
		' is set, the title handlers keep it disabled.
		If Not chkTitle1.Checked Then rbAbove1.Enabled = chkTotals1.Checked
		If Not chkTitle2.Checked Then rbAbove2.Enabled = chkTotals2.Checked
		If Not chkTitle3.Checked Then rbAbove3.Enabled = chkTotals3.Checked

		' Index 99 is the final summary, kept apart from the section indexes 0 to 2.
		chkTotals4.Checked = CBool(Key.GetValue("Totals99", "0"))
		rbBelow4.Checked = CBool(Key.GetValue("TotalPos99", "1"))
		rbAbove4.Checked = Not rbBelow4.Checked

		' Cleared last; from here on, ticking a sub-total box opens its options dialog and table
		' changes read the target list.
		bLoading = False
	End Sub
	'---------------------------------------------------------------------------
	Private Sub PopulateSortCombo(ByVal cbo As ComboBox, ByVal AlreadySelected As String)
		' Rebuilds a sort combo from the current target list. Item 0 is the literal _None,
		' followed by each descriptor in the target list; string placeholders for empty columns
		' are skipped because they cannot be sorted on. The item whose TABLE.COLUMN key equals
		' AlreadySelected is selected; otherwise _None is.
		Dim i As Integer
		Dim item As Integer
		Dim f As clsDBFieldDescriptorEx

		' Empty or Nothing (Nothing = "" is True in VB) falls back to the current item's
		' DisplayName; with no selection, or with the _None string selected, the late-bound access
		' throws and is ignored.
		If AlreadySelected = "" Then
			Try
				AlreadySelected = cbo.SelectedItem.DisplayName ' Preserve selected items
			Catch ex As Exception
			End Try
		End If
		cbo.Items.Clear()
		cbo.Items.Add("_None")
		For i = 0 To SelectComboNotSorted1.lstTarget.Items.Count - 1
			If SelectComboNotSorted1.lstTarget.Items(i).GetType.Name <> "String" Then
				item = cbo.Items.Add(SelectComboNotSorted1.lstTarget.Items(i))
				f = SelectComboNotSorted1.lstTarget.Items(i)
				' This comparison is exact and case-sensitive.
				If AlreadySelected = (f.TableName & "." & f.ColumnName) Then cbo.SelectedIndex = item
			End If
		Next
		' With no match, for example when the saved field has been removed from the target list,
		' _None is selected.
		If cbo.SelectedIndex = -1 Then cbo.SelectedIndex = 0
	End Sub
	'---------------------------------------------------------------------------
	Private Sub PopulateAlreadyInList(ByVal Included As String)
		' Rebuilds the target list in its saved order from Included. Each TABLE.COLUMN key is
		' turned back into its descriptor from VirtualList, and empty-column placeholders are
		' added back as plain strings.
		Dim i, a As Integer
		Dim f As clsDBFieldDescriptorEx
		Dim AlreadyIn() As String

		If Not Included Is Nothing Then
			If Not Included = "" Then
				' Drops the first and last bar: |A.B||C.D| becomes A.B||C.D, which splits into
				' A.B, an empty entry and C.D. The empty entries match no descriptor and are
				' skipped.
				Included = Mid(Included, 2, Included.Length - 2)
				AlreadyIn = Included.Split("|"c)
				For i = 0 To AlreadyIn.GetUpperBound(0)
					' Entries that start with the placeholder text, in any case, are empty
					' columns; they go back as strings so GetListOfFields writes them unchanged.
					If InStr(AlreadyIn(i), clsDBFieldDescriptorEx.cEmptyCol, CompareMethod.Text) = 1 Then
						SelectComboNotSorted1.lstTarget.Items.Add(AlreadyIn(i))
					Else
						For a = 0 To VirtualList.Items.Count - 1
							f = VirtualList.Items(a)
							' The match ignores case because GetListOfFields uppercases the column
							' name; a key with no matching field is dropped.
							If StrComp(f.TableName & "." & f.ColumnName, AlreadyIn(i), CompareMethod.Text) = 0 Then
								SelectComboNotSorted1.lstTarget.Items.Add(f)
								Exit For
							End If
						Next
					End If
				Next
			End If
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub PopulateFieldList(ByVal fType As FieldType, ByVal Included As String)
		' Used only during load. It picks the table filter for the chosen type, clears both lists,
		' fills the source with each matching field not already included, and then restores the
		' target list from Included.
		Dim tb As String
		Dim i As Integer
		Dim f As clsDBFieldDescriptorEx

		' If fType matches no case, tb stays Nothing, InStr finds nothing and the source list
		' stays empty.
		Select Case fType
			Case FieldType.Contact
				tb = ContactTables
			Case FieldType.Opportunity
				tb = "|TBL_OPPORTUNITY|STAGE|CREATOR|MANAGER|AW|"
			Case FieldType.Product
				tb = "|TBL_OPPORTUNITY_PRODUCT|PF|"
		End Select

		SelectComboNotSorted1.lstSource.Items.Clear()
		SelectComboNotSorted1.lstTarget.Items.Clear()

		For i = 0 To VirtualList.Items.Count - 1
			f = VirtualList.Items(i)
			' The bars around the table name stop partial matches: a field of table STAGE matches
			' |STAGE| in the opportunity filter, but a table named AGE would not.
			If InStr(tb, "|" & f.TableName & "|", CompareMethod.Text) > 0 Then
				' Fields that are already chosen stay out of the source list, so no field is
				' listed in both lists.
				If InStr(Included, "|" & f.TableName & "." & f.ColumnName & "|", CompareMethod.Text) = 0 Then
					SelectComboNotSorted1.lstSource.Items.Add(f)
				End If
			End If
		Next
		PopulateAlreadyInList(Included)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub PopulateFieldList2(ByVal fType As FieldType, ByVal Included As String)
		' Refreshes only the source list after a table change or a removal and leaves the target
		' list as the user built it. Included must come fresh from GetListOfFields so that removed
		' fields reappear. Its opportunity filter also accepts the PROCESS table.
		Dim tb As String
		Dim i As Integer
		Dim f As clsDBFieldDescriptorEx

		Select Case fType
			Case FieldType.Contact
				tb = ContactTables
			Case FieldType.Opportunity
				tb = "|TBL_OPPORTUNITY|STAGE|CREATOR|MANAGER|AW|PROCESS|"
			Case FieldType.Product
				tb = "|TBL_OPPORTUNITY_PRODUCT|PF|"
		End Select

		SelectComboNotSorted1.lstSource.Items.Clear()
		For i = 0 To VirtualList.Items.Count - 1
			f = VirtualList.Items(i)
			If InStr(tb, "|" & f.TableName & "|", CompareMethod.Text) > 0 Then
				If InStr(Included, "|" & f.TableName & "." & f.ColumnName & "|", CompareMethod.Text) = 0 Then
					SelectComboNotSorted1.lstSource.Items.Add(f)
				End If
			End If
		Next
	End Sub
	'---------------------------------------------------------------------------
	Private Sub PopulateVirtualList()
		Dim f As clsDBFieldDescriptorEx
		Dim d As DBFieldDescriptor

		' Populate the virtual list with all fields in all tables. We'll use
		' this same list when different tables are selected from the tables
		' combo, just filtering out the tables we don't want.
		' This way it is much faster and sorted appropriately. We'll also
		' be using the also exising Included list to filter the included fields
		' so we optimised our existing code.
		For Each d In ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptors()
			f = New clsDBFieldDescriptorEx(d)
			VirtualList.Items.Add(f)
		Next

		' Opportunity fields from tables AW and PF are not added to the master list.
		For Each d In ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptors()
			f = New clsDBFieldDescriptorEx(d)
			If f.TableName <> "AW" AndAlso f.TableName <> "PF" Then
				VirtualList.Items.Add(f)
			End If
		Next

		For Each d In ACTAPPL.ActFramework.Products.GetOpportunityProductFieldDescriptors()
			f = New clsDBFieldDescriptorEx(d)
			' Product descriptors with a blank display name, and the Edit Date field, are left
			' out.
			If f.DisplayName <> "" AndAlso f.DisplayName <> "Edit Date" Then
				VirtualList.Items.Add(f)
			End If
		Next
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		' Saves every setting and then the definition file; the form closes whether or not the
		' file update succeeds.
		Dim i As Integer

		Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
		' Math.Abs(CInt(True)) is Abs(-1) = 1, so every check box is stored as 1 or 0.
		Key.SetValue("Header", Math.Abs(CInt(chkHeader.Checked)))
		Key.SetValue("TopLeftRow", txtTopLeftRow.Text)
		' ColCount counts placeholders as columns, so it can exceed the number of entries in
		' FieldNamesIncluded.
		Key.SetValue("ColCount", SelectComboNotSorted1.lstTarget.Items.Count)
		Key.SetValue("TopLeftCol", txtTopLeftCol.Text)
		Key.SetValue("NumberStages", Math.Abs(CInt(chkNumberStages.Checked)))
		Key.SetValue("FieldsIncluded", GetListOfFields())
		' That list skips placeholders, and this call leaves sIncluded holding display names.
		Key.SetValue("FieldNamesIncluded", GetListOfFieldNames)

		' Indexes 0 to 2 are the three sort sections; SaveSection maps each index to its controls.
		For i = 0 To 2
			SaveSection(i)
		Next
		Key.SetValue("Totals99", Math.Abs(CInt(chkTotals4.Checked)))
		Key.SetValue("TotalPos99", Math.Abs(CInt(rbBelow4.Checked)))

		' Uses the name as edited in txtReportName, which may differ from the name the form opened
		' with.
		If Not UpdateDefFile(txtReportName.Text, _ReportType) Then
			MessageBox.Show("Unable to update the definition file for this report!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

		Me.Close()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub SaveSection(ByVal index As Integer)
		' Writes one sort section's controls to registry values suffixed with index; index 1, for
		' example, writes Sort1, SortOrder1, Title1 and so on. The Select Case maps 0, 1 and 2 to
		' the controls of sections one to three; any other index leaves the locals as Nothing.
		Dim f As clsDBFieldDescriptorEx
		Dim cboSortOrder As ComboBox
		Dim rbDSC As RadioButton
		Dim txtCaption As TextBox
		Dim chkTitle As CheckBox
		Dim chkNoRepeat As CheckBox
		Dim chkBorderBelow As CheckBox
		Dim chkEmptyBefore As CheckBox
		Dim chkEmptyAfter As CheckBox
		Dim chkTotals As CheckBox
		Dim rbAbove As RadioButton

		Select Case index
			Case 0
				cboSortOrder = cboSortOrder1
				rbDSC = rbDescending1
				txtCaption = txtTitleCaption1
				chkTitle = chkTitle1
				chkNoRepeat = chkNoRepeat1
				chkBorderBelow = chkBorderBelow1
				chkEmptyBefore = chkEmptyBefore1
				chkEmptyAfter = ChkEmptyAfter1
				chkTotals = chkTotals1
				rbAbove = rbAbove1
			Case 1
				cboSortOrder = cboSortOrder2
				rbDSC = rbDescending2
				txtCaption = txtTitleCaption2
				chkTitle = chkTitle2
				chkNoRepeat = chkNoRepeat2
				chkBorderBelow = chkBorderBelow2
				chkEmptyBefore = chkEmptyBefore2
				chkEmptyAfter = chkEmptyAfter2
				chkTotals = chkTotals2
				rbAbove = rbAbove2
			Case 2
				cboSortOrder = cboSortOrder3
				rbDSC = rbDescending3
				txtCaption = txtTitleCaption3
				chkTitle = chkTitle3
				chkNoRepeat = chkNoRepeat3
				chkBorderBelow = chkBorderBelow3
				chkEmptyBefore = chkEmptyBefore3
				chkEmptyAfter = chkEmptyAfter3
				chkTotals = chkTotals3
				rbAbove = rbAbove3
		End Select

		' Closes the key opened by btnClose_Click and reopens it before this section's values are
		' written.
		Key.Close()
		Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")
		' Index 0 is the _None entry, which is saved as empty Sort and SortType values.
		If cboSortOrder.SelectedIndex > 0 Then
			' A field has been selected
			f = cboSortOrder.SelectedItem
			' The key uses the TABLE.COLUMN form that PopulateSortCombo matches on load.
			Key.SetValue("Sort" & index, f.TableName & "." & f.ColumnName)
			Key.SetValue("SortType" & index, f.TableName)
		Else
			' No sort field selected
			Key.SetValue("Sort" & index, "")
			Key.SetValue("SortType" & index, "")
		End If
		Key.SetValue("SortOrder" & index, Math.Abs(CInt(rbDSC.Checked)))
		Key.SetValue("TitleCaption" & index, txtCaption.Text)
		Key.SetValue("Title" & index, Math.Abs(CInt(chkTitle.Checked)))
		Key.SetValue("NoRepeat" & index, Math.Abs(CInt(chkNoRepeat.Checked)))
		Key.SetValue("TitleBorderBelow" & index, Math.Abs(CInt(chkBorderBelow.Checked)))
		Key.SetValue("TitleEmptyBefore" & index, Math.Abs(CInt(chkEmptyBefore.Checked)))
		Key.SetValue("TitleEmptyAfter" & index, Math.Abs(CInt(chkEmptyAfter.Checked)))
		Key.SetValue("Totals" & index, Math.Abs(CInt(chkTotals.Checked)))
		' Stored inverted, so 1 means the sub-total sits below the section, which is how the load
		' handler reads TotalPos.
		Key.SetValue("TotalPos" & index, Math.Abs(CInt(Not rbAbove.Checked)))

	End Sub
	'---------------------------------------------------------------------------
	Private Function GetListOfFields() As String
		' Serialises the target list in display order, each entry in its own bars: a field of
		' table T with column abc becomes |T.ABC|. Column names are uppercased and table names
		' kept as they are, and readers compare without regard to case. The result also replaces
		' sIncluded.
		Dim i As Integer
		Dim f As clsDBFieldDescriptorEx

		sIncluded = ""
		For i = 0 To SelectComboNotSorted1.lstTarget.Items.Count - 1
			' String items are empty-column placeholders and are written as their own text.
			If SelectComboNotSorted1.lstTarget.Items(i).GetType.Name <> "String" Then
				f = SelectComboNotSorted1.lstTarget.Items(i)
				sIncluded &= "|" & f.TableName & "." & f.ColumnName.ToUpper & "|"
			Else
				sIncluded &= "|" & SelectComboNotSorted1.lstTarget.Items(i) & "|"
			End If
		Next
		Return sIncluded
	End Function
	'---------------------------------------------------------------------------
	Private Function GetListOfFieldNames() As String
		' Builds the bar-delimited list of display names of the chosen fields, and overwrites
		' sIncluded as a side effect.
		Dim i As Integer
		Dim f As clsDBFieldDescriptorEx

		sIncluded = ""
		For i = 0 To SelectComboNotSorted1.lstTarget.Items.Count - 1
			Try
				' Casting a placeholder string to the descriptor type throws, so placeholders are
				' left out of this list.
				f = SelectComboNotSorted1.lstTarget.Items(i)
				sIncluded &= "|" & f.DisplayName & "|"
			Catch ex As Exception

			End Try
		Next

		Return sIncluded
	End Function
	'---------------------------------------------------------------------------
	Private Sub txtTopLeftRow_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTopLeftRow.KeyPress
		' Accepts only digits and control keys such as Backspace.
		If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then e.Handled = True
	End Sub
	'---------------------------------------------------------------------------
	Private Sub cboSortOrder1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortOrder1.SelectedIndexChanged
		' With _None selected there is no field to order, so both direction buttons are disabled;
		' sections 2 and 3 follow the same rule.
		If cboSortOrder1.Text = "_None" Then
			rbAscending1.Enabled = False
			rbDescending1.Enabled = False
		Else
			rbAscending1.Enabled = True
			rbDescending1.Enabled = True
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub cboSortOrder2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortOrder2.SelectedIndexChanged
		If cboSortOrder2.Text = "_None" Then
			rbAscending2.Enabled = False
			rbDescending2.Enabled = False
		Else
			rbAscending2.Enabled = True
			rbDescending2.Enabled = True
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub cboSortOrder3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortOrder3.SelectedIndexChanged
		If cboSortOrder3.Text = "_None" Then
			rbAscending3.Enabled = False
			rbDescending3.Enabled = False
		Else
			rbAscending3.Enabled = True
			rbDescending3.Enabled = True
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkBorderBelow1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorderBelow1.Click
		' The border button needs both a border below and a title; the second line overrides the
		' first when the title is off.
		If chkBorderBelow1.Checked Then btnBorder1.Enabled = True Else btnBorder1.Enabled = False
		If Not chkTitle1.Checked Then btnBorder1.Enabled = False
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkBorderBelow2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorderBelow2.Click
		If chkBorderBelow2.Checked Then btnBorder2.Enabled = True Else btnBorder2.Enabled = False
		If Not chkTitle2.Checked Then btnBorder2.Enabled = False
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkBorderBelow3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorderBelow3.Click
		If chkBorderBelow3.Checked Then btnBorder3.Enabled = True Else btnBorder3.Enabled = False
		If Not chkTitle3.Checked Then btnBorder3.Enabled = False
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTitle1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTitle1.CheckedChanged
		Dim obj As Control

		' Enables every title-group control tagged Title1 when the title is ticked and disables
		' them when it is not; the code below prevents a title and an above-section sub-total from
		' both being on.
		For Each obj In gpbTitle1.Controls
			If obj.Tag = "Title1" Then obj.Enabled = chkTitle1.Checked
		Next

		If chkTitle1.Checked Then
			If chkTotals1.Checked And rbAbove1.Checked Then
				' Yes moves the sub-total below and locks the above option. No unticks the title,
				' which runs this handler again through the Else branch and clears the title
				' options.
				If MessageBox.Show("You can't have a title and a sub-total above the section." & vbCr _
				& "Click Yes to add a title (the sub-total will be moved to the bottom of the section) " & vbCr _
				& "or No to abort." & vbCr, ThisAddon.Name, MessageBoxButtons.YesNo, _
				  MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
					rbAbove1.Enabled = Not chkTitle1.Checked
					rbBelow1.Checked = True
				Else
					chkTitle1.Checked = False
				End If
			ElseIf chkTotals1.Checked Then
				rbAbove1.Enabled = Not chkTitle1.Checked
			End If
		Else
			' These options only apply to a title, so they are cleared when it is removed.
			chkBorderBelow1.Checked = False
			ChkEmptyAfter1.Checked = False
			chkEmptyBefore1.Checked = False
			chkNoRepeat1.Checked = False
			If chkTotals1.Checked Then
				' Re-enables the above position now that there is no title.
				rbAbove1.Enabled = Not chkTitle1.Checked
			End If
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTitle2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTitle2.CheckedChanged
		Dim obj As Control

		For Each obj In gpbTitle2.Controls
			If obj.Tag = "Title2" Then obj.Enabled = chkTitle2.Checked
		Next

		' Same rules as the first section, applied to the second section's controls.
		If chkTitle2.Checked Then
			If chkTotals2.Checked And rbAbove2.Checked Then
				If MessageBox.Show("You can't have a title and a sub-total above the section." & vbCr _
				& "Click Yes to add a title (the sub-total will be moved to the bottom of the section) " & vbCr _
				& "or No to abort." & vbCr, ThisAddon.Name, MessageBoxButtons.YesNo, _
				  MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
					rbAbove2.Enabled = Not chkTitle2.Checked
					rbBelow2.Checked = True
				Else
					chkTitle2.Checked = False
				End If
			ElseIf chkTotals2.Checked Then
				rbAbove2.Enabled = Not chkTitle2.Checked
			End If
		Else
			chkBorderBelow2.Checked = False
			chkEmptyAfter2.Checked = False
			chkEmptyBefore2.Checked = False
			chkNoRepeat2.Checked = False
			If chkTotals2.Checked Then
				rbAbove2.Enabled = Not chkTitle2.Checked
			End If
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTitle3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTitle3.CheckedChanged
		Dim obj As Control

		For Each obj In gpbTitle3.Controls
			If obj.Tag = "Title3" Then obj.Enabled = chkTitle3.Checked
		Next

		' Same rules as the first section, applied to the third section's controls.
		If chkTitle3.Checked Then
			If chkTotals3.Checked And rbAbove3.Checked Then
				If MessageBox.Show("You can't have a title and a sub-total above the section." & vbCr _
				& "Click Yes to add a title (the sub-total will be moved to the bottom of the section) " & vbCr _
				& "or No to abort." & vbCr, ThisAddon.Name, MessageBoxButtons.YesNo, _
				  MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
					rbAbove3.Enabled = Not chkTitle3.Checked
					rbBelow3.Checked = True
				Else
					chkTitle3.Checked = False
				End If
			ElseIf chkTotals3.Checked Then
				rbAbove3.Enabled = Not chkTitle3.Checked
			End If
		Else
			chkBorderBelow3.Checked = False
			chkEmptyAfter3.Checked = False
			chkEmptyBefore3.Checked = False
			chkNoRepeat3.Checked = False
			If chkTotals3.Checked Then
				rbAbove3.Enabled = Not chkTitle3.Checked
			End If
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTotals1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotals1.CheckedChanged
		Dim obj As Control

		' Turns the section's sub-total controls on or off; controls tagged IfTotal1 also need the
		' title to be off.
		btnOptions1.Enabled = chkTotals1.Checked
		For Each obj In gpbSubTotal1.Controls
			If obj.Tag = "Total1" Then obj.Enabled = chkTotals1.Checked
			' Booleans are -1 and 0 here, so the product is -1 * -1 = 1 (True) only when totals
			' are on and the title is off; if either is False the product is 0.
			If obj.Tag = "IfTotal1" Then obj.Enabled = chkTotals1.Checked * (Not chkTitle1.Checked)
		Next
		' When the above position is unavailable, below is forced.
		If Not rbAbove1.Enabled Then rbBelow1.Checked = True
		' The dialog is suppressed during load; afterwards, ticking the box opens the options at
		' once.
		If chkTotals1.Checked And Not bLoading Then btnOptions1_Click(Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTotals2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotals2.CheckedChanged
		Dim obj As Control

		btnOptions2.Enabled = chkTotals2.Checked
		For Each obj In gpbSubTotal2.Controls
			If obj.Tag = "Total2" Then obj.Enabled = chkTotals2.Checked
			If obj.Tag = "IfTotal2" Then obj.Enabled = chkTotals2.Checked * (Not chkTitle2.Checked)
		Next
		If Not rbAbove2.Enabled Then rbBelow2.Checked = True
		If chkTotals2.Checked And Not bLoading Then btnOptions2_Click(Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTotals3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotals3.CheckedChanged
		Dim obj As Control

		btnOptions3.Enabled = chkTotals3.Checked
		For Each obj In gpbSubTotal3.Controls
			If obj.Tag = "Total3" Then obj.Enabled = chkTotals3.Checked
			If obj.Tag = "IfTotal3" Then obj.Enabled = chkTotals3.Checked * (Not chkTitle3.Checked)
		Next
		If Not rbAbove3.Enabled Then rbBelow3.Checked = True
		If chkTotals3.Checked And Not bLoading Then btnOptions3_Click(Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub chkTotals4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotals4.CheckedChanged
		Dim obj As Control

		' Works like the section handlers but for the final summary, whose controls are tagged
		' Total99.
		btnOptions4.Enabled = chkTotals4.Checked
		For Each obj In gpbSummary.Controls
			If obj.Tag = "Total99" Then obj.Enabled = chkTotals4.Checked
		Next

		If Not rbAbove4.Enabled Then rbBelow4.Checked = True
		If chkTotals4.Checked And Not bLoading Then btnOptions4_Click(Nothing, Nothing)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnOptions1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions1.Click
		Dim f As frmSubTotalOptions

		' Passes whether the sub-total sits below the section and the live target list of chosen
		' fields.
		f = New frmSubTotalOptions(SubTotalIndex.Total1, rbBelow1.Checked, SelectComboNotSorted1.lstTarget)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnOptions2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions2.Click
		Dim f As frmSubTotalOptions

		f = New frmSubTotalOptions(SubTotalIndex.Total2, rbBelow2.Checked, SelectComboNotSorted1.lstTarget)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnOptions3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions3.Click
		Dim f As frmSubTotalOptions

		f = New frmSubTotalOptions(SubTotalIndex.Total3, rbBelow3.Checked, SelectComboNotSorted1.lstTarget)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnOptions4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions4.Click
		Dim f As frmSubTotalOptions

		' TotalFinal pairs with the Totals99 and TotalPos99 values saved for the summary.
		f = New frmSubTotalOptions(SubTotalIndex.TotalFinal, rbBelow4.Checked, SelectComboNotSorted1.lstTarget)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnTitleFormat1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleFormat1.Click, btnTitleFormat2.Click, btnTitleFormat3.Click
		' One handler serves all three title-format buttons; the sender's name picks the index 0
		' to 2 that suffixes each TitleFont value.
		Dim bBold, bItalics, bStrikeThru, bUnderlined As Boolean
		Dim Color As Color
		Dim iIndex As Integer
		Dim Style As FontStyle = FontStyle.Regular
		Dim sName As String
		Dim Size0 As Single

		Key = Registry.CurrentUser.CreateSubKey(cVBAAppKey & "\Report")

		Select Case sender.Name
			Case "btnTitleFormat1"
				iIndex = 0
			Case "btnTitleFormat2"
				iIndex = 1
			Case "btnTitleFormat3"
				iIndex = 2
		End Select

		' First-use defaults are Arial, bold and 8 point, and colour 0, which is black in Win32
		' RGB form.
		sName = CStr(Key.GetValue("TitleFont" & iIndex, "Arial"))
		bBold = CBool(Key.GetValue("TitleFontBold" & iIndex, 1))
		bItalics = CBool(Key.GetValue("TitleFontItalic" & iIndex, 0))
		bUnderlined = CBool(Key.GetValue("TitleFontUnderline" & iIndex, 0))
		Color = ColorTranslator.FromWin32(CInt(Key.GetValue("TitleFontColor" & iIndex, 0)))
		Size0 = CSng(Key.GetValue("TitleFontSize" & iIndex, 8))
		bStrikeThru = CBool(Key.GetValue("TitleFontStrikeThru" & iIndex, 0))

		' The style is built by OR-ing flags, so bold plus underline gives Bold Or Underline.
		If bBold Then Style = Style Or FontStyle.Bold
		If bItalics Then Style = Style Or FontStyle.Italic
		If bStrikeThru Then Style = Style Or FontStyle.Strikeout
		If bUnderlined Then Style = Style Or FontStyle.Underline

		With FontDialog1
			.Color = Color
			.FontMustExist = True
			.ShowEffects = True
			.ShowColor = True
			.Font = New Font(sName, Size0, Style, GraphicsUnit.Point, CType(0, Byte))
			' Values are written only when the user confirms; Cancel leaves the stored font
			' unchanged.
			If .ShowDialog() = DialogResult.OK Then
				With .Font
					Key.SetValue("TitleFont" & iIndex, .Name)
					Key.SetValue("TitleFontBold" & iIndex, Math.Abs(CInt(.Bold)))
					Key.SetValue("TitleFontItalic" & iIndex, Math.Abs(CInt(.Italic)))
					Key.SetValue("TitleFontUnderline" & iIndex, Math.Abs(CInt(.Underline)))
					Key.SetValue("TitleFontStrikeThru" & iIndex, Math.Abs(CInt(.Strikeout)))
					' The colour is read from the dialog because a Font has no colour.
					Key.SetValue("TitleFontColor" & iIndex, ColorTranslator.ToWin32(FontDialog1.Color))
					Key.SetValue("TitleFontSize" & iIndex, .Size)
				End With
			End If
		End With
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnBorder1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorder1.Click
		Dim f As frmBorder

		' The second argument is the 1-based title number, whereas this form's registry values use
		' indexes 0 to 2.
		f = New frmBorder(frmBorder.BorderFor.Title, 1)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnBorder2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorder2.Click
		Dim f As frmBorder

		f = New frmBorder(frmBorder.BorderFor.Title, 2)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnBorder3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorder3.Click
		Dim f As frmBorder

		f = New frmBorder(frmBorder.BorderFor.Title, 3)
		f.ShowDialog()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub cboTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTables.SelectedIndexChanged
		' During load sIncluded still holds the saved list, so both lists are rebuilt from it.
		' After load the target list is authoritative, and only the source list is refiltered
		' against it.
		If bLoading Then
			PopulateFieldList(CType(cboTables.SelectedIndex, FieldType), sIncluded)
		Else
			sIncluded = GetListOfFields()
			PopulateFieldList2(CType(cboTables.SelectedIndex, FieldType), sIncluded)
		End If
	End Sub
	'---------------------------------------------------------------------------
	Private Sub SelectComboNotSorted1_RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectComboNotSorted1.RemoveButton_Click
		' Removed fields must reappear in the source list, so the included string is rebuilt
		' before the source is refiltered.
		sIncluded = GetListOfFields()
		PopulateFieldList2(CType(cboTables.SelectedIndex, FieldType), sIncluded)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub SelectComboNotSorted1_RemoveAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectComboNotSorted1.RemoveAllButton_Click
		sIncluded = GetListOfFields()
		PopulateFieldList2(CType(cboTables.SelectedIndex, FieldType), sIncluded)
	End Sub
	'---------------------------------------------------------------------------
	Private Sub SelectComboNotSorted1_AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectComboNotSorted1.AddButton_Click
		' Adding only moves items between the lists; sIncluded is refreshed so the next refilter
		' excludes them.
		sIncluded = GetListOfFields()
	End Sub
	'---------------------------------------------------------------------------
	Private Sub SelectComboNotSorted1_AddAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectComboNotSorted1.AddAllButton_Click
		sIncluded = GetListOfFields()
	End Sub
	'---------------------------------------------------------------------------
	Private curTab As TabPage
	Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
		' Index 1 is the Fields tab, where the target list that the sort combos are built from may
		' have changed.
		If curTab Is TabControl1.TabPages(1) Then
			' We are switching from the Fields tab, repopulate comboboxes in other tabs
			Try
				If TypeOf cboSortOrder1.SelectedItem Is clsDBFieldDescriptorEx Then
					' Passing the current key keeps the selection if that field is still in the
					' target list; otherwise the combo falls back to _None.
					PopulateSortCombo(cboSortOrder1, cboSortOrder1.SelectedItem.TableName & "." & cboSortOrder1.SelectedItem.ColumnName)
				Else
					' Nothing makes PopulateSortCombo fall back to the current item's DisplayName.
					PopulateSortCombo(cboSortOrder1, Nothing)
				End If
				If TypeOf cboSortOrder2.SelectedItem Is clsDBFieldDescriptorEx Then
					PopulateSortCombo(cboSortOrder2, cboSortOrder2.SelectedItem.TableName & "." & cboSortOrder2.SelectedItem.ColumnName)
				Else
					PopulateSortCombo(cboSortOrder2, Nothing)
				End If
				If TypeOf cboSortOrder3.SelectedItem Is clsDBFieldDescriptorEx Then
					PopulateSortCombo(cboSortOrder3, cboSortOrder3.SelectedItem.TableName & "." & cboSortOrder3.SelectedItem.ColumnName)
				Else
					PopulateSortCombo(cboSortOrder3, Nothing)
				End If
			Catch ex As Exception
			End Try
		End If
		' Recorded after the check so the next change compares against this tab.
		curTab = TabControl1.SelectedTab
	End Sub
	'---------------------------------------------------------------------------
	Private Sub btnEmpty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmpty.Click
		Dim i, c As Integer

		' Adds an empty-column placeholder to the target list. c starts at 1 and counts the
		' placeholders already there, so the first one is cEmptyCol with no suffix, and with two
		' already present the new one is cEmptyCol followed by 3.
		c = 1
		For i = 0 To SelectComboNotSorted1.lstTarget.Items.Count - 1
			If SelectComboNotSorted1.lstTarget.Items(i).GetType.Name = "String" Then
				c = c + 1
			End If
		Next

		If c = 1 Then
			SelectComboNotSorted1.lstTarget.Items.Add(clsDBFieldDescriptorEx.cEmptyCol)
		Else
			SelectComboNotSorted1.lstTarget.Items.Add(clsDBFieldDescriptorEx.cEmptyCol & CStr(c))
		End If
	End Sub
End Class
