' Creates, finds and deletes the Company-linked custom sub-entity whose rows hold a license and a
' database ID for LicenseEntity. CreateRegistrationTable and DeleteRegistrationTable both refuse
' non-administrators, then take a maintenance lock on the database while changing the schema and
' release it afterwards. GetNewFieldDescriptor builds the two columns from LicenseEntity's
' CustomField definitions. GetExistingFieldDescriptor later finds them again by display name, so
' LicenseEntity can read and write its values.
Imports Act.Framework
Imports Act.Framework.ComponentModel
Imports Act.Framework.CustomEntities
Imports Act.Framework.Database

Imports System.ComponentModel

Namespace ACTExpo.CustomDatabase
Public Class RegistrationTable

#Region "Get Set Field Descriptor"

    ''' <summary>
    ''' Gets the existing stored field descriptor, even if the custom entity does not exist anymore in the ACT database
    ''' </summary>
    ''' <param name="cf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetExistingFieldDescriptor(cf As CustomField, databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity)) As DBFieldDescriptor
        Dim fieldDescriptor As DBFieldDescriptor = Nothing
        If databaseRegistrationManager IsNot Nothing Then
            ' If GetFieldDescriptors throws, the exception is swallowed and fdList stays Nothing,
            ' so the caller gets Nothing instead of an exception.
            Dim fdList As DBFieldDescriptor() = Nothing
            Try
                fdList = databaseRegistrationManager.GetFieldDescriptors()
            Catch ex As Exception
                'Do nothing
            End Try
            If fdList IsNot Nothing Then
                ' Only the display name is compared, not alias or data type. The first match in
                ' the manager's list is returned.
                For Each fd As DBFieldDescriptor In fdList
                    'The displayName is used to ensure the field descriptor is linked to the custom entity
                    If fd.DisplayName = cf.DisplayName Then
                        Return fd
                    End If
                Next
            End If
        End If
        Return fieldDescriptor
    End Function

    ''' <summary>
    ''' Gets a new field descriptor
    ''' </summary>
    ''' <param name="cf"></param>
    ''' <param name="ced"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNewFieldDescriptor(cf As CustomField, ced As CustomEntityDescriptor)

        If ced IsNot Nothing Then
            ' The function declares no return type, so it returns Object. Callers must cast the
            ' result, as CreateRegistrationTable does.
            Return New FieldDescriptor(cf.DisplayName, cf.Alias, ced, cf.DataType)
        Else
            Return Nothing
        End If

    End Function
#End Region

#Region "Create Table"
    ''' <summary>
    ''' Crete the row registration table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateRegistrationTable() As Boolean
        Dim success As Boolean = False
        ' Non-administrators get a message and False before any lock is taken, so this path needs
        ' no unlock.
        If UserRoles.isAdministrator(Act.UI.ActApplication.Instance) = False Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", "Database Registration Table", MessageBoxButtons.OK)
            Return False
        End If
        ' The lock is taken before the Try, and the Finally releases it on every later path. An
        ' exception from creation or a field save still reaches the caller after the unlock.
        Act.UI.ActApplication.Instance.ActFramework.Database.LockDatabase(DatabaseLockReason.Maintenance)
        Try
        ' The sub-entity is attached to Company records and named from LicenseEntity's constants.
        Dim ced As CustomEntityDescriptor = Act.UI.ActApplication.Instance.ActFramework.CustomEntities.CreateCustomSubEntity(LicenseEntity.TableName,
                                                                                                                          LicenseEntity.TableDisplayName,
                                                                                                                          ParentEntity.Company,
                                                                                                                          True,
                                                                                                                          "Database Registration")


        If ced IsNot Nothing Then

            Dim fd1 As FieldDescriptor = CType(RegistrationTable.GetNewFieldDescriptor(LicenseEntity.licenseField, ced), FieldDescriptor)
            ' The license column is required, with a length of 450. The database ID column below
            ' is required, with a length of 50.
            fd1.AllowEmpty = False
            fd1.Attributes(FieldProperty.Length) = New LengthAttribute(450)
            ' Each field is saved on its own. If saving the second field throws, the first stays
            ' saved and no result is returned.
            Act.UI.ActApplication.Instance.ActFramework.Fields.Save(fd1)

            Dim fd2 As FieldDescriptor = CType(RegistrationTable.GetNewFieldDescriptor(LicenseEntity.databaseIDField, ced), FieldDescriptor)
            fd2.AllowEmpty = False
            fd2.Attributes(FieldProperty.Length) = New LengthAttribute(50)
            Act.UI.ActApplication.Instance.ActFramework.Fields.Save(fd2)


            ' Success is reported only when the entity was created and both saves finished.
            success = True
        End If
        Finally
        Act.UI.ActApplication.Instance.ActFramework.Database.UnlockDatabase()
        End Try
        Return success
    End Function
#End Region

#Region "Remove table"
    ''' <summary>
    ''' Delete the custom row registration table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteRegistrationTable() As Boolean
        Dim success As Boolean = False
        If UserRoles.isAdministrator(Act.UI.ActApplication.Instance) = False Then
            MessageBox.Show("You need to be an administrator of the database to perform this action.", "Database Registration Table", MessageBoxButtons.OK)
            Return False
        End If

        ' Here the lock is not released in a Finally. Instead, the outer Catch swallows every
        ' exception, so execution always reaches the unlock below.
        Act.UI.ActApplication.Instance.ActFramework.Database.LockDatabase(DatabaseLockReason.Maintenance)

        Try
            Dim customEntities As CustomEntityDescriptor() = Act.UI.ActApplication.Instance.ActFramework.CustomEntities.GetCustomSubEntities

            ' Only the first sub-entity whose Name equals TableName is deleted. If none matches,
            ' the loop ends and success is still True.
            For Each ced As CustomEntityDescriptor In customEntities
                If ced.Name = LicenseEntity.TableName Then
                    Try
                        Act.UI.ActApplication.Instance.ActFramework.CustomEntities.DeleteCustomEntity(ced)
                    Catch ex As Exception
                        ' A delete error is shown to the user here and the function then returns False.
                        MessageBox.Show(String.Format("Error while deleting '{0}' table.{1}{2}", ced.DisplayName, vbCrLf, ex.Message), "Database Registration Table", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' The rethrow skips success = True and lands in the outer Catch, so the
                        ' function returns False after the user has seen the message.
                        Throw
                    End Try
                    Exit For

                End If
            Next
            success = True
        Catch ex As Exception
        End Try
        Act.UI.ActApplication.Instance.ActFramework.Database.UnlockDatabase()
        Return success
    End Function
#End Region

End Class

End Namespace
