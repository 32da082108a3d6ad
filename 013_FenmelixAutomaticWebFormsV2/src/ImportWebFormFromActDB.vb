' Small data holders for importing: an import scheme tied to a table and to a section of an
' INI-style scheme file, and containers that pair form result data with its field schema for a
' main record list and for named secondary lists.
Imports Fenmelix.ACTExpo.ACTFunctions
Imports Act.Framework.ComponentModel

#Region "Needed Classes"
Class ImportScheme
  Public Property Table As ACTExpo.ACTFunctions.TableType
  Public Property Name As String
  Private Property SchemeFile As ACTExpo.Files.OldIniFile

  Public Sub New(Table As ACTExpo.ACTFunctions.TableType, SchemeFile As ACTExpo.Files.OldIniFile)
    Me.Table = Table
    Me.SchemeFile = SchemeFile
  End Sub

  ''' <summary>
  ''' Removes the section named by Name from the scheme file; any exception returns False, and
  ''' success returns True.
  ''' </summary>
  Public Function Delete() As Boolean
    Try
      SchemeFile.DeleteSection(Name)
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function
End Class

Public Class SingleRecordImportData
  Public Property FormResultData As AutoForms.FormResultData
  Public Property FieldSchemaData As AutoForms.FieldSchemaData
  Public Sub New(formResultData As AutoForms.FormResultData,
                 fieldSchemaData As AutoForms.FieldSchemaData)
    Me.FormResultData = formResultData
    Me.FieldSchemaData = fieldSchemaData
  End Sub
End Class

Public Class MultipleRecordImportData
  Public Property MainRecordImportData As New List(Of SingleRecordImportData)
  ''' <summary>
  ''' SortedDictionary enumerates the secondary lists in key order.
  ''' </summary>
  Public Property SecondaryImportData As New SortedDictionary(Of String, List(Of SingleRecordImportData))
  Public Sub New()
  End Sub
End Class
#End Region
