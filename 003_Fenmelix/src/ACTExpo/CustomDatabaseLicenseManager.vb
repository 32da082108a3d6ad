Imports Fenmelix.ACTExpo.CustomDatabase

Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities

Imports Act.Shared.Collections

Namespace ACTExpo
''' <summary>
''' This class proposes operations to add or remove licenses to the custom database registration table.
''' </summary>
''' <remarks></remarks>
Public Class CustomDatabaseLicenseManager
    ''' <summary>
    ''' RemoveLicense and AddLicense check this for Nothing before use.
    ''' </summary>
    Private _databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity)
    Private _ACTAPPL As Act.UI.ActApplication
    Private _customDatabasebase As FenmelixCustomDatabase

#Region "Constructor"

    ''' <summary>
    ''' Instanciates the Library with the custom database Registration table.
    ''' Each row registers a database.
    ''' </summary>
    ''' <param name="customDatabasebase">Current connected base</param>
    ''' <param name="databaseRegistrationManager">Database registration's manager</param>
    ''' <param name="ACTAPPL"></param>
    ''' <remarks></remarks>
    Public Sub New(customDatabasebase As FenmelixCustomDatabase, databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity), ACTAPPL As Act.UI.ActApplication)
        _databaseRegistrationManager = databaseRegistrationManager
        _ACTAPPL = ACTAPPL
        _customDatabasebase = customDatabasebase
    End Sub

#End Region

#Region "Class methods"

    ''' <summary>
    ''' Removes a license number from the custom Registration table
    ''' </summary>
    ''' <param name="license"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveLicense(ByVal license As LicenseEntity) As Boolean
        ' Stays True when no manager is set. It is False only when the delete throws.
        Dim success As Boolean = True
        If _databaseRegistrationManager IsNot Nothing Then
            Try
                _databaseRegistrationManager.DeleteCustomEntity(license)
            Catch ex As Exception
                success = False
            End Try
        End If
        Return success
    End Function

    ''' <summary>
    ''' Adds a license number to the custom Registration table
    ''' </summary>
    ''' <param name="licenseNumber"></param>
    ''' <param name="databaseID"></param>
    ''' <param name="overwrite"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddLicense(licenseNumber As String, databaseID As String, overwrite As Boolean) As Boolean
        If _databaseRegistrationManager IsNot Nothing Then
            ' Keys are licence numbers, so each number maps to one row. The database ID row sits
            ' under the empty GUID string "00000000-0000-0000-0000-000000000000".
            Dim existingLicenses As Dictionary(Of String, LicenseEntity) = GetLicenses()
            If existingLicenses IsNot Nothing Then
                If existingLicenses.ContainsKey(licenseNumber) Then
                    If overwrite Then
                        ' The old row is deleted before the new one is created, so the number
                        ' stays single. The removal's result is not checked.
                        RemoveLicense(existingLicenses(licenseNumber))
                    Else
                        ' Without overwrite, an existing number is left as it is and the call
                        ' reports False.
                        Return False
                    End If
                End If
            End If
            Try
                ' Any exception while creating, filling or saving the row makes the call return
                ' False.
                Dim license As LicenseEntity = _databaseRegistrationManager.CreateCustomEntity()
                license.LicenseNumber(_databaseRegistrationManager) = licenseNumber
                license.DatabaseID(_databaseRegistrationManager) = databaseID
                ' The new row is linked to the logged-on user's own contact record.
                license.SetContacts(_ACTAPPL.ActFramework.Contacts.GetContactAsContactList(_ACTAPPL.ActFramework.CurrentUser.Contact))
                ' The row is persisted only here, after both fields and the contact link are set.
                license.Update()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Gets all the licenses existing in the custom database registration table linked to the current database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CurrentUserLicenses() As Dictionary(Of String, LicenseEntity)
        Dim licenses As New Dictionary(Of String, LicenseEntity)
        Dim licenseList As CustomEntityList(Of LicenseEntity) = _databaseRegistrationManager.GetCustomEntities

        If licenseList IsNot Nothing Then
            For Each license As LicenseEntity In licenseList
                Dim licenseNumber As String = license.LicenseNumber(_databaseRegistrationManager)

                Select Case licenseNumber
                    ' The empty-GUID row holds the database ID, not a licence, so it is never
                    ' returned as one.
                    Case Guid.Empty.ToString
                        'This is the empty row
                        ' Do Nothing
                    Case Else
                        'Test that the database id correspond
                        If license.DatabaseID(_databaseRegistrationManager) = _customDatabasebase.DatabaseID Then
                            licenses.Add(license.LicenseNumber(_databaseRegistrationManager), license)
                        End If
                End Select
            Next
        End If
        Return licenses
    End Function

    ''' <summary>
    ''' Gets the database ID registered in the custom database registration table. There should be only one database ID linked to the custom database.
    ''' It is saved with the empty license number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDatabaseID() As String
        Dim databaseID As String = Nothing
        Dim licenses As Dictionary(Of String, LicenseEntity) = GetLicenses()
        ' Returns Nothing when no empty-GUID row has been registered.
        If licenses.ContainsKey(Guid.Empty.ToString) Then
            databaseID = licenses(Guid.Empty.ToString).DatabaseID(_databaseRegistrationManager)
        End If
        Return databaseID
    End Function

    ''' <summary>
    ''' Gets all existing licenses.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLicenses() As Dictionary(Of String, LicenseEntity)
        Dim licenses As New Dictionary(Of String, LicenseEntity)
        Dim licenseList As CustomEntityList(Of LicenseEntity) = _databaseRegistrationManager.GetCustomEntities

        ' Unlike CurrentUserLicenses, this includes the empty-GUID row and rows of every database
        ' ID.
        For Each license As LicenseEntity In licenseList
            ' Dictionary.Add throws if two rows share a licence number.
            licenses.Add(license.LicenseNumber(_databaseRegistrationManager), license)
        Next
        Return licenses
    End Function

    ''' <summary>
    ''' Register a database id in the custom database registration table
    ''' </summary>
    ''' <param name="databaseID"></param>
    ''' <param name="overwrite"></param>
    ''' <remarks></remarks>
    Public Sub SetDatabaseID(databaseID As String, overwrite As Boolean)
        ' The database ID is stored as an ordinary row whose licence number is the empty GUID
        ' string. With overwrite, a previous ID row is replaced.
        Dim licenseNumber As String = Guid.Empty.ToString()
        AddLicense(licenseNumber, databaseID, overwrite)
    End Sub

#End Region

End Class
End Namespace
