' Describes one custom database field by alias, display name, property name and FieldDataType,
' plus a separate heading used in grids.
Option Explicit On
Option Strict On

Imports Act.Framework.Database

Public Class CustomField

    Property DisplayName As String
    Property [Alias] As String
    Property DataType As FieldDataType
    Property PropertyName As String
    Property GridDisplayName As String

    Public Sub New(ByVal [Alias] As String, ByVal DisplayName As String, ByVal PropertyName As String, ByVal dt As FieldDataType)

        Me.Alias = [Alias]
        Me.DisplayName = DisplayName
        Me.PropertyName = PropertyName
        ' Parameters shadow the other properties, so they need Me; dt has a different name, so
        ' DataType does not.
        DataType = dt
        ' With no grid heading given, the grid shows DisplayName.
        GridDisplayName = DisplayName

    End Sub

    ''' <summary>
    ''' Use this overload when the grid heading should differ from DisplayName.
    ''' </summary>
    Public Sub New(ByVal [Alias] As String, ByVal DisplayName As String, ByVal PropertyName As String, ByVal GridDisplayName As String, ByVal dt As FieldDataType)

        Me.Alias = [Alias]
        Me.DisplayName = DisplayName
        Me.PropertyName = PropertyName
        DataType = dt
        Me.GridDisplayName = GridDisplayName

    End Sub

End Class
