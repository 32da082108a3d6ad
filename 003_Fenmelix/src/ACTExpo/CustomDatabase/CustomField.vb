' Holds the naming and type details of one custom-table column: an alias, a display name (which
' RegistrationTable matches field descriptors on), a property name, a grid caption and a field
' data type.
Imports Act.Framework

Namespace ACTExpo.CustomDatabase
Public Class CustomField

#Region "Properties"
    Public Property DisplayName() As String

    Public Property [Alias]() As String

    Public Property DataType() As Act.Framework.Database.FieldDataType

    Public Property PropertyName() As String

    Public Property GridDisplayName() As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The grid caption copies DisplayName here; use the five-argument overload when the grid must
    ''' show a different caption.
    ''' </summary>
    Public Sub New(ByVal [Alias] As String, ByVal DisplayName As String, ByVal PropertyName As String, ByVal dt As Database.FieldDataType)
        Me.Alias = [Alias]
        Me.DisplayName = DisplayName
        Me.PropertyName = PropertyName
        Me.DataType = dt
        Me.GridDisplayName = DisplayName
    End Sub
    Public Sub New(ByVal [Alias] As String, ByVal DisplayName As String, ByVal PropertyName As String, ByVal GridDisplayName As String, ByVal dt As Database.FieldDataType)
        Me.Alias = [Alias]
        Me.DisplayName = DisplayName
        Me.PropertyName = PropertyName
        Me.DataType = dt
        Me.GridDisplayName = GridDisplayName
    End Sub
#End Region
End Class
End Namespace
