' Loads a database's coloring rules from an XML file and provides the helpers that apply them to
' grids. The file path comes from a registry value plus the data-path setting. Each grid group is
' mapped to a table type through its name, and a rule's colors become a grid cell style. A
' column's .NET type picks a DataTypeEnum, which then decides how compareValue and
' ConvertValueToString treat cell values against rule operands. UpdateAllComboBoxes walks every
' view's grid groups of one table type and repopulates their rule selectors, carrying a selected
' rule across a rename.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Windows
Imports Fenmelix.ActApp
Imports Microsoft.Win32
Imports System.IO
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports Act.Framework.Groups
Imports Act.Framework.Companies
Imports Act.Framework.Lookups

Public Class RuleManager


#Region "Enums"
	''' <summary>
	''' The datatype of the fields.
	''' </summary>
	Public Enum DataTypeEnum
		[String]
		[Date]
		[Time]
		''' <summary>
		''' Covers both Int32 and Decimal columns, as chosen in GetColumnType.
		''' </summary>
		[Decimal]
		Image
	End Enum
#End Region

#Region "Methods"

	''' <summary>
	''' Returns the DatabaseRules created at the start unless a rule file exists and deserializes,
	''' so a missing file or any read error yields an empty rule set rather than an exception.
	''' </summary>
	Public Overloads Shared Function LoadDatabaseRules() As DatabaseRules

		Dim zRuleFile As String
		Dim bDeleteTempFile As Boolean
		Dim rules As New DatabaseRules
		Dim zTempFilename As String
		Dim objStream As StreamReader = Nothing
		' The file's XML root must match DatabaseRules or deserialization fails and the empty set
		' is returned.
		Dim xmlSerializer As New XmlSerializer(GetType(DatabaseRules))

		zRuleFile = GetDatabaseRuleFilename()

		If File.Exists(zRuleFile) Then

			' When no temp copy is made, the original rule file is read directly and is not
			' deleted afterwards.
			zTempFilename = Windows.CopyFileToTempFile(zRuleFile)

			If zTempFilename IsNot Nothing Then
				zRuleFile = zTempFilename
				' This flag confines the deletion below to the temp copy, so the real rule file is
				' never removed.
				bDeleteTempFile = True
			End If

			Try
				'  Now make a Datastream...
				objStream = New StreamReader(zRuleFile)
			Catch ex As Exception
			End Try

			' A deserialization error is swallowed here, leaving rules as the empty instance.
			Try
				rules = CType(xmlSerializer.Deserialize(objStream), DatabaseRules)
			Catch ex As Exception
			End Try

			' Close and delete share one Try, so an exception from Close skips the deletion and
			' leaves the temp copy on disk.
			Try
				objStream.Close()

				If bDeleteTempFile Then
					File.Delete(zRuleFile)
				End If


			Catch ex As Exception

			End Try

		End If

		Return rules

	End Function

	''' <summary>
	''' Builds "&lt;data path&gt;\&lt;database name&gt;_Rules.set". For example, database name Sales
	''' with data path D:\Data gives D:\Data\Sales_Rules.set.
	''' </summary>
	Public Overloads Shared Function GetDatabaseRuleFilename() As String
		Dim zRuleFile As String
		Dim zDatabasename As String
		Dim zDataPath As String

		zRuleFile = Nothing

		Dim subKey As RegistryKey
		' CreateSubKey opens the key or creates it, so the read below works on first run. The
		' value is named after the core database name, and that same name is the default when the
		' value is absent.
		subKey = Registry.CurrentUser.CreateSubKey(ThisAddon.RegistryKey & "\Application")


		'Get current database name
		zDatabasename = CType(subKey.GetValue(ACTFunctions.GetCoreDatabaseName(ACTAPPL), ACTFunctions.GetCoreDatabaseName(ACTAPPL)), String)
		subKey.Close()
		zDataPath = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.DATAPATH)
		zRuleFile = System.IO.Path.Combine(zDataPath, String.Format("{0}_Rules.set", zDatabasename))

		Return zRuleFile
	End Function

	''' <summary>
	''' Matching is on group.Name against enum member names; a name that matches no case returns the
	''' zero value of TableTypeEnum.
	''' </summary>
	Public Overloads Shared Function GetTableFromGridGroup(group As GridGroup) As ColoringRule.TableTypeEnum
		Dim type As ColoringRule.TableTypeEnum
		Select Case group.Name
			Case SchemeManager.ListviewsEnum.ContactListView.ToString, SchemeManager.CompanyGroupTabsEnum.contactsTab.ToString
				type = ColoringRule.TableTypeEnum.Contact
			Case SchemeManager.ListviewsEnum.CompanyListView.ToString
				type = ColoringRule.TableTypeEnum.Company
			Case SchemeManager.ListviewsEnum.OpportunityListView.ToString, SchemeManager.ContactTabsEnum.opportunityTab.ToString, SchemeManager.CompanyGroupTabsEnum.opportunityTab.ToString, SchemeManager.CompanyGroupTabsEnum.opportunityTab.ToString
				type = ColoringRule.TableTypeEnum.Opportunity
			Case SchemeManager.ContactTabsEnum.activitiesTab.ToString, SchemeManager.CompanyGroupTabsEnum.activitiesTab.ToString, SchemeManager.OppTabsEnum.activitiesTab.ToString, SchemeManager.ListviewsEnum.TaskView.ToString
				type = ColoringRule.TableTypeEnum.Activity
			Case SchemeManager.ListviewsEnum.HistoriesView.ToString, SchemeManager.ContactTabsEnum.historyTab.ToString, SchemeManager.CompanyGroupTabsEnum.historyTab.ToString, SchemeManager.OppTabsEnum.historyTab.ToString
				type = ColoringRule.TableTypeEnum.History
			Case SchemeManager.ContactTabsEnum.notesTab.ToString, SchemeManager.CompanyGroupTabsEnum.notesTab.ToString, SchemeManager.OppTabsEnum.notesTab.ToString
				type = ColoringRule.TableTypeEnum.Note
			Case SchemeManager.ContactTabsEnum.libraryTab.ToString, SchemeManager.CompanyGroupTabsEnum.libraryTab.ToString, SchemeManager.OppTabsEnum.libraryTab.ToString
				type = ColoringRule.TableTypeEnum.Library
			Case SchemeManager.ContactTabsEnum.secondaryTab.ToString
				type = ColoringRule.TableTypeEnum.SecondaryContact
			Case SchemeManager.ContactTabsEnum.contactAssociationTab.ToString
				type = ColoringRule.TableTypeEnum.Relationship
			Case SchemeManager.OppTabsEnum.productsTab.ToString
				type = ColoringRule.TableTypeEnum.Product
			' The groups tab is resolved by the grid's data source type; any other source leaves
			' the zero value.
			Case SchemeManager.ContactTabsEnum.groupsTab.ToString, CompanyTabEnumeration.Groups
				If TypeOf group.Grid.datasource Is GroupList Then
					type = ColoringRule.TableTypeEnum.Group
				ElseIf TypeOf group.Grid.datasource Is CompanyList Then
					type = ColoringRule.TableTypeEnum.Company
				End If
		End Select

		Return type
	End Function

	''' <summary>
	''' Registers a style under the rule's name in the grid's style collection, taking colors from
	''' the rule and font and borders from the grid and its current scheme.
	''' </summary>
	Public Shared Function GetRuleStyle(group As GridGroup, rule As Rule)
		Dim style As CellStyle = group.Grid.Styles.Add(rule.Name)
		style.ForeColor = rule.ForeColor
		style.BackColor = rule.BackColor
		style.Font = group.Grid.Font
		If group.CurrentScheme IsNot Nothing Then
			style.Border.Direction = group.CurrentScheme.BorderDirection
			style.Border.Style = group.CurrentScheme.BorderStyle
			' A transparent scheme border is replaced by the cell's back color, so a rule with a
			' red background gets red borders.
			If group.CurrentScheme.BorderColor <> Color.Transparent Then
				style.Border.Color = group.CurrentScheme.BorderColor
			Else
				style.Border.Color = style.BackColor
			End If
		End If
		Return style
	End Function

	''' <summary>
	''' Decides by the column type's full name; a column with no DataType or an unlisted type counts
	''' as String.
	''' </summary>
	Public Shared Function GetColumnType(column As Column) As DataTypeEnum

		Dim zDataTypeName As String
		Dim DataType As DataTypeEnum = DataTypeEnum.String


		If column.DataType IsNot Nothing Then

			zDataTypeName = column.DataType.FullName

			Select Case zDataTypeName

				Case "System.String"
					DataType = DataTypeEnum.String

				Case "System.DateTime"

					' A DateTime column whose Format equals the current UI culture's short time
					' pattern (such as "h:mm tt" in en-US) is a Time column; every other format
					' makes it a Date.
					If column.Format = System.Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortTimePattern Then
						DataType = DataTypeEnum.Time
					Else
						DataType = DataTypeEnum.Date
					End If

				Case "System.Int32"
					DataType = DataTypeEnum.Decimal

				Case "System.Decimal"
					DataType = DataTypeEnum.Decimal

				Case "System.Drawing.Image"
					DataType = DataTypeEnum.Image

			End Select


		End If

		Return DataType

	End Function

	''' <summary>
	''' compare is the rule operand as text, converted to the column's type. For Image, or an
	''' operator with no case, control falls off the end and the function returns False.
	''' </summary>
	Public Shared Function compareValue(value As Object, compare As String, dataType As RuleManager.DataTypeEnum, fieldOperator As OperatorEnum) As Boolean
		Select Case dataType
			Case RuleManager.DataTypeEnum.Date
				' Both sides drop their time part, so 5 March 14:00 equals a rule operand of 5
				' March.
				Dim vDate As Date = CType(compare, Date).Date
				Select Case fieldOperator
					Case OperatorEnum.Greater
						Return CType(value, Date).Date > vDate
					Case OperatorEnum.GreaterEqual
						Return CType(value, Date).Date >= vDate
					Case OperatorEnum.Less
						Return CType(value, Date).Date < vDate
					Case OperatorEnum.LessEqual
						Return CType(value, Date).Date <= vDate
					Case OperatorEnum.Equal
						Return CType(value, Date).Date = vDate
					Case OperatorEnum.NotEqual
						Return CType(value, Date).Date <> vDate
				End Select
			Case RuleManager.DataTypeEnum.Time
				' The orderings round-trip the value through its short time string, dropping
				' seconds (9:05:30 becomes 9:05). Equal and NotEqual compare that string to
				' compare directly, so the operand must be written in the same short time format.
				Select Case fieldOperator
					Case OperatorEnum.Greater
						' Ordering compares the short-time values as times of day.
						Return CType(CType(value, Date).ToShortTimeString, Date).TimeOfDay > CType(compare, Date).TimeOfDay
					Case OperatorEnum.GreaterEqual
						Return CType(CType(value, Date).ToShortTimeString, Date).TimeOfDay >= CType(compare, Date).TimeOfDay
					Case OperatorEnum.Less
						Return CType(CType(value, Date).ToShortTimeString, Date).TimeOfDay < CType(compare, Date).TimeOfDay
					Case OperatorEnum.LessEqual
						Return CType(CType(value, Date).ToShortTimeString, Date).TimeOfDay <= CType(compare, Date).TimeOfDay
					Case OperatorEnum.Equal
						Return CType(value, Date).ToShortTimeString = compare
					Case OperatorEnum.NotEqual
						Return CType(value, Date).ToShortTimeString <> compare
				End Select
			Case RuleManager.DataTypeEnum.String
				Select Case fieldOperator
					Case OperatorEnum.Greater
						' The orderings compare the strings without case folding, while Equal and
						' NotEqual lowercase both sides, so "ABC" equals "abc".
						Return value.ToString > compare
					Case OperatorEnum.GreaterEqual
						Return value.ToString >= compare
					Case OperatorEnum.Less
						Return value.ToString < compare
					Case OperatorEnum.LessEqual
						Return value.ToString <= compare
					Case OperatorEnum.Equal
						Return value.ToString.ToLower = compare.ToLower
					Case OperatorEnum.NotEqual
						Return value.ToString.ToLower <> compare.ToLower
				End Select
			Case RuleManager.DataTypeEnum.Decimal
				' Val reads leading numeric characters, so "12abc" becomes 12 and "abc" becomes 0.
				' Its Double result is then compared late-bound with the Decimal operand.
				If TypeOf (value) Is String Then value = Val(value)
				Dim vDec As Decimal = CType(compare, Decimal)
				Select Case fieldOperator
					Case OperatorEnum.Greater
						Return value > vDec
					Case OperatorEnum.GreaterEqual
						Return value >= vDec
					Case OperatorEnum.Less
						Return value < vDec
					Case OperatorEnum.LessEqual
						Return value <= vDec
					Case OperatorEnum.Equal
						Return value = vDec
					Case OperatorEnum.NotEqual
						Return value <> vDec
				End Select
		End Select
	End Function

	''' <summary>
	''' Returns Nothing for Decimal columns, for a Date whose year is 1 and for a missing image. An
	''' image value becomes the placeholder "image", not its content.
	''' </summary>
	Public Shared Function ConvertValueToString(val As Object, dataType As RuleManager.DataTypeEnum) As String
		Dim value As String = Nothing
		Select Case dataType
			Case RuleManager.DataTypeEnum.Date
				' A year-1 date is the Date default value, so it is treated as blank.
				If CType(val, Date).Year <> 1 Then
					value = CType(val, Date).ToString()
				End If
			Case RuleManager.DataTypeEnum.Time
				value = CType(val, Date).ToShortTimeString
			Case RuleManager.DataTypeEnum.String
				value = val.ToString
			Case RuleManager.DataTypeEnum.Image
				If val IsNot Nothing Then
					value = "image"
				End If
		End Select
		Return value
	End Function

	''' <summary>
	''' Updates the table rule comboboxes in all views for a specific Table type.
	''' </summary>
	''' <param name="tableType">The tableType of the comboboxes to update.</param>
	''' <param name="newRuleDisplayName">Any new ruleName to be added.</param>
	''' <param name="editedRuleDisplayName">Any ruleName to be renamed.</param>
	Public Shared Sub UpdateAllComboBoxes(tableType As ColoringRule.TableTypeEnum,
	                                      Optional newRuleDisplayName As String = Nothing,
	                                      Optional editedRuleDisplayName As String = Nothing)
		'Update all views.
		For Each view As ViewWithGrid In Plugin.ViewsWithGrid
			If view IsNot Nothing Then
				'Update all Tables.
				For Each groupDictionary As KeyValuePair(Of String, GridGroup) In view.GridGroupDictionary
					Dim group As GridGroup = groupDictionary.Value
					If RuleManager.GetTableFromGridGroup(group) = tableType Then
						'Only update the comboboxes for a certain Table type.
						Dim selectedItemDisplayName As String = Nothing
						Dim renameComboBoxItem As Boolean = False
						' Only non-string selections are remembered, since the code reads
						' DisplayName from rule items and not from plain text entries.
						If group.ToolstripComboBox.SelectedItem IsNot Nothing AndAlso Not TypeOf group.ToolstripComboBox.SelectedItem Is String Then
							'Mem the comboboxItem.
							selectedItemDisplayName = group.ToolstripComboBox.SelectedItem.DisplayName

							' When the selected rule is the one being edited, the repopulate call
							' is told to rename it so the selection survives.
							If selectedItemDisplayName = editedRuleDisplayName Then
								'Find the ComboBoxItem and update the name.
								renameComboBoxItem = True
								' In VB, Nothing equals String.Empty here, so an omitted new name
								' keeps the old display name while the rename flag stays set.
								If newRuleDisplayName <> String.Empty Then
									selectedItemDisplayName = newRuleDisplayName
								End If
							End If
						End If
						'Populate the combobox.
						view.PopulateToolstripComboBox(group, selectedItemDisplayName, renameComboBoxItem)
					End If
				Next
			End If
		Next
	End Sub

#End Region

End Class
