' Shared helpers that read field metadata from the Act framework and turn arbitrary values into
' the form a field expects. isMultiSelect, isLimitToList and GetOleFieldName query the
' TBL_SYSCOLUMN, TBL_PICKLIST_SYSCOLUMN and TBL_SYSTABLE tables. Each opens its own session
' through a new DirectAccess.ACTConnection, matches on the descriptor's TableName and ColumnName,
' and closes everything in Finally, so no state is shared between calls. The display-name lookups
' collect descriptors for the chosen table type and return the first case-insensitive match. The
' FormatValueForWritingToField family switches on the field's ACTFieldType code: the first returns
' text, while FormatValueForWritingToField1 and FormatValueForWritingToField2 return typed values.
' WriteStringWithTruncate writes through the descriptor's SetValue.
Imports System.Collections.Generic
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports Database = Act.Framework.Database

Namespace ACTExpo
''' <summary>
''' Class to wrapper some functions to manage fields
''' </summary>
''' <remarks></remarks>
Public Class FieldManager

    ''' <summary>
    ''' Check if it's a picklist multiselect
    ''' </summary>
    ''' <param name="f">Field descriptor to check</param>
    ''' <param name="tt">Table</param>
    ''' <returns>return true if the field is a picklist multiselect, else false</returns>
    ''' <remarks></remarks>
    Public Shared Function isMultiSelect(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal tt As ACTFunctions.TableType) As Boolean
        ' When f is Nothing no query runs and the function ends without a Return, so the Boolean
        ' result is False. The same False comes back when the query throws, because the empty
        ' Catch falls through to End Function.
        If IsNothing(f) = False Then
            Dim cmd As New System.Data.SqlClient.SqlCommand
            Dim con As New DirectAccess.ACTConnection
            Dim dr As SqlDataReader = Nothing
            Try
                ' Each call opens its own session and closes it in the Finally block below, so no
                ' connection is shared between calls or kept open afterwards.
                cmd.Connection = con.StartSession(Act.UI.ActApplication.Instance)
                ' Rows come back only when the column belongs to a pick list flagged as
                ' multi-select. The selected columns are never read; only whether any row exists
                ' matters. Both the table name and the column name must match, so a same-named
                ' column in another table does not count.
                cmd.CommandText = "SELECT TBL_SYSCOLUMN.COLUMNID, TBL_SYSTABLE.TABLENAME, COLUMNNAME, TBL_SYSCOLUMN.DISPLAYNAME," & _
                                  "TBL_PICKLIST_SYSCOLUMN.ISMULTISELECT " & _
                                  "FROM TBL_SYSCOLUMN INNER JOIN TBL_PICKLIST_SYSCOLUMN ON TBL_SYSCOLUMN.COLUMNID=TBL_PICKLIST_SYSCOLUMN.COLUMNID" & _
                                  " INNER JOIN TBL_SYSTABLE ON TBL_SYSCOLUMN.TABLEID=TBL_SYSTABLE.TABLEID " & _
                                  "WHERE     (TBL_PICKLIST_SYSCOLUMN.ISMULTISELECT = 1) AND (TBL_SYSTABLE.TABLENAME = @TABLENAME) AND (TBL_SYSCOLUMN.COLUMNNAME = @COLUMNNAME)"
                cmd.Parameters.AddWithValue("@TABLENAME", f.TableName)
                cmd.Parameters.AddWithValue("@COLUMNNAME", f.ColumnName)
                dr = cmd.ExecuteReader()
                ' HasRows is evaluated before the Finally block runs, so the reader is closed only
                ' after the result has been taken.
                Return dr.HasRows
            Catch ex As Exception

            Finally
                ' If StartSession or ExecuteReader threw, dr is still Nothing and Close raises an
                ' exception. This inner Try absorbs it, so CloseConexion below still runs.
                Try
                    dr.Close()
                Catch ex As Exception
                End Try
                If con IsNot Nothing Then
                    con.CloseConexion()
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Check if it's a picklist "Limit to list"
    ''' </summary>
    ''' <param name="f">Field descriptor to check</param>
    ''' <param name="tt">Table</param>
    ''' <returns>return true if the field is a picklist "Limit to list", else false</returns>
    ''' <remarks></remarks>
    Public Shared Function isLimitToList(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal tt As ACTFunctions.TableType) As Boolean
        ' Same pattern as isMultiSelect, but the query keeps only rows with ISLIMITTOLIST = 1. A
        ' Nothing descriptor, a missing row or any exception all give False.
        If IsNothing(f) = False Then
            Dim cmd As New System.Data.SqlClient.SqlCommand
            Dim con As New DirectAccess.ACTConnection
            Dim dr As SqlDataReader = Nothing
            Try
                cmd.Connection = con.StartSession(Act.UI.ActApplication.Instance)
                cmd.CommandText = "SELECT TBL_SYSCOLUMN.COLUMNID, TBL_SYSTABLE.TABLENAME, COLUMNNAME, TBL_SYSCOLUMN.DISPLAYNAME," & _
                                  "TBL_PICKLIST_SYSCOLUMN.ISLIMITTOLIST " & _
                                  "FROM TBL_SYSCOLUMN INNER JOIN TBL_PICKLIST_SYSCOLUMN ON TBL_SYSCOLUMN.COLUMNID=TBL_PICKLIST_SYSCOLUMN.COLUMNID" & _
                                  " INNER JOIN TBL_SYSTABLE ON TBL_SYSCOLUMN.TABLEID=TBL_SYSTABLE.TABLEID " & _
                                  "WHERE     (TBL_PICKLIST_SYSCOLUMN.ISLIMITTOLIST = 1) AND (TBL_SYSTABLE.TABLENAME = @TABLENAME) AND (TBL_SYSCOLUMN.COLUMNNAME = @COLUMNNAME)"
                cmd.Parameters.AddWithValue("@TABLENAME", f.TableName)
                cmd.Parameters.AddWithValue("@COLUMNNAME", f.ColumnName)
                dr = cmd.ExecuteReader()
                Return dr.HasRows
            Catch ex As Exception

            Finally
                ' Closing the reader is guarded on its own so that a reader that was never opened
                ' does not stop the connection from being closed.
                Try
                    dr.Close()
                Catch ex As Exception
                End Try
                If con IsNot Nothing Then
                    con.CloseConexion()
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' Get DBOLE field name from a field descriptor
    ''' </summary>
    ''' <param name="f">Field descriptor to check</param>
    ''' <returns>The dbole field name</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOleFieldName(ByVal f As Act.Framework.ComponentModel.DBFieldDescriptor)
        ' No return type is declared, so the function returns Object. The value stays Nothing when
        ' f is Nothing, when no row matches or when the query fails.
        Dim OleFieldName As String = Nothing
        If IsNothing(f) = False Then
            Dim cmd As New System.Data.SqlClient.SqlCommand
            Dim con As New DirectAccess.ACTConnection
            Dim dr As SqlDataReader = Nothing
            Try
                cmd.Connection = con.StartSession(Act.UI.ActApplication.Instance)
                ' The lookup filters on the table and the column name, so a column name that
                ' several tables share gives the field's own table's row.
                cmd.CommandText = "SELECT TBL_SYSCOLUMN.OLEDBNAME" & _
                                  " FROM TBL_SYSCOLUMN INNER JOIN TBL_SYSTABLE ON TBL_SYSCOLUMN.TABLEID=TBL_SYSTABLE.TABLEID " & _
                                  "WHERE (TBL_SYSTABLE.TABLENAME = @TABLENAME) AND (TBL_SYSCOLUMN.COLUMNNAME = @COLUMNNAME)"
                cmd.Parameters.AddWithValue("@TABLENAME", f.TableName)
                cmd.Parameters.AddWithValue("@COLUMNNAME", f.ColumnName)
                dr = cmd.ExecuteReader()
                ' Only the first row's OLEDBNAME is taken, and ToString turns a DBNull column into
                ' an empty string rather than Nothing.
                If dr.HasRows Then
                    dr.Read()
                    OleFieldName = dr(0).ToString
                End If
            Catch ex As Exception

            Finally
                Try
                    dr.Close()
                Catch ex2 As Exception
                End Try
                If con IsNot Nothing Then
                    con.CloseConexion()
                End If
            End Try
        End If
        Return OleFieldName
    End Function

    ''' <remarks>
    ''' Deprecated. Has problems with custom tables, etc. Replace with GetFieldDescriptorFromDisplayName.
    ''' </remarks>
    <Obsolete("Use GetFieldDescriptorFromDisplayName instead")> _
    Public Shared Function GetFieldIDFromDisplayName(ByVal ACTAPP As Act.UI.ActApplication, ByVal Table As ACTFunctions.TableType, ByVal DisplayName As String)
        ' Matching lowers both names, skips descriptors without a display name and returns the
        ' first match in the framework's order.
        Dim descriptors As Act.Framework.ComponentModel.DBFieldDescriptor() = Nothing
        Select Case Table
            Case ACTFunctions.TableType.Contact
                descriptors = ACTAPP.ActFramework.Contacts.GetFieldDescriptors
            Case ACTFunctions.TableType.Company
                descriptors = ACTAPP.ActFramework.Companies.GetFieldDescriptors
            Case ACTFunctions.TableType.Group
                descriptors = ACTAPP.ActFramework.Groups.GetFieldDescriptors
            Case ACTFunctions.TableType.Opportunity
                ' For opportunities, the names "process" and "stage" (in any case) are answered by
                ' the dedicated descriptor getters before the general list is searched. The stage
                ' getter is called with False.
                If DisplayName.ToLower = "process" Then Return ACTAPP.ActFramework.Opportunities.GetProcessFieldDescriptor
                If DisplayName.ToLower = "stage" Then Return ACTAPP.ActFramework.Opportunities.GetStageFieldDescriptor(False)
                descriptors = ACTAPP.ActFramework.Opportunities.GetFieldDescriptors
            Case ACTFunctions.TableType.Product
                descriptors = ACTAPP.ActFramework.Products.GetFieldDescriptors
        End Select
        For Each f As Act.Framework.ComponentModel.DBFieldDescriptor In descriptors
            If Not f.DisplayName Is Nothing Then
                If f.DisplayName.ToLower = DisplayName.ToLower Then
                    Return f
                End If
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Get a field descriptor from its display name instead of colum name
    ''' </summary>
    ''' <param name="ACTAPP">ACT application</param>
    ''' <param name="table">Table type</param>
    ''' <param name="displayName">Display name of the field</param>
    ''' <returns>The field descriptor if found, else nothing</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldDescriptorFromDisplayName(ACTAPP As Act.UI.ActApplication, table As ACTFunctions.TableType, displayName As String)
        ' Delegates to the overload that takes the framework itself, so both overloads give the
        ' same result for the same arguments.
        Return GetFieldDescriptorFromDisplayName(ACTAPP.ActFramework, table, displayName)
    End Function


    ''' <summary>
    ''' Get a field descriptor from its display name instead of colum name
    ''' </summary>
    ''' <param name="table">Table type</param>
    ''' <param name="displayName">Display name of the field</param>
    ''' <returns>The field descriptor if found, else nothing</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldDescriptorFromDisplayName(actFM As Act.Framework.ActFramework, table As ACTFunctions.TableType, displayName As String)

        ' A list is used so the Product case can combine two descriptor sets. A table type that no
        ' Case handles leaves the list empty, and the search then returns Nothing.
        Dim lstGbL As New List(Of Act.Framework.ComponentModel.DBFieldDescriptor)
        Select Case table
            Case ACTFunctions.TableType.Contact
                lstGbL.AddRange(actFM.Contacts.GetFieldDescriptors)
            Case ACTFunctions.TableType.Company
                lstGbL.AddRange(actFM.Companies.GetFieldDescriptors)
            Case ACTFunctions.TableType.Group
                lstGbL.AddRange(actFM.Groups.GetFieldDescriptors)
            Case ACTFunctions.TableType.Opportunity
                If displayName.ToLower = "process" Then Return actFM.Opportunities.GetProcessFieldDescriptor
                If displayName.ToLower = "stage" Then Return actFM.Opportunities.GetStageFieldDescriptor(False)
                lstGbL.AddRange(actFM.Opportunities.GetFieldDescriptors)
            Case ACTFunctions.TableType.Product
                lstGbL.AddRange(actFM.Products.GetFieldDescriptors)
                ' Product searches also include the opportunity-product custom entity's
                ' descriptors, added after the product's own. If a display name exists in both
                ' sets, the product's own field is found first.
                lstGbL.AddRange(actFM.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors)
        End Select

        ' Both strings are lowered before comparing, so "Phone" and "PHONE" match. Descriptors
        ' without a display name are skipped, and the first match in list order wins.
        For Each Fld As Act.Framework.ComponentModel.DBFieldDescriptor In lstGbL
            If Not Fld.DisplayName Is Nothing Then
                If Fld.DisplayName.ToLower = displayName.ToLower Then
                    Return Fld
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Format value to write into a field, if string -> truncated, if date -> short date, etc.
    ''' </summary>
    ''' <param name="Field">field descriptor of the field</param>
    ''' <param name="NewValue">Value to format</param>
    ''' <returns>Formatted string ready to write into the field</returns>
    ''' <remarks></remarks>
    Public Shared Function FormatValueForWritingToField(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal NewValue As Object) As String
        ' Passes False, so this overload never raises the read-only error and formats read-only
        ' fields like any other.
        Return FormatValueForWritingToField(Field, NewValue, False)
    End Function

    ''' <summary>
    ''' Format value to write into a field, if string -> truncated, if date -> short date, etc.
    ''' Optionally raises an exception if the field is readonly.
    ''' </summary>
    ''' <param name="Field">field descriptor of the field</param>
    ''' <param name="NewValue">Value to format</param>
    ''' <returns>Formatted string ready to write into the field</returns>
    ''' <remarks></remarks>
    Public Shared Function FormatValueForWritingToField(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor,
                                                        ByVal NewValue As Object,
                                                        ByVal raiseErrorIfFieldIsReadonly As Boolean) As String
        ' These comparisons are late-bound on Object. A value that equals Nothing returns Nothing
        ' here only if it also compares unequal to False. Comparisons that cannot be made raise
        ' exceptions, which both Try blocks absorb, and the value then goes on to the checks
        ' below.
        Try
            If NewValue = Nothing Then
                Try
                    If NewValue <> False Then Return Nothing
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        ' The read-only check runs only after the shortcut above and only when the caller asked
        ' for it.
        If Field.IsReadOnly AndAlso raiseErrorIfFieldIsReadonly Then
            Throw New Exception("The field you're trying to write to is read-only.")
        End If
        ' The field's type code picks the conversion. The error messages below show which codes
        ' are handled as Date, DateTime, Time and Numeric fields.
        Select Case Field.ACTFieldType
            Case CType(1, Database.FieldDataType) _
            , CType(2, Database.FieldDataType) _
            , CType(3, Database.FieldDataType) _
            , CType(4, Database.FieldDataType) _
            , CType(5, Database.FieldDataType) _
            , CType(6, Database.FieldDataType) _
            , CType(16, Database.FieldDataType) _
            , CType(17, Database.FieldDataType)
                ' These values come back unchanged apart from the implicit conversion to the
                ' String return type. No length limit is applied here; WriteStringWithTruncate
                ' applies the field's string size separately.
                Return NewValue

            Case CType(10, Database.FieldDataType) _
            , CType(13, Database.FieldDataType)
                ' For these date codes, Nothing and an empty string both become an empty string.
                ' Anything that IsDate rejects raises an exception whose message includes the
                ' value.
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return ""
                    End If
                End If

                If IsDate(NewValue) Then
                    ' The "d" format gives the current culture's short date pattern with no time
                    ' part, so the same date is written differently under different regional
                    ' settings.
                    Return CDate(NewValue).ToString("d")
                Else
                    Throw New Exception("The field you're trying to write to is a Date field. Value '" & NewValue.ToString & "' is not an acceptable value for a Date field.")
                End If

            Case CType(12, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return ""
                    End If
                End If

                If IsDate(NewValue) Then
                    ' The "g" format gives the current culture's short date followed by its short
                    ' time, without seconds.
                    Return CDate(NewValue).ToString("g")
                Else
                    Throw New Exception("The field you're trying to write to is a DateTime field. Value '" & NewValue.ToString & "' is not an acceptable value for a DateTime field.")
                End If

            Case CType(11, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return ""
                    End If
                End If

                If IsDate(NewValue) Then
                    ' The "t" format keeps only the current culture's short time; the date part of
                    ' the value is dropped.
                    Return CDate(NewValue).ToString("t")
                Else
                    Throw New Exception("The field you're trying to write to is a Time field. Value '" & NewValue.ToString & "' is not an acceptable value for a Time field.")
                End If

            Case CType(8, Database.FieldDataType) _
            , CType(9, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return ""
                    End If
                End If

                ' IsNumeric accepts numbers and numeric text. Anything else raises an exception
                ' naming the rejected value.
                If IsNumeric(NewValue) Then

                    ' The value -1 means no decimal count is known. It stays -1 when
                    ' GetDecimalAttribute throws, and the number is then written without rounding.
                    Dim numdec As Integer = -1

                    Try
                        numdec = ACTFunctions.GetDecimalAttribute(Field)
                    Catch ex As Exception
                    End Try

                    Dim newnumber As Decimal

                    If numdec <> -1 Then
                        ' With numdec = 2 the format string is "0.00", so 3.14159 becomes the text
                        ' "3.14". That text is converted back to the Decimal 3.14 and turned into
                        ' text again by CStr. In the format string the dot stands for the current
                        ' culture's decimal separator.
                        newnumber = Strings.Format(CDec(NewValue), "0." & StrDup(numdec, "0"))
                    Else
                        ' Without a decimal count the value is only converted to Decimal, so its
                        ' own precision is kept.
                        newnumber = NewValue
                    End If

                    Return CStr(newnumber)

                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(7, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return ""
                    End If
                End If

                If IsNumeric(NewValue) Then
                    ' CInt rounds halves to the nearest even number, so "2.5" is written as "2"
                    ' and "3.5" as "4". A value outside the Integer range raises an
                    ' OverflowException, which is not caught here.
                    Return CInt(NewValue).ToString("0")
                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(14, Database.FieldDataType)
                ' Values of this code are returned without any checks, like the first group.
                Return NewValue

            Case CType(0, Database.FieldDataType)
                ' Nothing becomes "False". Any other value goes through CBool, so a nonzero number
                ' gives "True" and text that is neither a Boolean nor a number raises an
                ' exception.
                If NewValue Is Nothing Then Return CStr(False)
                Return CStr(CBool(NewValue))

            Case Else
                ' Any type code not listed above gives Nothing.
                Return Nothing

        End Select
    End Function

    ''' <summary>
    ''' Returns typed values (DateTime, Decimal, Integer or Boolean) instead of text. Unlike the
    ''' two-argument FormatValueForWritingToField, it always throws when the field is read-only.
    ''' </summary>
    Public Shared Function FormatValueForWritingToField1(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal NewValue As Object) As Object
        Try
            If NewValue = Nothing Then
                Try
                    If NewValue <> False Then Return Nothing
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        If Field.IsReadOnly Then
            Throw New Exception("The field you're trying to write to is read-only.")
        End If
        Select Case Field.ACTFieldType
            Case CType(1, Database.FieldDataType) _
            , CType(2, Database.FieldDataType) _
            , CType(3, Database.FieldDataType) _
            , CType(4, Database.FieldDataType) _
            , CType(5, Database.FieldDataType) _
            , CType(6, Database.FieldDataType) _
            , CType(16, Database.FieldDataType) _
            , CType(17, Database.FieldDataType)
                Return NewValue

            Case CType(10, Database.FieldDataType) _
            , CType(13, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    ' A date in year 1, such as DateTime.MinValue, is treated as empty and
                    ' returned as Nothing.
                    If CDate(NewValue).Year = 1 Then
                        Return Nothing
                    Else
                        Return CDate(NewValue)
                    End If
                Else
                    Throw New Exception("The field you're trying to write to is a Date field. Value '" & NewValue.ToString & "' is not an acceptable value for a Date field.")
                End If

            Case CType(12, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    If CDate(NewValue).Year = 1 Then
                        Return Nothing
                    Else
                        Return CDate(NewValue)
                    End If
                Else
                    Throw New Exception("The field you're trying to write to is a DateTime field. Value '" & NewValue.ToString & "' is not an acceptable value for a DateTime field.")
                End If

            Case CType(11, Database.FieldDataType)
                ' For this Time code, Nothing gives an empty string while an empty string gives
                ' Nothing. A valid value is returned as a full DateTime, date part included.
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    Return CDate(NewValue)
                Else
                    Throw New Exception("The field you're trying to write to is a Time field. Value '" & NewValue.ToString & "' is not an acceptable value for a Time field.")
                End If

            Case CType(8, Database.FieldDataType) _
            , CType(9, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsNumeric(NewValue) Then
                    Dim numdec As Integer = -1
                    Try
                        numdec = ACTFunctions.GetDecimalAttribute(Field)
                    Catch ex As Exception
                    End Try
                    Dim newnumber As Decimal
                    If numdec <> -1 Then
                        ' The separator comes from Windows.Windows.NumberDecimalSeparator rather
                        ' than a literal dot. With numdec = 2 and a "." separator, 3.14159 gives
                        ' "3.14", and the Decimal 3.14 is returned as a number, not as text.
                        newnumber = Strings.Format(CDec(NewValue), "0" & Windows.Windows.NumberDecimalSeparator & StrDup(numdec, "0"))
                    Else
                        newnumber = NewValue
                    End If
                    Return newnumber
                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(7, Database.FieldDataType)
                ' For this code, Nothing gives an empty string while an empty string gives
                ' Nothing.
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsNumeric(NewValue) Then
                    ' Returned as an Integer. CInt rounds halves to even and throws
                    ' OverflowException outside the Integer range.
                    Return CInt(NewValue)
                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(14, Database.FieldDataType)
                Return NewValue

            Case CType(0, Database.FieldDataType)
                ' Returns a Boolean rather than its text; Nothing gives False.
                If NewValue Is Nothing Then Return False
                Return CBool(NewValue)

            Case Else
                Return Nothing

        End Select
    End Function

    ''' <summary>
    ''' Works like FormatValueForWritingToField1, except that the read-only error is raised only on
    ''' request. Date-coded values with years outside 1900 to 2100 are returned as Nothing.
    ''' </summary>
    Public Shared Function FormatValueForWritingToField2(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor,
                                                      ByVal NewValue As Object,
                                                      ByVal raiseErrorIfFieldIsReadonly As Boolean) As Object
        Try
            If NewValue = Nothing Then
                Try
                    If NewValue <> False Then Return Nothing
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try

        If Field.IsReadOnly AndAlso raiseErrorIfFieldIsReadonly Then
            Throw New Exception("The field you're trying to write to is read-only.")
        End If
        Select Case Field.ACTFieldType
            Case CType(1, Database.FieldDataType) _
            , CType(2, Database.FieldDataType) _
            , CType(3, Database.FieldDataType) _
            , CType(4, Database.FieldDataType) _
            , CType(5, Database.FieldDataType) _
            , CType(6, Database.FieldDataType) _
            , CType(16, Database.FieldDataType) _
            , CType(17, Database.FieldDataType)
                Return NewValue

            Case CType(10, Database.FieldDataType) _
            , CType(13, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    Dim year As Integer = CDate(NewValue).Year
                    ' Years 1900 through 2100 pass. A year such as 1899, 2101 or 1 gives Nothing,
                    ' so this range test also covers the year-1 case used elsewhere.
                    If year < 1900 OrElse year > 2100 Then
                        Return Nothing
                    Else
                        Return CDate(NewValue)
                    End If
                Else
                    Throw New Exception("The field you're trying to write to is a Date field. Value '" & NewValue.ToString & "' is not an acceptable value for a Date field.")
                End If

            Case CType(12, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    ' DateTime-coded values keep the narrower year-1 test, so a year such as 1850
                    ' is still returned here.
                    If CDate(NewValue).Year = 1 Then
                        Return Nothing
                    Else
                        Return CDate(NewValue)
                    End If
                Else
                    Throw New Exception("The field you're trying to write to is a DateTime field. Value '" & NewValue.ToString & "' is not an acceptable value for a DateTime field.")
                End If

            Case CType(11, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsDate(NewValue) Then
                    Return CDate(NewValue)
                Else
                    Throw New Exception("The field you're trying to write to is a Time field. Value '" & NewValue.ToString & "' is not an acceptable value for a Time field.")
                End If

            Case CType(8, Database.FieldDataType) _
            , CType(9, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return Nothing
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsNumeric(NewValue) Then

                    Dim numdec As Integer = -1

                    Try
                        numdec = ACTFunctions.GetDecimalAttribute(Field)
                    Catch ex As Exception
                    End Try

                    Dim newnumber As Decimal
                    If numdec <> -1 Then
                        ' With numdec = 3 and a "." separator the format is "0.000", so 2.5
                        ' becomes 2.500 before the Decimal is returned.
                        newnumber = Strings.Format(CDec(NewValue), "0" & Windows.Windows.NumberDecimalSeparator & StrDup(numdec, "0"))
                    Else
                        newnumber = NewValue
                    End If
                    Return newnumber
                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(7, Database.FieldDataType)
                If NewValue Is Nothing Then
                    Return ""
                End If

                If TypeOf (NewValue) Is String Then
                    If NewValue = String.Empty Then
                        Return Nothing
                    End If
                End If

                If IsNumeric(NewValue) Then
                    ' CInt rounds halves to even, so 4.5 gives 4 and 5.5 gives 6.
                    Return CInt(NewValue)
                Else
                    Throw New Exception("The field you're trying to write to is a Numeric field. Value '" & NewValue.ToString & "' is not an acceptable value for a Numeric field.")
                End If

            Case CType(14, Database.FieldDataType)
                Return NewValue

            Case CType(0, Database.FieldDataType)
                ' Nothing gives False; other values go through CBool and may throw on text that is
                ' neither a Boolean nor a number.
                If NewValue Is Nothing Then Return False
                Return CBool(NewValue)

            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Formats the value for writing to field and truncates it to the appropriate string size.
    ''' </summary>
    ''' <param name="field"></param>
    ''' <param name="record"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WriteStringWithTruncate(field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal record As Object, value As String, Optional ByRef errorMessage As String = Nothing) As Boolean
        ' The result starts as True and becomes False only if the truncation or SetValue throws.
        WriteStringWithTruncate = True
        ' The size lookup sits outside the Try, so an exception from GetStringSizeAttribute
        ' reaches the caller instead of setting the result to False.
        Dim sz As Integer = ACTFunctions.GetStringSizeAttribute(field)
        Try
            ' The value goes through Windows.Windows.Truncate with the field's string size before
            ' SetValue writes it into record.
            field.SetValue(record, Fenmelix.ACTExpo.Windows.Windows.Truncate(value, sz))
        Catch ex2 As Exception
            WriteStringWithTruncate = False
            ' errorMessage is ByRef, so a caller that passes a variable receives the exception
            ' text. On success the variable is left as it was.
            errorMessage = ex2.Message
        End Try
    End Function
End Class
End Namespace
