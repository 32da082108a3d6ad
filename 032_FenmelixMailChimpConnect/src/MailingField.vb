' Describes one merge field of a mailing list, whose Tag is the key MailingContact stores the
' value under and whose FieldType decides whether phone formatting applies there. Both
' constructors store the tag upper-cased; everything else is a plain property.
Imports Act.Framework
Imports Act.Framework.Enumerations

Public Class MailingField

    ''' <summary>
    ''' Short form for an optional, public text field; Order stays at its default of 0.
    ''' </summary>
    Public Sub New(ByVal Tag As String, ByVal DisplayName As String)
        ' Upper-casing turns "email" into "EMAIL", the key MailingContact.Email reads; a Nothing
        ' tag throws here, and setting Tag directly later skips the upper-casing.
        Me.Tag = Tag.ToUpper
        Me.DisplayName = DisplayName
        Me.FieldType = PerceptiveMCAPI.EnumValues.field_Type.text
        Me.IsRequired = False
        Me.IsPublic = True


    End Sub


    ''' <summary>
    ''' Sets every property except Order, which stays 0.
    ''' </summary>
    Public Sub New(ByVal Tag As String, ByVal DisplayName As String, ByVal FieldType As PerceptiveMCAPI.EnumValues.field_Type, ByVal IsRequired As Boolean, ByVal IsPublic As Boolean)
        Me.Tag = Tag.ToUpper
        Me.DisplayName = DisplayName
        Me.FieldType = FieldType
        Me.IsRequired = IsRequired
        Me.IsPublic = IsPublic
    End Sub

    Private _Tag As String
    Public Property Tag As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property


    Private _DisplayName As String
    Public Property DisplayName As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property


    Private _FieldType As PerceptiveMCAPI.EnumValues.field_Type
    Public Property FieldType As PerceptiveMCAPI.EnumValues.field_Type
        Get
            Return _FieldType
        End Get
        Set(ByVal value As PerceptiveMCAPI.EnumValues.field_Type)
            _FieldType = value
        End Set
    End Property


    Private _IsRequired As Boolean
    Public Property IsRequired As Boolean
        Get
            Return _IsRequired
        End Get
        Set(ByVal value As Boolean)
            _IsRequired = value
        End Set
    End Property

    Private _IsPublic As Boolean
    Public Property IsPublic As Boolean
        Get
            Return _IsPublic
        End Get
        Set(ByVal value As Boolean)
            _IsPublic = value
        End Set
    End Property


    ''' <summary>
    ''' Neither constructor sets this; MailingFields fills it from the "order" entry.
    ''' </summary>
    Private _Order As Integer
    Public Property Order As Integer
        Get
            Return _Order
        End Get
        Set(ByVal value As Integer)
            _Order = value
        End Set
    End Property

End Class
