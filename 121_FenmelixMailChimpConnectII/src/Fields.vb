''' <summary>
''' Turns a field-type name into FieldType; the name match is case-sensitive, and an unknown or
''' Nothing name falls back to the default member, text, instead of throwing.
''' </summary>
Public Class Fields
   Public Enum FieldType
      [text]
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

   ''' <summary>
   ''' Returns FieldType, string must be value of FieldType
   ''' </summary>
   Public Shared Function GetFieldType(ByVal ft As String) As FieldType
      Dim reval As FieldType
      If [Enum].GetNames(GetType(FieldType)).Contains(ft) Then
         reval = [Enum].Parse(GetType(FieldType), ft)
      End If
      Return reval
   End Function
End Class
