' Holds the settings of one export report, kept in an INI file, together with the Excel workbook
' it fills. LoadSettings reads the Settings section and builds an instance through the
' constructor. The constructor resolves each field name into a field object and records which
' table types occur. LoadSettings then copies the placement, filter and aggregation values, and
' Save writes them back. StartColumn and StartRow turn the placement into indices, parsing a
' stored cell reference when one exists and otherwise using the stored indices.
Imports Fenmelix.ACTExpo
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class ReportSettings

	Public Enum ReportType
		Unknown = 0
		Contact = 1
		Company = 2
		Group = 3
		Opportunity = 4
		Activity = 7
		History = 8
		ContactNotes = 11
		CompanyNotes = 12
		GroupNotes = 13
		OpportunityNotes = 14
	End Enum

	Public Property TopLeftCell As String
	Public Property Fields As New List(Of MultiTableField)
	Public Property FieldNames As New List(Of String)
	Public Property ReportPath As String
	Public Property ExcelFileInfo As IO.FileInfo
	Public Property DoNotRepeat As Boolean
	Public Property WorksheetIndex As Integer
	Public Property ContactFilterField As String
	Public Property ContactFilterValue As String
	Public Property NoteAggregationType As AggregationType
	Public Property TopLeftCellColumnIndex As Integer
	Public Property TopLeftCellRowIndex As Integer
	Public Property IncludeColumnLabels As Boolean

	''' <summary>
	''' One flag per table type value, indexed directly by the numeric TableType. ParseFieldNames
	''' sets a flag for each field that resolved, and ContainsFieldType reads it.
	''' </summary>
	Private _contains(9) As Boolean
	Private _tt As TableType

	Sub New(reportPath As String, excelFile As IO.FileInfo, fieldNames As List(Of String), tt As TableType)
		Me.ReportPath = reportPath
		ExcelFileInfo = excelFile
		Me.FieldNames = fieldNames
		_tt = tt
		' Runs last so that FieldNames is already assigned. Names that GetField cannot resolve are
		' left out of Fields but stay in FieldNames, which is what Save writes back.
		ParseFieldNames()
	End Sub

	ReadOnly Property Name
		Get
			Dim fi As New IO.FileInfo(ReportPath)
			Return fi.Name.Replace(fi.Extension, "")
		End Get
	End Property

	Shared Function GetExcelFilePath(reportPath As String) As String
		Dim fi As New IO.FileInfo(reportPath)
		Dim newFi = New IO.FileInfo(IO.Path.ChangeExtension(fi.FullName, ".xlsx"))
		' A .xlsx workbook wins over a .xlsm one with the same base name; Nothing is returned when
		' neither exists.
		If newFi.Exists Then Return newFi.FullName
		newFi = New IO.FileInfo(IO.Path.ChangeExtension(fi.FullName, ".xlsm"))
		If newFi.Exists Then Return newFi.FullName
		Return Nothing
	End Function

	Private Sub ParseFieldNames()
		For Each fieldName In FieldNames
			Dim new_field = ExportOperation.GetField(fieldName)
			If new_field IsNot Nothing Then
				Fields.Add(new_field)
				_contains(new_field.TableType) = True
			End If
		Next
	End Sub

	Public Sub Save()
		Dim ini As New Files.OldIniFile(ReportPath)

		ini.SetKeyValue("Settings", "Fields", Join(FieldNames.ToArray, ","))
		' Only the file name is kept; LoadSettings rebuilds the full path under the report folder
		' setting.
		ini.SetKeyValue("Settings", "ExcelFile", ExcelFileInfo.Name)
		ini.SetKeyValue("Settings", "WorksheetIndex", WorksheetIndex)
		ini.SetKeyValue("Settings", "TopLeftCellRowIndex", TopLeftCellRowIndex)
		ini.SetKeyValue("Settings", "TopLeftCellColumnIndex", TopLeftCellColumnIndex)
		' CInt(True) is -1 in Visual Basic, so Math.Abs stores 1 or 0, matching the "1" test in
		' LoadSettings.
		ini.SetKeyValue("Settings", "DoNotRepeat", Math.Abs(CInt(DoNotRepeat)))
		ini.SetKeyValue("Settings", "ContactFilterField", ContactFilterField)
		ini.SetKeyValue("Settings", "ContactFilterValue", ContactFilterValue)
		ini.SetKeyValue("Settings", "NoteAggregationType", NoteAggregationType)
		ini.SetKeyValue("Settings", "IncludeColumnLabels", Math.Abs(CInt(IncludeColumnLabels)))

		'remove old top left cell:
		ini.DeleteKey("Settings", "TopLeftCell")
	End Sub


	Function ContainsFieldType(tt As TableType) As Boolean
		Return _contains(tt)
	End Function


	''' <summary>
	''' A cell reference such as "AB5" gives (0 + 1) * 26 for A plus 1 for B, so 27. A reference with only
	''' one character, such as "C", throws on the second Substring. The exception is swallowed and
	''' the value already set (2) is returned.
	''' </summary>
	Function StartColumn() As Integer
		Dim startCol As Integer = 0

		' An empty TopLeftCell means the stored column index is used. Save deletes the TopLeftCell
		' key, so after a save and reload only the index form remains.
		If TopLeftCell = String.Empty Then
			Return TopLeftCellColumnIndex
		End If

		Try

			If TopLeftCell <> String.Empty Then
				'start column:
				Dim startColS As String = TopLeftCell.Substring(0, 1).ToUpper
				startCol = Asc(startColS) - 65
			End If


			'if top left cell is 2 digits then second character is column not row:
			Dim maybeRowchar = TopLeftCell.Substring(1, 1).ToUpper
			If Not IsNumeric(maybeRowchar) Then
				startCol = (startCol + 1) * 26 + Asc(maybeRowchar) - 65
			End If

		Catch ex As Exception

		End Try

		Return startCol
	End Function

	Function StartRow() As Integer
		Dim rowIndex As Integer = 0

		If TopLeftCell = String.Empty Then
			Return TopLeftCellRowIndex
		End If

		Try
			If TopLeftCell <> String.Empty Then
				If TopLeftCell.Length > 1 Then
					Dim maybeRow = TopLeftCell.Substring(1, 1)
					If IsNumeric(maybeRow) Then
						' For "C5" the second character is a digit, so the row is 5 - 1 = 4. For
						' "AB12" it is not, and the digits after the two letters give 12 - 1 = 11.
						' A one-character reference leaves the row at 0.
						rowIndex = CDbl(TopLeftCell.Substring(1)) - 1
					Else
						maybeRow = TopLeftCell.Substring(2, 1)
						If IsNumeric(maybeRow) Then
							rowIndex = CDbl(TopLeftCell.Substring(2)) - 1
						End If
					End If
				End If
			End If

		Catch ex As Exception

		End Try

		Return rowIndex
	End Function


	Shared Function LoadSettings(reportPath As String, tt As TableType) As ReportSettings
		Dim rs As ReportSettings = Nothing

		Dim fi As New IO.FileInfo(reportPath)
		' A missing file gives Nothing rather than default settings, so callers must check the
		' result.
		If fi.Exists Then
			Dim ini As New Files.OldIniFile(fi.FullName)
			Dim fieldsValue = ini.GetKeyValue("Settings", "Fields")

			Dim fieldNameList As New List(Of String)
			' Guarded because splitting an empty value would still yield one empty name.
			If fieldsValue <> String.Empty Then
				fieldNameList.AddRange(fieldsValue.Split(","))
			End If

			Dim filePath = IO.Path.Combine(Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.REPORT_FOLDER), ini.GetKeyValue("Settings", "ExcelFile"))
			rs = New ReportSettings(reportPath, New IO.FileInfo(filePath), fieldNameList, tt)
			rs.TopLeftCell = ini.GetKeyValue("Settings", "TopLeftCell")
			rs.TopLeftCellColumnIndex = ini.GetKeyValue("Settings", "TopLeftCellColumnIndex", "0")
			rs.TopLeftCellRowIndex = ini.GetKeyValue("Settings", "TopLeftCellRowIndex", "0")
			rs.WorksheetIndex = ini.GetKeyValue("Settings", "WorksheetIndex", "0")
			' Replaces the path passed to the constructor with the full path of the file actually
			' read.
			rs.ReportPath = fi.FullName

			rs.ContactFilterField = ini.GetKeyValue("Settings", "ContactFilterField")
			rs.ContactFilterValue = ini.GetKeyValue("Settings", "ContactFilterValue")
			rs.NoteAggregationType = ini.GetKeyValue("Settings", "NoteAggregationType", "0")

			If ini.GetKeyValue("Settings", "DoNotRepeat", "0") = "1" Then rs.DoNotRepeat = True
			If ini.GetKeyValue("Settings", "IncludeColumnLabels", "0") = "1" Then rs.IncludeColumnLabels = True

		End If
		Return rs
	End Function

	''' <summary>
	''' Table types without a listed extension return Nothing.
	''' </summary>
	Shared Function GetExtension(tt As TableType) As String

		Select Case tt
			Case TableType.Activity
				Return ".act"
			Case TableType.Contact
				Return ".cnt"
			Case TableType.Company
				Return ".cpy"
			Case TableType.History
				Return ".hst"
			Case TableType.Group
				Return ".grp"
			Case TableType.Opportunity
				Return ".opp"
			Case Else
				Return Nothing
		End Select

	End Function

	''' <summary>
	''' The filter counts as on whenever a field is named, whatever ContactFilterValue holds.
	''' </summary>
	Public Function IsContactFilterOn() As Boolean
		Return ContactFilterField <> String.Empty
	End Function

End Class
