' Flattens one Act! contact into a dictionary keyed by mailing field tag, using the mailing list's
' field map to choose which contact field feeds each tag. Each value is converted by the mailing
' field's type (phone, birthday or date) or by the Act! field type, then escaped and stripped of
' line breaks. Email reads back the "EMAIL" entry.
Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Framework.Contacts

Public Class MailingContact

    Public Property ToDictionary As Generic.Dictionary(Of String, String)

    Public Sub New(dic As Dictionary(Of String, String))
        Me.ToDictionary = dic
    End Sub

    Public Sub New(c As Contact, ml As MailingList)

        If ml.FieldMap Is Nothing Then
            Throw New Exception("No field map provided")
        End If

        ToDictionary = New Dictionary(Of String, String)
        For Each kvp In ml.FieldMap
            Dim mf As MailingField = kvp.Key, cf As DBFieldDescriptor = kvp.Value
            ' Unmapped tags get no dictionary entry at all.
            If cf Is Nothing Then
                ' field does not exist in transformation. 
                Continue For
            End If
            ' Any failure reading or converting one field is swallowed, so only that tag is left
            ' out and the loop goes on.
            Try

                Dim val = cf.GetValue(c)
                If val Is Nothing Then
                    val = ""
                End If

                'now translate between data types
                If mf.FieldType = Fields.FieldType.phone Then
                    If val IsNot Nothing Then
                        ' For example "(555)123-4567" becomes "555-123-4567".
                        val = val.ToString.Replace("(", "").Replace(")", "-")
                    End If
                ElseIf mf.FieldType = Fields.FieldType.birthday OrElse mf.FieldType = Fields.FieldType.date Then
                    ' Year 1 dates, such as an empty date, are skipped and left unformatted.
                    If IsDate(val) AndAlso CDate(val).Year > 1 Then
                        val = Format(val, "MM/dd/yyyy")
                    End If
                ElseIf cf.ACTFieldType = CType(11, Act.Framework.Database.FieldDataType) Then
                    If IsDate(val) Then
                        val = CDate(val).ToShortTimeString
                    End If
                End If

                ' Backslashes are escaped before quotes so the added escapes are not doubled: He
                ' said "hi" becomes He said \"hi\". A repeated tag overwrites the earlier value.
                ToDictionary(mf.Tag) = val.ToString.Replace("\", "\\").Replace("""", "\""").Replace(vbLf, "").Replace(vbCr, "")
            Catch ex As Exception

            End Try
        Next


    End Sub

    ''' <summary>
    ''' MailingField upper-cases every tag, so the upper-case "EMAIL" key is the one to look up;
    ''' Nothing is returned when no such key exists.
    ''' </summary>
    Public Function Email() As String
        If ToDictionary.ContainsKey("EMAIL") Then
            Return ToDictionary("EMAIL").ToString
        End If
        Return Nothing
    End Function

End Class
