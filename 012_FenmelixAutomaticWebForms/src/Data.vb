' Builds a DataTable from a list of FieldShortDetails by reflection, and finds the parent records
' for a submitted form result. ToDataTable makes one column per public instance property and one
' row per item. IsNullable and GetCoreType unwrap Nullable column types. GetACTParentRecords tries
' a client-database parent GUID first. Otherwise it matches the form's main-table reference field
' against a reference value, using GetFormParentTableType to choose which entity to query, and
' returns Nothing when neither path yields records.
Imports System.Reflection
Imports Act.Shared.Collections
Imports Act.Framework.MutableEntities
Imports Act.Framework.Lookups
Imports Fenmelix.ACTExpo
Imports Plugin.ACTAPPL

Friend Module Data

  ''' <summary>
  ''' Columns and row values are both taken in the same GetProperties order, so each value lands in
  ''' its own column. An empty list gives a table with columns but no rows.
  ''' </summary>
  Friend Function ToDataTable(ByVal lst As List(Of FieldShortDetails)) As DataTable
    Dim table As DataTable = New DataTable(GetType(FieldShortDetails).Name)

    Dim props = GetType(FieldShortDetails).GetProperties(BindingFlags.Public Or BindingFlags.Instance)

    For Each _pi In props
      ' DataColumn cannot take a Nullable(Of T) type, so a property of type Integer? becomes an
      ' Integer column while String stays String.
      Dim ColumnType = GetCoreType(_pi.PropertyType)
      table.Columns.Add(_pi.Name, ColumnType)
    Next

    For Each Item In lst
      Dim Values(props.Length - 1) As Object
      For ix As Integer = 0 To props.Length - 1
        Values(ix) = props(ix).GetValue(Item, Nothing)
      Next
      table.Rows.Add(Values)
    Next

    Return table

  End Function

  ''' <summary>
  ''' True for reference types and for Nullable(Of T); false for plain value types. For example,
  ''' String gives True, Integer gives False and Integer? gives True.
  ''' </summary>
  Private Function IsNullable(ByVal t As Type) As Boolean
    Return Not t.IsValueType OrElse
              (t.IsGenericType AndAlso
                 t.GetGenericTypeDefinition Is GetType(Nullable(Of )))
  End Function

  ''' <summary>
  ''' A Nothing type passes straight through, and so does any non-nullable value type.
  ''' </summary>
  Private Function GetCoreType(ByVal t As Type) As Type
    If Not t Is Nothing AndAlso IsNullable(t) Then
      If Not t.IsValueType Then
        Return t
      Else
        Return Nullable.GetUnderlyingType(t)
      End If
    Else
      Return t
    End If
  End Function


  ''' <summary>
  ''' EntityTypeID is a numeric string read with CInt, so a non-numeric ID throws. For IDs 6, 9, 7,
  ''' 8 and 0, the custom table's MainTable replaces it, but only when CustomTableInfo exists.
  ''' </summary>
  Public Function GetFormParentTableType(ByVal Form As AutoForms.AutoForm) As ACTFunctions.TableType
    Dim TableTypeId As String = Form.EntityTypeID
    'For Contacts form, if they want a sub-form on Contact, this causes problems when trying to create the parent form
    If CInt(TableTypeId) = 6 Or _
              CInt(TableTypeId) = 9 Or _
              CInt(TableTypeId) = 7 Or _
              CInt(TableTypeId) = 8 _
            Or CInt(TableTypeId) = 0 Then
      If Not Form.CustomTableInfo Is Nothing Then TableTypeId = Form.CustomTableInfo.MainTable
    End If
    Return CInt(TableTypeId)
  End Function

  Public Function GetACTParentRecords(ByVal afr As AutoForms.FormResult, ByVal Form As AutoForms.AutoForm) As Object
    Dim Records As Object = Nothing

    If Not afr Is Nothing Then
      ' The client-DB key wins over ReferenceValue. ClientDBParentID must parse as a GUID, and a
      ' parent entity type outside the four cases leaves Records as Nothing.
      If Not afr.RelationToParent Is Nothing AndAlso afr.RelationToParent.ClientDBParentID <> String.Empty Then
        'Client DB Looked up record's primary key
        Dim ClientDBLookedUpKeys(0) As Guid
        ClientDBLookedUpKeys(0) = New Guid(afr.RelationToParent.ClientDBParentID)
        Select Case CType(afr.RelationToParent.ParentEntityType, ACTFunctions.TableType)
          Case ACTFunctions.TableType.Contact : Records = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, ClientDBLookedUpKeys)
          Case ACTFunctions.TableType.Company : Records = ACTAPPL.ActFramework.Companies.GetCompaniesByID(Nothing, ClientDBLookedUpKeys)
          Case ACTFunctions.TableType.Group : Records = ACTAPPL.ActFramework.Groups.GetGroupsByID(Nothing, ClientDBLookedUpKeys)
          Case ACTFunctions.TableType.Opportunity : Records = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, ClientDBLookedUpKeys)
        End Select

      ElseIf Not afr.RelationToParent Is Nothing AndAlso afr.RelationToParent.ReferenceValue <> String.Empty Then
        'Field Schema referencing parent record
        Dim mfd As MutableEntityFieldDescriptor = Nothing
        ' Any failure is swallowed here, including a form without CustomTableInfo. mfd then stays
        ' Nothing, so the method returns Nothing.
        Try
          mfd = ACTAPPL.ActFramework.GetFieldDescriptor(Form.CustomTableInfo.MainTableReferenceFieldSchema.RealName, True)
        Catch ex As Exception
        End Try

        If Not mfd Is Nothing Then
          Dim cc As CriteriaColumn = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(mfd)
          Dim updCriteria As New Criteria(LogicalOperator.And, 0, 0, cc, OperatorEnum.Equals, afr.RelationToParent.ReferenceValue)
          Dim uLs(0) As Criteria : uLs(0) = updCriteria
          ' The entity type on this path comes from the form via GetFormParentTableType, not from
          ' RelationToParent as it does in the GUID path.
          Select Case GetFormParentTableType(Form)
            Case ACTFunctions.TableType.Contact : Dim l As ContactLookup = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(uLs, True, True) : Records = l.GetContacts(Nothing)
            Case ACTFunctions.TableType.Company : Dim l As CompanyLookup = ACTAPPL.ActFramework.Lookups.LookupCompaniesReplace(uLs) : Records = l.GetCompanies(Nothing)
            Case ACTFunctions.TableType.Group : Dim l As GroupLookup = ACTAPPL.ActFramework.Lookups.LookupGroupsReplace(uLs) : Records = l.GetGroups(Nothing)
            Case ACTFunctions.TableType.Opportunity : Dim l As OpportunityLookup = ACTAPPL.ActFramework.Lookups.LookupOpportunitiesReplace(uLs) : Records = l.GetOpportunities(Nothing)
          End Select
        End If
      End If
    End If

    Return Records
  End Function

End Module
