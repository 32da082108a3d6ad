' Holds the description of one custom field: the constructor fills the names, alias and data type,
' while AllowEmpty and Length keep their defaults (False and Nothing) until set through their
' properties.
Imports Act.Framework.Database

Public Class CustomField
    Public Property DisplayName As String
    Public Property [Alias] As String
    Public Property DataType As FieldDataType
    Public Property PropertyName As String
    Public Property GridDisplayName As String
    Public Property AllowEmpty As Boolean
    Public Property Length As String

    Public Sub New([Alias] As String, DisplayName As String, PropertyName As String, GridDisplayName As String,
                   dt As FieldDataType)
        Me.[Alias] = [Alias]
        Me.DisplayName = DisplayName
        Me.PropertyName = PropertyName
        Me.DataType = dt
        Me.GridDisplayName = GridDisplayName
    End Sub


End Class
