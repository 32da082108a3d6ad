' Resolves the field descriptor that a form's URL validation setting names, for the entity type
' the form is bound to. The two overloads take the field name either from import settings or from
' validation settings. Each returns Nothing when no field name is configured, so callers must
' check the result before using it.
Imports Act.Framework.MutableEntities
Imports Act.Framework.ComponentModel
Imports Fenmelix.AutomaticWebFormsV2.AutoForms



Public Class Validation

    Shared Function GetURLValidationField(ByVal curForm As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal fis As FormImportSettings) As DBFieldDescriptor

        Dim fldValidation As DBFieldDescriptor = Nothing

        ' An empty field name means no URL validation is set up, so no lookup is attempted.
        If Not fis.Data.ValidationURLField = String.Empty Then
            ' Entity types other than the four listed fall through and yield Nothing.
            Select Case CType(curForm.EntityTypeID, ACTExpo.ACTFunctions.TableType)
                Case ACTExpo.ACTFunctions.TableType.Contact
                    ' A failed lookup is swallowed and leaves Nothing, so a misnamed field looks
                    ' the same as an unset one.
                    Try
                        fldValidation = Plugin.ACTAPPL.ActFramework.Contacts.GetContactFieldDescriptor(fis.Data.ValidationURLField, FieldNameType.DBFieldName)
                    Catch ex As Exception

                    End Try
                Case ACTExpo.ACTFunctions.TableType.Company
                    Try
                        fldValidation = Plugin.ACTAPPL.ActFramework.Companies.GetCompanyFieldDescriptor(fis.Data.ValidationURLField, FieldNameType.DBFieldName)
                    Catch ex As Exception

                    End Try
                Case ACTExpo.ACTFunctions.TableType.Group
                    Try
                        fldValidation = Plugin.ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(fis.Data.ValidationURLField, FieldNameType.DBFieldName)
                    Catch ex As Exception

                    End Try
                Case ACTExpo.ACTFunctions.TableType.Opportunity
                    Try
                        fldValidation = Plugin.ACTAPPL.ActFramework.Opportunities.GetOpportunityFieldDescriptor(fis.Data.ValidationURLField, FieldNameType.DBFieldName)
                    Catch ex As Exception

                    End Try
            End Select
        End If

        Return fldValidation
    End Function

    Shared Function GetURLValidationField(ByVal curForm As Fenmelix.AutomaticWebFormsV2.AutoForms.AutoFormV2, ByVal validationSettings As ValidationSettings) As DBFieldDescriptor

        Dim fldValidation As DBFieldDescriptor = Nothing
        ' Unlike the import-settings overload, Data is checked for Nothing first, and the lookup
        ' goes to the shared helper with no exception handling here.
        If Not validationSettings.Data Is Nothing Then
            If Not validationSettings.Data.ValidationURLField = String.Empty Then
                fldValidation = ACTExpo.ACTFunctions.GetFieldDescriptor(Plugin.ACTAPPL, CType(curForm.EntityTypeID, ACTExpo.ACTFunctions.TableType), validationSettings.Data.ValidationURLField)
            End If
        End If


        Return fldValidation
    End Function

End Class
