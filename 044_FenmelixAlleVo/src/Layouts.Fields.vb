' Maps a requested kind of form field to a set of host field data types and returns the matching
' field descriptors of one record type. Text kinds share a base set of text types, with Memo and
' the numeric types added as each kind needs. Descriptors are then fetched from the Contacts,
' Companies, Groups or Opportunities manager, depending on the table.
Imports Act.UI
Imports Act.Framework.ComponentModel
Imports Act.Framework.Database

Partial Public Class Layouts

    ''' <summary>
    ''' The fields of a table whose data type fits the kind of field asked for (All: every field);
    ''' none for a table that is not a record type.
    ''' </summary>
    Public Shared Function GetACTFields(ByVal ACTAPP As ActApplication, ByVal ft As FormFields.FieldTypes, ByVal table As ACTFunctions.TableType) As DBFieldDescriptor()
        ' Text types shared by the Text, TextNoMemo and TextOrNumeric kinds.
        Dim textTypes As FieldDataType() = {FieldDataType.Character, FieldDataType.InitialCaps, FieldDataType.Lowercase, FieldDataType.Uppercase, FieldDataType.URL, FieldDataType.EmailAddress}
        Dim numericTypes As FieldDataType() = {FieldDataType.Number, FieldDataType.Currency, FieldDataType.Decimal}
        Dim types As FieldDataType()
        Select Case ft
            ' Text adds Memo to the text types, so TextNoMemo is the same set without it.
            Case FormFields.FieldTypes.Text : types = textTypes.Concat({FieldDataType.Memo}).ToArray()
            Case FormFields.FieldTypes.TextNoMemo : types = textTypes
            ' TextOrNumeric is the widest set: the six text types, Memo, and the three numeric
            ' types, ten in all.
            Case FormFields.FieldTypes.TextOrNumeric : types = textTypes.Concat({FieldDataType.Memo}).Concat(numericTypes).ToArray()
            Case FormFields.FieldTypes.Memo : types = {FieldDataType.Memo}
            ' Only Character and Memo fields count here, not the other text types.
            Case FormFields.FieldTypes.BlobField : types = {FieldDataType.Character, FieldDataType.Memo}
            Case FormFields.FieldTypes.Numeric : types = numericTypes
            ' Date accepts three date types; DateOnlyField accepts just one of them.
            Case FormFields.FieldTypes.Date : types = {FieldDataType.DateOnly, FieldDataType.DateTime, FieldDataType.AnnualDate}
            Case FormFields.FieldTypes.DateOnlyField : types = {FieldDataType.DateOnly}
            Case FormFields.FieldTypes.Picture : types = {FieldDataType.Picture}
            Case FormFields.FieldTypes.Phone : types = {FieldDataType.PhoneNumber}
            Case FormFields.FieldTypes.YesNo : types = {FieldDataType.YesNo}
            Case FormFields.FieldTypes.URL : types = {FieldDataType.URL}
            ' Any other kind gets an empty type array, which is passed on as is to
            ' GetFieldDescriptors.
            Case Else : types = {}
        End Select

        ' The type list is used only for the four record types below.
        Select Case table
            Case ACTFunctions.TableType.Contact : Return ACTAPP.ActFramework.Contacts.GetFieldDescriptors(types)
            Case ACTFunctions.TableType.Company : Return ACTAPP.ActFramework.Companies.GetFieldDescriptors(types)
            Case ACTFunctions.TableType.Group : Return ACTAPP.ActFramework.Groups.GetFieldDescriptors(types)
            Case ACTFunctions.TableType.Opportunity : Return ACTAPP.ActFramework.Opportunities.GetFieldDescriptors(types)
            ' Any other table yields an empty array, never Nothing.
            Case Else : Return New DBFieldDescriptor() {}
        End Select
    End Function

End Class
