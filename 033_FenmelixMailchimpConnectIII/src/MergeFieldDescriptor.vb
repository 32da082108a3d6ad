' Copies a merge field model's tag, name, type and required flag into a plain object. The type
' string becomes a TypeEnum member.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class MergeFieldDescriptor
  Public Sub New()

  End Sub
  Public Sub New(mergeField As MergeField)
    Me.Tag = mergeField.Tag
    Me.DisplayName = mergeField.Name
    Me.FieldType = GetFieldType(mergeField.Type)
    Me.IsRequired = mergeField.Required
  End Sub

  Private Function GetFieldType(ft As String) As TypeEnum
    Dim tv As TypeEnum
    ' Case-sensitive match on member names; e.g. "dropdown" maps to dropdown, while "Dropdown" or
    ' an unknown type keeps the default, text.
    If [Enum].GetNames(GetType(TypeEnum)).Contains(ft) Then
      tv = CType([Enum].Parse(GetType(TypeEnum), ft), TypeEnum)
    End If
    Return tv
  End Function

  Public Enum TypeEnum
    text
    number
    radio
    dropdown
    [date]
    address
    phone
    url
    imageurl
    zip
    birthday
  End Enum

  Public Property Tag As String
  Public Property DisplayName As String
  Public Property FieldType As TypeEnum
  Public Property IsRequired As Boolean

End Class
