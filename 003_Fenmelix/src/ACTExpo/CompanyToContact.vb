Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.Contacts

Namespace ACTExpo
    Public Class CompanyToContact
        ''' <summary>
        ''' Indicates if a given company field is mapped with the contact linked
        ''' </summary>
        ''' <param name="field"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function isFieldPropagated(ByVal field As DBFieldDescriptor, ByVal actApp As Act.UI.ActApplication) As Boolean
            Dim map As CompanyContactMapItem()
            map = actApp.ActFramework.Contacts.GetLinkedCompanyContactFieldsMap
            For Each m As CompanyContactMapItem In map
                If m.CompanyFieldName = field.DisplayName Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the mapped contact field for a given company field
        ''' </summary>
        ''' <param name="field"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMappedContactField(ByVal field As DBFieldDescriptor, ByVal actApp As Act.UI.ActApplication) As DBFieldDescriptor
            Dim result As DBFieldDescriptor = Nothing
            Dim map As CompanyContactMapItem()
            map = actApp.ActFramework.Contacts.GetLinkedCompanyContactFieldsMap
            For Each m As CompanyContactMapItem In map
                If m.CompanyFieldName = field.DisplayName Then
                    result = FieldManager.GetFieldIDFromDisplayName(actApp, ACTFunctions.TableType.Contact, m.ContactFieldName)
                    Exit For
                End If
            Next
            Return result
        End Function
    End Class
End Namespace
