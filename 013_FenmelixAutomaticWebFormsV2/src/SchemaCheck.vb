''' <summary>
''' Checks each field against the contact schema. It first looks up a contact field descriptor by
''' RealName, and if that lookup fails, it tries again by DisplayName with FieldNameType value 1. A
''' lookup that throws is caught and counts as not found, so the second lookup runs when the first
''' one throws or returns Nothing.
''' </summary>
Public Class SchemaCheck

    Public Shared Function Passed(ByVal lstFieldInformations As List(Of AutoForms.FieldDetailsAndSchema), ByRef lstErrors As List(Of String)) As Boolean

        For Each fieldinformation In lstFieldInformations

            Dim result As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Try
                result = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(fieldinformation.RealName)
            Catch ex As Exception

            End Try
            If result Is Nothing Then
                Try
                    result = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(fieldinformation.DisplayName, CType(1, Act.Framework.MutableEntities.FieldNameType))
                Catch ex As Exception

                End Try
            End If
            If result Is Nothing Then

            End If
        Next

    End Function


End Class
