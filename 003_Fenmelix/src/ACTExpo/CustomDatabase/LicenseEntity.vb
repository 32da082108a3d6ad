Imports Act.Framework.CustomEntities
Imports Act.Framework.MutableEntities

Namespace ACTExpo.CustomDatabase
''' <summary>
''' One row of the registration table, holding a licence number and a database ID. Its columns are
''' found by display name through the manager.
''' </summary>
Public Class LicenseEntity
    Inherits CustomSubEntity

#Region "Static Fields"
    Public Const TableName As String = "DATABASE_REGISTRATION"
    Public Const TableDisplayName As String = "Custom Database Registration"
    ''' <summary>
    ''' Existing tables are found through these display names, "License" and "DatabaseID". Changing
    ''' them stops existing tables from being found.
    ''' </summary>
    Public Shared licenseField As New CustomField("LICENSE", "License", "License", Act.Framework.Database.FieldDataType.String)
    Public Shared databaseIDField As New CustomField("DB_ID", "DatabaseID", "DatabaseID", Act.Framework.Database.FieldDataType.String)

#End Region

#Region "Constructor"

    Public Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

#End Region

#Region "Private members"

    ''' <summary>
    ''' Never assigned. The getters and setters receive them by value, so every read or write
    ''' repeats the descriptor lookup.
    ''' </summary>
    Private fLicense As CustomEntityFieldDescriptor
    Private fDatabaseID As CustomEntityFieldDescriptor

#End Region

#Region "Properties"

    ''' <summary>
    ''' The manager argument is needed to locate the column's descriptor.
    ''' </summary>
    Default Public Property LicenseNumber(ByVal databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity)) As String
        Get
            Return CType(Me.GetFieldValue(fLicense, licenseField, databaseRegistrationManager), String)
        End Get
        Set(ByVal Value As String)
            Me.SetFieldValue(fLicense, licenseField, Value, databaseRegistrationManager)
        End Set
    End Property

    Public Property DatabaseID(ByVal databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity)) As String
        Get
            Return CType(Me.GetFieldValue(fDatabaseID, databaseIDField, databaseRegistrationManager), String)
        End Get
        Set(ByVal Value As String)
            Me.SetFieldValue(fDatabaseID, databaseIDField, Value, databaseRegistrationManager)
        End Set
    End Property

#End Region

#Region "Getters and setters"
    Private Function GetFieldValue(ByVal f As CustomEntityFieldDescriptor, cf As CustomField, databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity)) As Object
        'Test if the field descriptor is null
        If f Is Nothing Then
            'if yes, get the existing field descriptor.
            If databaseRegistrationManager IsNot Nothing Then
                f = RegistrationTable.GetExistingFieldDescriptor(cf, databaseRegistrationManager)
            End If
            'If still null, the custom table is not linked to the database registration anymore
            If f Is Nothing Then
                ' A missing column yields Nothing instead of an exception.
                Return Nothing
            End If
        End If
        Return f.GetValue(Me)
    End Function
    'sets a field value
    Private Sub SetFieldValue(ByVal f As CustomEntityFieldDescriptor, cf As CustomField, ByVal value As Object, databaseRegistrationManager As CustomSubEntityManager(Of LicenseEntity))

        'Test if the field descriptor is null
        If f Is Nothing Then
            'if yes, get the existing field descriptor.
            If databaseRegistrationManager IsNot Nothing Then
                f = RegistrationTable.GetExistingFieldDescriptor(cf, databaseRegistrationManager)
            End If
            'If still null, the custom table is not linked to the database registration anymore
            If f Is Nothing Then
                ' A missing column makes the write do nothing, without an error.
                Return
            End If
        End If
        f.SetValue(Me, value)
    End Sub
#End Region
End Class

End Namespace
