' Maps mailing fields to database field descriptors and keeps two more descriptors, for cleaned
' and unsubscribed status, outside the dictionary. Both lookups scan every pair in order and match
' on the Tag string rather than on key identity, returning the first hit or False/Nothing.
Imports Act.Framework.ComponentModel

Public Class FieldMap
   Inherits Dictionary(Of MailingField, DBFieldDescriptor)

   Public Property CleanedField As DBFieldDescriptor
   Public Property UnsubscribedField As DBFieldDescriptor
   ''' <summary>
   ''' Shadows the base Clear so both extra descriptors reset too; a call made through a
   ''' Dictionary-typed reference runs only the base Clear.
   ''' </summary>
   Overloads Sub Clear()
      MyBase.Clear()
      CleanedField = Nothing
      UnsubscribedField = Nothing
   End Sub

   Public Function ContainsField(ByVal mf As MailingField) As Boolean
      Dim reval As Boolean
      For Each kvp As KeyValuePair(Of MailingField, DBFieldDescriptor) In Me
         If (kvp.Key.Tag = mf.Tag) Then
            reval = True
            Exit For
         End If
      Next

      Return reval
   End Function

   Public Function GetDBFieldDescriptor(ByVal tag As String) As DBFieldDescriptor
      Dim reval As DBFieldDescriptor = Nothing

      For Each kvp As KeyValuePair(Of MailingField, DBFieldDescriptor) In Me
         If (kvp.Key.Tag = tag) Then
            reval = kvp.Value
            Exit For
         End If
      Next

      Return reval
   End Function
End Class
