' Builds a document file name from a per-table naming convention template read from
' NamingConvention.txt in the configured template folder. GetNewNameBasedOnNamingConvention first
' replaces [Table.Field] tokens with field values from the current contact, company, group or
' opportunity, or from the passed history Record. FinishGettingName then replaces [Variable]
' tokens such as date parts, AutoNumber and TemplateName, and evaluates text functions such as
' Left(...;n) from the rightmost call leftwards. With no convention, the template's core file name
' is returned unchanged. An error while resolving one token is swallowed, and that token stays in
' the text.
Imports System.IO
Imports System.Text.RegularExpressions

Imports Act.Framework.ComponentModel
Imports Act.UI.CustomControls

Imports ACTExpo = Fenmelix.ACTExpo
Imports ACTF = Fenmelix.ACTExpo.ACTFunctions

Module modNamingConventionTreatment

	''' <summary>
	''' Returns the finished name. Field tokens whose table prefix matches none of the four
	''' localized table names keep their brackets, and they contain a dot, so the later
	''' system-variable pass also leaves them as they are.
	''' </summary>
	Public Function GetNewNameBasedOnNamingConvention(ByVal Template As String, ByVal Table As ACTF.TableType, ByVal Record As Object, ByVal AutoNumber As String) As String

		Dim alFields As New ArrayList
		Dim sConvention As String
		Dim rk As New ACTExpo.FileInfoExt(Template)
		Dim i As Integer
		Dim aFieldObject As String()
		Dim sTemplateName As String = rk.CoreFileName

		' GetNamingConvention can return Nothing, and in VB Nothing compares equal to
		' String.Empty, so a missing folder or a read error takes the Else branch.
		sConvention = CStr(GetNamingConvention(Table))


		If sConvention <> String.Empty Then

			' Only bracketed tokens containing a dot come back, for example "Contact.First Name"
			' from "[Contact.First Name]".
			alFields = GetACTFieldsInBetweenBrackets(sConvention)

			For i = 0 To alFields.Count - 1
				If alFields(i).IndexOf(".") > -1 Then
					'Get the object and field
					aFieldObject = CType(alFields(i).split("."), String())

					Dim DBFieldDesc As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
					' The text before the first dot must equal the localized table name for one of
					' the cases to apply.
					Select Case aFieldObject(0)

						Case ACTF.GetLocalizedTableName(Plugin.ACTAPPL, ACTF.TableType.Contact)
							Try
								' Only the part between the first and second dot is checked for
								' "record manager", in any letter case.
								If aFieldObject(1).ToLower = "record manager" Then
									DBFieldDesc = Plugin.ACTAPPL.ActFramework.Contacts.GetRecordManagerFieldDescriptor
								Else
									For Each fld As Act.Framework.ComponentModel.DBFieldDescriptor In Plugin.ACTAPPL.ActFramework.Contacts.GetFieldDescriptors
										' Compares against everything after the first dot, so
										' display names that contain dots still match, for example
										' "Contact.A.B" looks up "A.B". When several descriptors
										' match, the last one wins.
										If fld.DisplayName = alFields(i).ToString.Substring(alFields(i).ToString.IndexOf(".", 0) + 1) Then
											DBFieldDesc = fld
										End If
									Next
								End If
								If Not DBFieldDesc Is Nothing Then
									Dim sFieldValue As String = Nothing

									If ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.Contact Then
										sFieldValue = DBFieldDesc.GetValue(Plugin.ACTAPPL.ApplicationState.CurrentContact)
									ElseIf ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.History Then
										If Not Record Is Nothing Then
											sFieldValue = DBFieldDesc.GetValue(Record).ToString
										Else
											sFieldValue = ""
										End If
									End If

									' In a view other than this table's or History, sFieldValue
									' stays Nothing and the token is removed.
									sConvention = sConvention.Replace("[" & alFields(i) & "]", sFieldValue)
								End If
							Catch ex As Exception
							End Try

						Case ACTF.GetLocalizedTableName(Plugin.ACTAPPL, ACTF.TableType.Company)
							Try
								If aFieldObject(1).ToLower = "record manager" Then
									DBFieldDesc = Plugin.ACTAPPL.ActFramework.Companies.GetRecordManagerFieldDescriptor
								Else
									For Each fld As Act.Framework.ComponentModel.DBFieldDescriptor In Plugin.ACTAPPL.ActFramework.Companies.GetFieldDescriptors
										If fld.DisplayName = alFields(i).ToString.Substring(alFields(i).ToString.IndexOf(".", 0) + 1) Then
											DBFieldDesc = fld
										End If
									Next
								End If
								If Not DBFieldDesc Is Nothing Then
									Dim sFieldValue As String = Nothing

									If ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.Company Then
										sFieldValue = DBFieldDesc.GetValue(Plugin.ACTAPPL.ApplicationState.CurrentCompany)
									ElseIf ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.History Then
										If Not Record Is Nothing Then
											sFieldValue = DBFieldDesc.GetValue(Record).ToString
										Else
											sFieldValue = ""
										End If
									End If

									sConvention = sConvention.Replace("[" & alFields(i) & "]", sFieldValue)
								End If
							Catch ex As Exception
							End Try

						Case ACTF.GetLocalizedTableName(Plugin.ACTAPPL, ACTF.TableType.Group)
							Try
								If aFieldObject(1).ToLower = "record manager" Then
									DBFieldDesc = Plugin.ACTAPPL.ActFramework.Groups.GetRecordManagerFieldDescriptor
								Else
									For Each fld As Act.Framework.ComponentModel.DBFieldDescriptor In Plugin.ACTAPPL.ActFramework.Groups.GetFieldDescriptors
										If fld.DisplayName = alFields(i).ToString.Substring(alFields(i).ToString.IndexOf(".", 0) + 1) Then
											DBFieldDesc = fld
										End If
									Next
								End If
								If Not DBFieldDesc Is Nothing Then
									Dim sFieldValue As String = Nothing

									If ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.Group Then
										sFieldValue = DBFieldDesc.GetValue(Plugin.ACTAPPL.ApplicationState.CurrentGroup)
									ElseIf ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.History Then
										If Not Record Is Nothing Then
											sFieldValue = DBFieldDesc.GetValue(Record).ToString
										Else
											sFieldValue = ""
										End If
									End If

									sConvention = sConvention.Replace("[" & alFields(i) & "]", sFieldValue)
								End If
							Catch ex As Exception
							End Try

						Case ACTF.GetLocalizedTableName(Plugin.ACTAPPL, ACTF.TableType.Opportunity)
							Try
								If aFieldObject(1).ToLower = "record manager" Then
									DBFieldDesc = Plugin.ACTAPPL.ActFramework.Opportunities.GetRecordManagerFieldDescriptor
								Else
									For Each fld As Act.Framework.ComponentModel.DBFieldDescriptor In Plugin.ACTAPPL.ActFramework.Opportunities.GetFieldDescriptors
										If fld.DisplayName = alFields(i).ToString.Substring(alFields(i).ToString.IndexOf(".", 0) + 1) Then
											DBFieldDesc = fld
										End If
									Next
								End If
								If Not DBFieldDesc Is Nothing Then
									' The opportunity is held in shared state on modExcel. It is
									' filled from the current record only in History view and only
									' when it is still empty. This module never clears it, so the
									' same opportunity is used for later tokens and later calls.
									If modExcel.OppToBeUsedForNamingConvention Is Nothing AndAlso ACTF.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.History Then
										modExcel.OppToBeUsedForNamingConvention = CType(ACTF.GetCurrentRecord(Plugin.ACTAPPL), Act.Framework.Opportunities.Opportunity)
									End If

									Dim sFieldValue As String = ""


									If Not modExcel.OppToBeUsedForNamingConvention Is Nothing Then
										sFieldValue = DBFieldDesc.GetValue(modExcel.OppToBeUsedForNamingConvention)
									End If


									sConvention = sConvention.Replace("[" & alFields(i) & "]", sFieldValue)
								Else
									' Unlike the other tables, an opportunity field that is not
									' found shows a message box instead of silently leaving the
									' token.
									MsgBox("Field not found")
								End If
							Catch ex As Exception
							End Try
					End Select

				End If
			Next
			' Field tokens are resolved first, so system variables and functions can work on the
			' substituted field values.
			Return FinishGettingName(sConvention, sTemplateName, AutoNumber)
		Else
			Return sTemplateName
		End If

	End Function


	''' <summary>
	''' Reads the convention for Table from the NamingConvention section of NamingConvention.txt,
	''' using the enum name (such as "Contact") as the key. It returns Nothing if the template
	''' folder does not exist or any step throws.
	''' </summary>
	Private Function GetNamingConvention(ByVal Table As ACTF.TableType)
		Dim di As DirectoryInfo
		Dim sDirectory As String
		Dim objIniFile As ACTExpo.Files.OldIniFile
		Dim sNamingConvention As String
		Dim aLocation As ACTExpo.ApplicationSettings.Location

		sDirectory = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.TEMPLATE_FOLDER, aLocation)

		Try
			di = New System.IO.DirectoryInfo(sDirectory)

			If di.Exists Then
				sNamingConvention = sDirectory & "\NamingConvention.txt"
				objIniFile = New ACTExpo.Files.OldIniFile(sNamingConvention)
				' "[TemplateName]" is passed as the default value to GetKeyValue.
				GetNamingConvention = objIniFile.GetKeyValue("NamingConvention", Table.ToString(), "[TemplateName]")
			Else
				Return Nothing
			End If

		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	Private Function FinishGettingName(ByVal Convention As String, ByVal TemplateName As String, ByVal AutoNumber As String) As String
		Dim alSysVar As New ArrayList
		Dim sFunctionName As String
		Dim lFunctCoord As New SortedList
		Dim i As Integer
		Dim sSystemVariableValue As String
		Dim sArgs As String
		Dim aArgs() As String
		Dim iIndex As Integer
		Dim sFunctionReturn As String

		' Substitutes the variables before the functions run, so a function argument can contain a
		' variable, as in Left([TemplateName];3).
		alSysVar = GetSystemVariablesInBetweenBrackets(Convention)
		If alSysVar.Count > 0 Then
			For i = 0 To alSysVar.Count - 1
				sSystemVariableValue = GetSystemVariables(alSysVar(i), TemplateName, AutoNumber)
				Convention = Convention.Replace("[" & alSysVar(i) & "]", sSystemVariableValue)
			Next
		End If

		lFunctCoord = GetFunctions(Convention)
		If Not lFunctCoord Is Nothing Then
			If lFunctCoord.Count > 0 Then
				' Calls are evaluated from the highest start position down. Rewriting text to the
				' right therefore never shifts earlier keys, and inner nested calls are resolved
				' before outer ones: "Ucase(Left(abc;2))" first becomes "Ucase(ab)" and then "AB".
				For i = lFunctCoord.Count - 1 To 0 Step -1
					iIndex = CType(lFunctCoord.GetKey(i), Integer)
					Try
						sFunctionName = CType(lFunctCoord.GetByIndex(i), String)
						' For "Left(ABC;2)" at index 0, this reads from index 4 (the "(") up to
						' the first ")", giving "ABC;2".
						sArgs = GetAllArgs(Convention, iIndex + sFunctionName.Length)
						' Arguments are split on ";" only. They are not trimmed, so spaces stay
						' part of each value.
						aArgs = sArgs.Split(CType(";", Char()))
						sFunctionReturn = CType(GetValue(sFunctionName, aArgs), String)
						' Removes name plus arguments plus both parentheses: 4+5+2 = 11
						' characters, "Left(ABC;2)", which becomes "AB". String.Replace also
						' rewrites any identical call elsewhere in the text.
						Convention = Convention.Replace(Convention.Substring(iIndex, sFunctionName.Length + sArgs.Length + 2), sFunctionReturn)
					Catch ex As Exception
					End Try

				Next
			End If
		End If

		Return Convention

	End Function

	''' <summary>
	''' Unknown names, and the empty name from "[]", return Nothing, and the caller's Replace then
	''' removes the token. Time and date parts come from Now each time they are used.
	''' </summary>
	Private Function GetSystemVariables(ByVal Variable As String, ByVal TemplateName As String, ByVal AutoNumber As String) As String
		Select Case Variable
			Case "Time"
				Return Format(Now, "Short time")
			Case "Day"
				Return Format(DateAndTime.Day(Now), "00")
			Case "Month"
				Return Format(DateAndTime.Month(Now), "00")
			Case "Monthname"
				Return MonthName(Month(Now))
			Case "Year"
				Return CStr(Year(Now))
			Case "Hour"
				Return Format(Hour(Now), "00")
			Case "Minute"
				Return Format(Minute(Now), "00")
			Case "Second"
				Return Format(Second(Now), "00")
			Case "AutoNumber"
				Return AutoNumber
			Case "TemplateName"
				Return TemplateName
			Case Else
				Return Nothing
		End Select
	End Function

	''' <summary>
	''' Maps each start index to a function name. The name is matched case-insensitively and counts
	''' only when "(" follows it directly.
	''' </summary>
	Private Function GetFunctions(ByVal Syntax As String) As SortedList
		Dim i As Integer
		Dim UserFct(9) As String
		Dim FctList As New SortedList
		Dim pos As Integer

		UserFct(0) = "Mid"
		UserFct(1) = "Ucase"
		UserFct(2) = "Lcase"
		UserFct(3) = "Trim"
		UserFct(4) = "Ltrim"
		UserFct(5) = "Rtrim"
		UserFct(6) = "Space"
		UserFct(7) = "Left"
		UserFct(8) = "Right"
		UserFct(9) = "Initials"

		For i = 0 To UserFct.GetUpperBound(0)
			pos = 0
			Do
				pos = LCase(Syntax).IndexOf(LCase(UserFct(i)), pos)
				If pos <> -1 Then
					pos += UserFct(i).Length
					If Syntax.Length > pos Then
						' Skips a "Trim" that is preceded by "l" or "r", so "Ltrim(" and "Rtrim("
						' are not also registered as "Trim(" one position later.
						If Syntax.Substring(pos, 1) = "(" AndAlso Not (UserFct(i) = "Trim" AndAlso pos > 4 AndAlso "lr".Contains(LCase(Syntax.Substring(pos - 5, 1)))) Then FctList.Add((pos - UserFct(i).Length), UserFct(i))
					Else
						' A function name at the very end of the text makes the whole result
						' Nothing, and FinishGettingName then evaluates no functions at all.
						Return Nothing
					End If
				End If
			Loop While pos <> -1
		Next i

		Return FctList
	End Function

	''' <summary>
	''' Returns the text between the "(" at iStartPos and the next ")". It returns Nothing if there
	''' is no ")", and the Split call in the caller then throws, so that call stays unevaluated.
	''' </summary>
	Private Function GetAllArgs(ByVal Syntax As String, ByVal iStartPos As Integer) As String
		Dim iStartFct As Integer = Syntax.IndexOf(")", iStartPos + 1)
		If iStartFct > -1 Then
			Return Syntax.Substring(iStartPos + 1, iStartFct - iStartPos - 1)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Each function checks its argument count through GetUpperBound, which is count minus one. Any
	''' wrong count, non-numeric argument or unknown name yields "".
	''' </summary>
	Private Function GetValue(ByVal fn As String, ByVal arg() As String)
		Select Case LCase(fn)
			Case "mid"
				' Requires three arguments. For example, Mid(Hello;2;3) returns "ell" using Mid's
				' 1-based start.
				If arg.GetUpperBound(0) = 2 AndAlso IsNumeric(arg(1)) AndAlso IsNumeric(arg(2)) Then
					Return Mid(arg(0), CType(arg(1), Integer), CType(arg(2), Integer))
				Else
					Return ""
				End If
			Case "ucase"
				If arg.GetUpperBound(0) = 0 Then
					Return UCase(arg(0))
				Else
					Return ""
				End If
			Case "lcase"
				If arg.GetUpperBound(0) = 0 Then
					Return LCase(arg(0))
				Else
					Return ""
				End If
			Case "trim"
				If arg.GetUpperBound(0) = 0 Then
					Return Trim(arg(0))
				Else
					Return ""
				End If
			Case "ltrim"
				If arg.GetUpperBound(0) = 0 Then
					Return LTrim(arg(0))
				Else
					Return ""
				End If
			Case "rtrim"
				If arg.GetUpperBound(0) = 0 Then
					Return RTrim(arg(0))
				Else
					Return ""
				End If
			Case "space"
				If arg.GetUpperBound(0) = 0 AndAlso IsNumeric(arg(0)) Then
					Return Space(CType(arg(0), Integer))
				Else
					Return ""
				End If
			Case "left"
				If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) Then
					' If n is larger than the text, the whole text is returned, so Left(ab;5)
					' gives "ab". Right also returns "" for empty text.
					If arg(0).Length >= CDbl(arg(1)) Then
						Return Left(arg(0), CType(arg(1), Integer))
					Else
						Return arg(0)
					End If
				Else
					Return ""
				End If
			Case "right"
				If arg.GetUpperBound(0) = 1 AndAlso IsNumeric(arg(1)) AndAlso arg(0) <> String.Empty Then
					If arg(0).Length >= CDbl(arg(1)) Then
						Return Right(arg(0), CType(arg(1), Integer))
					Else
						Return arg(0)
					End If
				Else
					Return ""
				End If
			Case "initials"
				If arg.GetUpperBound(0) = 0 Then
					Return GetInitials(arg(0))
				Else
					Return ""
				End If
			Case Else
				Return ""
		End Select

	End Function

	''' <summary>
	''' Removes double quotes, splits on single spaces and joins the uppercased first letter of each
	''' piece, so "new york" gives "NY". Empty pieces from double spaces add nothing.
	''' </summary>
	Private Function GetInitials(ByVal str As String)
		Dim res() As String
		Dim ret As String
		Dim i As Integer

		str = str.Replace("""", "")
		res = Split(str, " ", , CompareMethod.Binary) ' On declare dans un tableau les différents éléments
		ret = ""
		For i = 0 To res.GetUpperBound(0)
			ret &= UCase(Left(res(i), 1))
		Next
		Return ret
	End Function

	Public Function GetSystemVariablesInBetweenBrackets(ByVal sExpression As String) As ArrayList
		' Matches only brackets holding word characters, so field tokens with dots or spaces are
		' never treated as system variables.
		Dim regex As New Regex("\[{1}\w*\]{1}")
		Dim alResult As New ArrayList
		Dim i As Integer

		Dim matchColl As MatchCollection = regex.Matches(sExpression)

		For i = 0 To matchColl.Count - 1
			alResult.Add(matchColl(i).ToString.Replace("[", "").Replace("]", ""))
		Next
		Return alResult

	End Function

	Public Function GetACTFieldsInBetweenBrackets(ByVal sExpression As String) As ArrayList
		' Matches any bracketed text without a "]" inside, then keeps only the matches that
		' contain a dot.
		Dim regex As New Regex("\[{1}[^\]]*\]{1}")
		Dim alResult As New ArrayList
		Dim i As Integer

		Dim matchColl As MatchCollection = regex.Matches(sExpression)

		For i = 0 To matchColl.Count - 1
			If matchColl(i).ToString.IndexOf(".") > -1 Then
				alResult.Add(matchColl(i).ToString.Replace("[", "").Replace("]", ""))
			End If
		Next
		Return alResult

	End Function

End Module
