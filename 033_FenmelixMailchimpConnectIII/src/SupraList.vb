' Wraps a Mailchimp list member as a field dictionary keyed by merge tag, with the address under
' "EMAIL". The dictionary is filled either from an existing member or from an Act contact through
' the list's field map. The contact values are normalised by merge-field type and then copied into
' the wrapped Member. GetMember and Email read the same dictionary back out.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class SupraMember
    Inherits SupraEntity(Of Member)
    Public Property FieldDictionary As Dictionary(Of String, Object)

    Sub New(member As Member, list As SupraList)
        MyBase.New
        Me.Entity = member
        Me.SupraList = list
        Me.FieldDictionary = member.MergeFields
        ' Add throws if the merge fields already contain "EMAIL", and the indexer then overwrites
        ' it, so either way the key ends up holding the member's address.
        Try
            Me.FieldDictionary.Add("EMAIL", member.EmailAddress)
        Catch ex As Exception
            Me.FieldDictionary("EMAIL") = member.EmailAddress
        End Try
    End Sub

    Sub New(c As Act.Framework.Contacts.Contact, ml As SupraList, interests As List(Of SupraInterest))
        MyBase.New
        Me.Entity = New Member

        If ml.FieldMap Is Nothing Then Throw New Exception("No field map provided")
        Me.FieldDictionary = New Dictionary(Of String, Object)
        For Each front As KeyValuePair(Of MergeFieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor) In ml.FieldMap
            Dim mergeFieldDescriptor As MergeFieldDescriptor = front.Key
            Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = front.Value
            ' Merge fields with no mapped contact field are skipped.
            If fieldDescriptor Is Nothing Then Continue For
            '' fieldDescriptor can be nothing.
            Try
                Dim v As Object = fieldDescriptor.GetValue(c)
                If v Is Nothing Then v = ""
                If mergeFieldDescriptor.FieldType = MergeFieldDescriptor.TypeEnum.phone Then
                    '' phone numbers can be anything. Just remove "(" and replace ")" with "-".
                    If v IsNot Nothing Then
                        ' For example, "(555) 123-4567" becomes "555- 123-4567".
                        v = v.ToString.Replace("(", "").Replace(")", "-")
                    End If
                ElseIf mergeFieldDescriptor.FieldType = MergeFieldDescriptor.TypeEnum.birthday Then
                    If IsDate(v) Then
                        ' Year 1 is the default DateTime value, which marks an empty date, so such
                        ' dates are left unformatted.
                        If CDate(v).Year > 1 Then
                            v = Format(v, "MM/dd")
                        End If

                    End If
                ElseIf mergeFieldDescriptor.FieldType = MergeFieldDescriptor.TypeEnum.date Then
                    If IsDate(v) Then
                        If CDate(v).Year > 1 Then
                            v = Format(v, "MM/dd/yyyy")
                        End If
                    End If
                ElseIf fieldDescriptor.ACTFieldType = Act.Framework.Database.FieldDataType.Time Then ''11
                    If IsDate(v) Then
                        v = CDate(v).ToShortTimeString
                    End If
                End If
                ' Backslashes are doubled and line breaks removed, so "a\b" followed by a newline
                ' becomes "a\\b". A later mapping with the same tag overwrites an earlier one.
                Me.FieldDictionary(mergeFieldDescriptor.Tag) = v.ToString.Replace("\", "\\").Replace(Chr(10), "").Replace(Chr(13), "")
            Catch ex As Exception
            End Try


        Next
        If FieldDictionary.Count > 0 Then
            For Each item In FieldDictionary
                Dim field As String = item.Key
                Dim value As String = item.Value
                ' The "EMAIL" entry sets the member's address rather than a merge field.
                If field <> "EMAIL" Then
                    Me.Entity.MergeFields.Add(field, value)
                Else
                    Me.Entity.EmailAddress = value
                End If
            Next
        End If

        If interests IsNot Nothing Then
            For Each i As SupraInterest In interests
                ' Each chosen interest is marked as subscribed, keyed by its id.
                Me.Entity.Interests.Add(i.Entity.Id, True)
            Next
        End If


    End Sub

    ''' <summary>
    ''' Builds the result from the mc argument, not from Me. The address comes from Email(), so it
    ''' is Nothing when mc has no "EMAIL" entry.
    ''' </summary>
    Function GetMember(mc As SupraMember, interests As List(Of SupraInterest)) As Member
        Dim m As New Member

        m.EmailAddress = mc.Email()
        If mc.FieldDictionary.Count > 0 Then
            For Each item In mc.FieldDictionary
                Dim field As String = item.Key
                Dim value As String = item.Value
                If field <> "EMAIL" Then
                    m.MergeFields.Add(field, value)
                End If
            Next
        End If

        If interests IsNot Nothing Then
            For Each i As SupraInterest In interests
                m.Interests.Add(i.Entity.Id, True)
            Next
        End If
        Return m
    End Function

    Public Function Email() As String
        If FieldDictionary.ContainsKey("EMAIL") Then
            Return FieldDictionary.Item("EMAIL").ToString
        Else
            Return Nothing
        End If
    End Function


End Class

''' <summary>
''' Both lists start empty.
''' </summary>
Public Class MergeFields
    Public Property Descriptors As List(Of MergeFieldDescriptor) = New List(Of MergeFieldDescriptor)
    Public Property Tags As New List(Of String)

End Class
