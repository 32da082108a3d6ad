' Wraps opportunity product custom fields as pairs of display name and real name, and builds
' sorted lookups of them. ProductField stores the two names and fetches the live field descriptor
' on demand. ProductFieldsManager reads every descriptor once and keys the result by real name or
' by display name; its ActApplication overloads pass on the application's framework.
Imports Act.Framework, Act.Framework.CustomEntities, Act.UI
Imports Act.Framework.Opportunities
Imports Act.Framework.ComponentModel

Namespace ACTExpo
Public Class ProductField
  Dim _DisplayName As String, _RealName As String

  Public Sub New(ByVal DisplayName As String, ByVal RealName As String)
    Me._DisplayName = DisplayName
    Me._RealName = RealName
  End Sub

  Public ReadOnly Property DisplayName As String
    Get
      Return _DisplayName
    End Get
  End Property

  Public ReadOnly Property RealName As String
    Get
      Return _RealName
    End Get
  End Property

  Default Public ReadOnly Property Field(ACTAPPL As ActApplication) As CustomEntityFieldDescriptor
    Get
      Return Field(ACTAPPL.ActFramework)
    End Get
  End Property

  ''' <summary>
  ''' Default indexed property, so a field can be read as pf(framework). An unknown real name or any
  ''' failed lookup yields Nothing instead of an exception.
  ''' </summary>
  Default Public ReadOnly Property Field(ACTFM As ActFramework) As CustomEntityFieldDescriptor
    Get
      Dim fld As CustomEntityFieldDescriptor = Nothing

      Try
        fld = ACTFM.Products.OpportunityProductManager.GetCustomEntityFieldDescriptor(Me._RealName, True)
      Catch ex As Exception
        'Do nothing
      End Try

      Return fld
    End Get
  End Property
End Class

Public Class ProductFieldsManager
  Public Shared Function AllFieldsByDisplayName(ACTAPPL As ActApplication) As SortedDictionary(Of String, ProductField)
    Return GetAllFields(False, ACTAPPL.ActFramework)
  End Function

  Public Shared Function AllFieldsByDisplayName(ACTFM As ActFramework) As SortedDictionary(Of String, ProductField)
    Return GetAllFields(False, ACTFM)
  End Function

  Public Shared Function AllFieldsByRealName(ACTAPPL As ActApplication) As SortedDictionary(Of String, ProductField)
    Dim AllFields As New SortedDictionary(Of String, ProductField)
    AllFields = GetAllFields(True, ACTAPPL.ActFramework)

    Return AllFields
  End Function

  Public Shared Function AllFieldsByRealName(ACTFM As ActFramework) As SortedDictionary(Of String, ProductField)
    Dim AllFields As New SortedDictionary(Of String, ProductField)
    AllFields = GetAllFields(True, ACTFM)

    Return AllFields
  End Function

  Private Shared Function GetAllFields(ByVal realName As Boolean, ACTFM As ActFramework) As SortedDictionary(Of String, ProductField)
    Dim AllFields As New SortedDictionary(Of String, ProductField)
    Dim ACTFLD() As CustomEntityFieldDescriptor
    Try
      Try
        ACTFLD = ACTFM.Products.OpportunityProductManager.GetCustomEntityFieldDescriptors
        ' GetUpperBound on an empty array gives -1, so having no fields yields an empty
        ' dictionary.
        For i As Integer = 0 To ACTFLD.GetUpperBound(0)
          Dim PRDSPField As New ProductField(ACTFLD(i).DisplayName, ACTFLD(i).Name)
          ' Keyed by real name, a repeated name makes Add throw; the Catch swallows it, so only
          ' the fields added before it are returned. Keyed by display name, the first field keeps
          ' a shared name and later ones are skipped.
          If realName Then
            AllFields.Add(ACTFLD(i).Name, PRDSPField)
          ElseIf Not AllFields.ContainsKey(ACTFLD(i).DisplayName) Then
            AllFields.Add(ACTFLD(i).DisplayName, PRDSPField)
          End If
        Next i
      Catch ex As Exception
        'do nothing
      End Try
    Finally
      'Do nothing
    End Try

    Return AllFields
  End Function
End Class
End Namespace
