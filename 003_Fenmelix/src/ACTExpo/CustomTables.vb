' Wraps the application's custom sub-entity tables and reads their field descriptors.
' CustomTables.GetCustomTables turns each sub-entity descriptor into a CustomTable that holds the
' descriptor and the application. The display-name and internal-name lookups search that list.
' Each CustomTable gets its field descriptors through the shared GetCustomTableFields functions,
' and each call to those asks the framework's sub-entity manager again.
Imports Act.Framework.Database
Imports System.ServiceModel
Imports Act.Framework
Imports Act.Framework.ComponentModel

Namespace ACTExpo
''' <summary>
''' Class CustomTable
'''  
''' </summary>
''' <remarks></remarks>

Public Class CustomTable
    Property Name As String
    Property CustomEntityDescriptor As Act.Framework.CustomEntities.CustomEntityDescriptor

    Private _ACTAPP As Act.UI.ActApplication
    Public Sub New(ByVal Name As String, ByVal ced As Act.Framework.CustomEntities.CustomEntityDescriptor, ByVal ACTAPP As Act.UI.ActApplication)
        Me.Name = Name
        Me.CustomEntityDescriptor = ced
        _ACTAPP = ACTAPP
    End Sub


    Public ReadOnly Property DisplayName As String
        Get
            Return Me.CustomEntityDescriptor.DisplayName
        End Get
    End Property

    ''' <summary>
    ''' Filled on the first read of FieldDescriptors and then reused, so fields added to the table
    ''' later are not seen by this instance.
    ''' </summary>
    Private _lstFields As List(Of CustomEntities.CustomEntityFieldDescriptor)
    Public ReadOnly Property FieldDescriptors As List(Of CustomEntities.CustomEntityFieldDescriptor)
        Get
            ' Every caller gets the same list instance, so changes a caller makes to it show up in
            ' later reads.
            If _lstFields Is Nothing Then _lstFields = CustomTables.GetCustomTableFields(Me, _ACTAPP)
            Return _lstFields
        End Get
    End Property


    ''' <summary>
    ''' Not cached: each read asks the manager again and returns a new list holding only fields of
    ''' the given data types.
    ''' </summary>
    Public ReadOnly Property FieldDescriptors(ByVal filteredFieldTypes As FieldDataType()) As List(Of CustomEntities.CustomEntityFieldDescriptor)
        Get
            Return CustomTables.GetCustomTableFields(Me, filteredFieldTypes, _ACTAPP)
        End Get
    End Property


    ''' <summary>
    ''' Asks the framework for a manager on every read, keyed by this table's descriptor.
    ''' </summary>
    Public ReadOnly Property Manager As CustomEntities.CustomSubEntityManager(Of CustomEntities.CustomSubEntity)
        Get
            Return _ACTAPP.ActFramework.CustomEntities.GetSubEntityManager(Of CustomEntities.CustomSubEntity)(CustomEntityDescriptor)
        End Get
    End Property


    ''' <summary>
    ''' Inside this property, Name means the parameter, not the table's Name property. The match
    ''' ignores case and uses the internal field name when isReal is True, otherwise the display
    ''' name.
    ''' </summary>
    Public ReadOnly Property GetFieldDescriptor(ByVal Name As String, Optional ByVal isReal As Boolean = False) As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            For Each desc As DBFieldDescriptor In FieldDescriptors
                If isReal Then
                    If desc.Name.ToLower = Name.ToLower Then Return desc
                Else
                    If desc.DisplayName.ToLower = Name.ToLower Then Return desc
                End If

            Next
            ' Reached when no descriptor matches, including when the table has no fields.
            Return Nothing
        End Get
    End Property
End Class


''' <summary>
''' Class CustomTables 
'''  
''' </summary>
''' <remarks></remarks>
Public Class CustomTables


    ''' <summary>
    ''' Gets the custom tables.
    ''' </summary>
    ''' <returns>List(Of CustomTable).</returns>
    Public Shared Function GetCustomTables(ByVal ACTAPPL As Act.UI.ActApplication) As List(Of CustomTable)
        Dim retour As New List(Of CustomTable)

        ' Builds new wrappers on every call, so their field caches start empty.
        For Each desc As CustomEntities.CustomEntityDescriptor In ACTAPPL.ActFramework.CustomEntities.GetCustomSubEntities()
            retour.Add(New CustomTable(desc.Name, desc, ACTAPPL))
        Next

        Return retour
    End Function

    ''' <summary>
    ''' Gets the custom table by display name.
    ''' </summary>
    ''' <param name="DisplayName">The display name.</param>
    ''' <returns>CustomTable.</returns>
    Public Shared Function GetCustomTableByDisplayName(ByVal DisplayName As String, ByVal ACTAPPL As Act.UI.ActApplication) As CustomTable
        Dim retour As CustomTable = Nothing

        ' Every lookup rebuilds the whole table list, and the first case-insensitive match wins.
        ' The result is Nothing when there is no match.
        For Each cet As CustomTable In CustomTables.GetCustomTables(ACTAPPL)
            If cet.DisplayName.ToLower = DisplayName.ToLower Then
                retour = cet
                Exit For
            End If
        Next

        Return retour
    End Function

    ''' <summary>
    ''' Gets the custom table by internal name.
    ''' </summary>
    ''' <param name="InternalName">Name of the internal.</param>
    ''' <returns>CustomTable.</returns>
    Public Shared Function GetCustomTableByInternalName(ByVal InternalName As String, ByVal ACTAPPL As Act.UI.ActApplication) As CustomTable
        Dim retour As CustomTable = Nothing

        For Each cet As CustomTable In CustomTables.GetCustomTables(ACTAPPL)
            ' Spaces are removed from the descriptor name and every "cust_" is removed from the
            ' lowered input, but spaces in the input are kept. For example, descriptor "Booth
            ' Info" becomes "boothinfo", and input "CUST_BoothInfo" becomes "boothinfo", so they
            ' match.
            If cet.CustomEntityDescriptor.Name.ToLower.Replace(" ", "") = InternalName.ToLower.Replace("cust_", "") Then
                retour = cet
                Exit For
            End If
        Next

        Return retour
    End Function

    ''' <summary>
    ''' Gets the custom table fields.
    ''' </summary>
    ''' <returns>List(Of CustomEntityFieldDescriptor)</returns>
    Public Shared Function GetCustomTableFields(ByVal ct As CustomTable, ByVal ACTAPPL As Act.UI.ActApplication) As List(Of CustomEntities.CustomEntityFieldDescriptor)
        Dim retour As New List(Of CustomEntities.CustomEntityFieldDescriptor)

        Dim manager = ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of CustomEntities.CustomSubEntity)(ct.CustomEntityDescriptor)

        ' Copies into a new list, so the caller owns what is returned.
        retour.AddRange(manager.GetCustomEntityFieldDescriptors)

        Return retour
    End Function

    ''' <summary>
    ''' Gets the custom table fields.
    ''' </summary>
    ''' <param name="ct">The ct.</param>
    ''' <returns>List(Of CustomEntityFieldDescriptor)</returns>
    Public Shared Function GetCustomTableFields(ByVal ct As CustomTable, ByVal filteredFieldTypes As FieldDataType(), ByVal ACTAPPL As Act.UI.ActApplication) As List(Of CustomEntities.CustomEntityFieldDescriptor)
        Dim retour As New List(Of CustomEntities.CustomEntityFieldDescriptor)

        Dim manager = ACTAPPL.ActFramework.CustomEntities.GetSubEntityManager(Of CustomEntities.CustomSubEntity)(ct.CustomEntityDescriptor)

        ' The manager does the type filtering, and an empty result gives an empty list.
        retour.AddRange(manager.GetCustomEntityFieldDescriptors(filteredFieldTypes))

        Return retour
    End Function

End Class

End Namespace
