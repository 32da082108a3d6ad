''' <summary>
''' Checks whether a field reference in a calculation string is directly preceded by the SumDivision
''' function name, and works out that function's value for a company record. The value is built from
''' the field's value in each sub-company of the record.
''' </summary>
Module modMultipleRecordFunctions
  Public Function IsFieldInMultipleRecordsFunction(ByVal syntax As String, ByVal fieldName As String, ByRef multipleRecordFunction As String) As Boolean
    Dim syntaxPart As String = String.Format("([{0}])", fieldName)
    Dim pos As Integer = syntax.IndexOf(syntaxPart)

    ' Requires at least 11 characters before the "([field])" match. A missing field gives pos = -1
    ' and is skipped. Only the first occurrence is tested, and any other outcome returns the
    ' default False.
    If pos - 11 > -1 Then
      If syntax.Substring(pos - 11, 11).ToLower = "SumDivision".ToLower() Then
        multipleRecordFunction = syntax.Substring(pos - 11, 11)
        Return True
      End If
    End If
  End Function

  Public Function GetMultipleRecordValue(ByVal fn As String, ByVal record As Object, ByVal field As Act.Framework.ComponentModel.DBFieldDescriptor) As String
    Dim value As String = Nothing

    Select Case fn.ToLower
      Case "sumdivision"
        If TypeOf record Is Act.Framework.Companies.Company Then
          'get storeID of store in this company (record)
          Dim storeList As Act.Framework.Companies.CompanyList = Plugin.ACTAPPL.ActFramework.Companies.GetSubCompanies(record, Nothing, Nothing)
          'sum search value in sibling stores 
          For Each company As Act.Framework.Companies.Company In storeList

            Dim searchValue As Object = field.GetValue(company)
            If searchValue IsNot Nothing Then
              If IsNumeric(searchValue) AndAlso (value = String.Empty OrElse IsNumeric(value)) Then
                ' Numeric values are summed, so "2" and "3.5" give "5.5". Once a non-numeric value
                ' has been appended, value is no longer numeric, and every later value is
                ' concatenated as text.
                value = CStr(If(String.IsNullOrEmpty(value), 0D, CDec(value)) + CDec(searchValue))
              Else
                value = value & searchValue
              End If
            End If
          Next
        End If
    End Select

    ' Stays Nothing when the record is not a Company, when no sub-company has a value, or when fn
    ' is not sumdivision.
    Return value
  End Function

End Module
