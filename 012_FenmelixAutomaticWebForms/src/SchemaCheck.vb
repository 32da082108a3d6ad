' Passed walks the form fields and tries to resolve each to a contact field descriptor, first by
' its stored real name and, failing that, by its English display name. Exceptions from either
' lookup are swallowed and treated as not found, leaving the descriptor Nothing.
Imports System.Collections.Generic

Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities

Imports Fenmelix.AutomaticWebForms.AutoForms

Public Class SchemaCheck

  Public Shared Function Passed(lstFieldInformations As List(Of FieldDetailsAndSchema), ByRef lstErrors As List(Of String)) As Boolean

    For Each FI As FieldDetailsAndSchema In lstFieldInformations

      Dim fd As DBFieldDescriptor = Nothing
      Try
        fd = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(FI.RealName)
      Catch ex As Exception
        'Field Not Found

      End Try
      If fd Is Nothing Then
        Try
          fd = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(FI.DisplayName, FieldNameType.DisplayNameInEnglish)
        Catch ex As Exception
          'Field Not Found
        End Try
      End If
      If fd Is Nothing Then
      End If
    Next

  End Function

End Class
