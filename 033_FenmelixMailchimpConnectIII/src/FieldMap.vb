''' <summary>
''' Maps Mailchimp merge-field descriptors to Act database fields, with separate fields for cleaned
''' and unsubscribed status. Lookups scan the entries by Tag rather than by key equality, so a
''' different descriptor instance with the same tag still matches.
''' </summary>
Public Class FieldMap
  Inherits Dictionary(Of MergeFieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor)
  Public Property CleanedField As Act.Framework.ComponentModel.DBFieldDescriptor
  Public Property UnsubscribedField As Act.Framework.ComponentModel.DBFieldDescriptor
  Public Property MergeFields As MergeFields
  ''' <summary>
  ''' Hides the base Clear so that the two status fields are reset as well.
  ''' </summary>
  Public Overloads Sub Clear()
    MyBase.Clear()
    CleanedField = Nothing
    UnsubscribedField = Nothing
  End Sub
  ''' <summary>
  ''' Returns the default False when no tag matches.
  ''' </summary>
  Public Function ContainsMergeField(mf As MergeFieldDescriptor) As Boolean
    For Each kvp In Me
      If kvp.Key.Tag = mf.Tag Then
        Return True
      End If
    Next kvp
  End Function
  Public Function GetDBFieldDescriptor(tag As String) As Act.Framework.ComponentModel.DBFieldDescriptor
    For Each kvp In Me
      If kvp.Key.Tag = tag Then
        Return kvp.Value
      End If
    Next kvp
    Return Nothing
  End Function
End Class
