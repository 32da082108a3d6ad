''' <summary>
''' Describes one mailing list merge field. Both constructors upper-case the tag, which lets
''' MailingContact find its "EMAIL" entry, and a Nothing tag throws. The two-argument form defaults
''' to a public, optional text field.
''' </summary>
Public Class MailingField

    Public Property Tag As String
    Public Property DisplayName As String
    Public Property FieldType As Fields.FieldType
    Public Property IsRequired As Boolean
    Public Property IsPublic As Boolean
    Public Property Order As Integer

    Public Sub New(Tag As String, DisplayName As String)
        Me.Tag = Tag.ToUpper
        Me.DisplayName = DisplayName
        Me.FieldType = Fields.FieldType.text
        Me.IsRequired = False
        Me.IsPublic = True
    End Sub

    Public Sub New(Tag As String, DisplayName As String, FieldType As Fields.FieldType, IsRequired As Boolean, IsPublic As Boolean)
        Me.Tag = Tag.ToUpper
        Me.DisplayName = DisplayName
        Me.FieldType = FieldType
        Me.IsRequired = IsRequired
        Me.IsPublic = IsPublic
    End Sub

End Class

    
