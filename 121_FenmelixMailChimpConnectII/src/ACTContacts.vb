' Creates and refreshes Act contact records from mailing-list contacts, and sets a Boolean field
' on the Act contacts that match a set of email addresses. AddContact and UpdateContact both walk
' the list's FieldMap, which pairs each MailingField with an Act field descriptor. For each pair
' they read the value by the field's Tag from the mailing contact's dictionary, format it for the
' target field and write it. First and last names are held back and combined into the full-name
' field. Field errors are gathered per contact and added, prefixed with the email, to the caller's
' optional error list. The two UpdateCorresponding functions find contacts by OR-ing email
' criteria, then write either through the framework or with direct SQL, and return the IDs whose
' value differed.
Imports Fenmelix.ACTExpo
Imports Act.UI
Imports Fenmelix.ACTExpo.Services
Imports Act.Framework

Public Class ACTContacts

    ''' <summary>
    ''' Returns Nothing only if the framework cannot create a contact. If mailingList or its
    ''' FieldMap is Nothing, the new contact comes back with no values set and Update never called.
    ''' </summary>
    Public Shared Function AddContact(ByVal mailingContact As MailingContact, ByVal mailingList As MailingList, Optional ByVal errorList As List(Of String) = Nothing) As ACT.Framework.Contacts.Contact
        Dim contact As ACT.Framework.Contacts.Contact = Nothing
        Try
            contact = ActApplication.Instance.ActFramework.Contacts.CreateContact()
        Catch
            Return Nothing
        End Try

        Dim firstName As String = Nothing
        Dim lastName As String = Nothing

        ' The full-name descriptor is fetched up front because name fields bypass the generic
        ' write below, so the full name can be built once from both parts after the loop.
        Dim fullnameField As ACT.Framework.ComponentModel.DBFieldDescriptor = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")

        ' Errors stay local and are copied to errorList only at the end, so a Nothing errorList
        ' simply discards them.
        Dim errorText As New List(Of String)
        If mailingList IsNot Nothing Then
            If mailingList.FieldMap IsNot Nothing Then
                For Each kvp As KeyValuePair(Of MailingField, ACT.Framework.ComponentModel.DBFieldDescriptor) In mailingList.FieldMap
                    Dim fd As ACT.Framework.ComponentModel.DBFieldDescriptor = kvp.Value
                    ' Map entries with no Act field are skipped.
                    If fd IsNot Nothing Then
                        Dim mfld As MailingField = kvp.Key
                        Dim value As Object = Nothing
                        Try
                            ' A missing tag or failed lookup leaves value Nothing, so the field is
                            ' skipped without being reported.
                            value = mailingContact.ToDictionary(mfld.Tag)
                        Catch ex As Exception
                        End Try
                        If value IsNot Nothing Then
                            Dim errorOccurred As Boolean = False
                            Try
                                ' A value that cannot be converted for the target field is
                                ' recorded as "DisplayName: message", and errorOccurred prevents
                                ' the write.
                                value = FieldManager.FormatValueForWritingToField2(fd, value, False)
                            Catch ex As Exception
                                errorText.Add(String.Format("{0}: {1}", fd.DisplayName, ex.Message))
                                errorOccurred = True
                            End Try
                            Try
                                If Not errorOccurred Then
                                    ' Names are matched by display name without regard to case.
                                    ' "first name" goes to firstName, and "last name" or "surname"
                                    ' goes to lastName. Neither is written directly.
                                    If fd.DisplayName.ToLower() = "first name" Then
                                        firstName = value
                                    ElseIf fd.DisplayName.ToLower() = "last name" OrElse fd.DisplayName.ToLower() = "surname" Then
                                        lastName = value
                                    Else
                                        fd.SetValue(contact, value)
                                    End If
                                End If
                            Catch ex As Exception
                                ' A failed SetValue is reported together with the formatted value
                                ' it tried to write.
                                errorText.Add(String.Format("{0}: error ""{1}"" trying to write ""{2}""", fd.DisplayName, ex.Message, value.ToString()))
                            End Try
                        End If
                    End If
                Next
                Dim fullname As String = Nothing
                Dim sizeAttribute As Integer
                If fullnameField IsNot Nothing Then
                    sizeAttribute = ACTFunctions.GetStringSizeAttribute(fullnameField)
                    ' In VB a Nothing string equals String.Empty, so an unmapped name counts as
                    ' empty. For example, "Ann" and "Lee" give "Ann Lee", and only "Lee" gives
                    ' "Lee". Each result is passed to Truncate with the field's string size.
                    If firstName <> String.Empty Then
                        If lastName <> String.Empty Then
                            fullname = ACTExpo.Windows.Windows.Truncate(String.Format("{0} {1}", firstName, lastName), sizeAttribute)
                        Else
                            fullname = ACTExpo.Windows.Windows.Truncate(firstName, sizeAttribute)
                        End If
                    Else
                        If lastName <> String.Empty Then
                            fullname = ACTExpo.Windows.Windows.Truncate(lastName, sizeAttribute)
                        End If
                    End If
                    ' When both names are empty, fullname stays Nothing and the full-name field is
                    ' left alone.
                    If fullname <> String.Empty Then
                        fullnameField.SetValue(contact, fullname)
                    End If
                End If

                If errorList IsNot Nothing AndAlso errorText.Count > 0 Then
                    For Each errorMsg As String In errorText
                        ' Each message becomes "When adding <email> - <error>".
                        errorList.Add(String.Format("When adding {0} - {1}", mailingContact.Email(), errorMsg))
                    Next
                End If


                ' The contact is saved even if some fields failed; only the successful writes are
                ' included.
                contact.Update()
            End If
        End If
        Return contact
    End Function

    ''' <summary>
    ''' Finds the mailing contact whose email matches the value in the Act contact's EmailField,
    ''' then writes only the values that differ. updated is ByRef and is only ever set to True,
    ''' never reset, so callers must initialise it; a True passed in also forces the save.
    ''' </summary>
    Public Shared Sub UpdateContact(ByVal contact As ACT.Framework.Contacts.Contact, ByVal mailingList As MailingList, ByRef updated As Boolean, Optional ByVal errorList As List(Of String) = Nothing)
        If mailingList IsNot Nothing Then
            If mailingList.FieldMap IsNot Nothing Then
                Dim mailingContact As MailingContact = mailingList.GetMailingContact(mailingList.EmailField.GetValue(contact))
                ' No matching mailing contact means no change and no error message.
                If mailingContact IsNot Nothing Then
                    Dim firstName As String = Nothing
                    Dim lastName As String = Nothing

                    Dim fullnameField As ACT.Framework.ComponentModel.DBFieldDescriptor = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")


                    Dim errorText As New List(Of String)
                    For Each kvp As KeyValuePair(Of MailingField, ACT.Framework.ComponentModel.DBFieldDescriptor) In mailingList.FieldMap
                        Dim fd As ACT.Framework.ComponentModel.DBFieldDescriptor = kvp.Value
                        If fd IsNot Nothing Then
                            Dim mfld As MailingField = kvp.Key
                            Dim value As Object = Nothing
                            Try
                                value = mailingContact.ToDictionary(mfld.Tag)
                            Catch ex As Exception
                            End Try
                            If value IsNot Nothing Then
                                Dim errorOccurred As Boolean = False
                                Try
                                    value = FieldManager.FormatValueForWritingToField2(fd, value, False)
                                Catch ex As Exception
                                    errorText.Add(String.Format("{0}: {1}", fd.DisplayName, ex.Message))
                                    errorOccurred = True
                                End Try
                                Try
                                    If Not errorOccurred Then
                                        If fd.DisplayName.ToLower() = "first name" Then
                                            firstName = value
                                        ElseIf fd.DisplayName.ToLower() = "last name" OrElse fd.DisplayName.ToLower() = "surname" Then
                                            lastName = value
                                        Else
                                            Try
                                                ' The stored value is compared with the formatted
                                                ' value as strings. If GetValue returns Nothing,
                                                ' ToString throws and the Catch below writes without
                                                ' comparing.
                                                If fd.GetValue(contact).ToString() <> value Then
                                                    fd.SetValue(contact, value)
                                                    updated = True
                                                End If
                                            Catch ex As Exception
                                                Try
                                                    fd.SetValue(contact, value)
                                                    updated = True
                                                Catch ex2 As Exception
                                                    ' Only a failure of this second, unconditional write
                                                    ' is reported.
                                                    errorText.Add(String.Format("{0}: error ""{1}"" trying to write ""{2}""", fd.DisplayName, ex2.Message, value.ToString()))
                                                End Try
                                            End Try
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next
                    Dim fullname As String = Nothing
                    Dim sizeAttribute As Integer
                    If fullnameField IsNot Nothing Then
                        sizeAttribute = ACTFunctions.GetStringSizeAttribute(fullnameField)
                        If firstName <> String.Empty Then
                            If lastName <> String.Empty Then
                                fullname = ACTExpo.Windows.Windows.Truncate(String.Format("{0} {1}", firstName, lastName), sizeAttribute)
                            Else
                                fullname = ACTExpo.Windows.Windows.Truncate(firstName, sizeAttribute)
                            End If
                        Else
                            If lastName <> String.Empty Then
                                fullname = ACTExpo.Windows.Windows.Truncate(lastName, sizeAttribute)
                            End If
                        End If
                        ' The full name is rewritten only when it differs from the stored value,
                        ' so an unchanged name does not mark the contact as updated.
                        If fullname <> String.Empty AndAlso fullname <> fullnameField.GetValue(contact) Then
                            fullnameField.SetValue(contact, fullname)
                            updated = True
                        End If
                    End If

                    If errorList IsNot Nothing AndAlso errorText.Count > 0 Then
                        For Each errorMsg As String In errorText
                            ' Each message becomes "When updating <email> - <error>".
                            errorList.Add(String.Format("When updating {0} - {1}", mailingContact.Email(), errorMsg))
                        Next
                    End If


                    ' The contact is saved only when something changed or the caller passed
                    ' updated as True.
                    If updated Then
                        contact.Update()
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    '''     Updates ACT contact records to set the specified Boolean field to the specified value
    ''' </summary>
    ''' <param name="emailList">List of email addresses.</param>
    ''' <param name="emailField">Email address field to search most likely tbl_contact.E_Mail.</param>
    ''' <param name="field">Boolean field to change.</param>
    ''' <param name="value">Value to set.</param>
    Friend Shared Function UpdateCorrespondingActContacts(ByVal emailList As List(Of String), ByVal emailField As ACT.Framework.ComponentModel.DBFieldDescriptor, ByVal field As ACT.Framework.ComponentModel.DBFieldDescriptor, ByVal value As Boolean, Optional ByVal actFM As ActFramework = Nothing) As List(Of Guid)
        Dim contactIdList As New List(Of Guid)

        ' Falls back to the running application's framework. If neither that nor actFM is
        ' available, the method throws.
        If actFM Is Nothing Then
            Try
                actFM = ACT.UI.ActApplication.Instance.ActFramework
            Catch ex As Exception
            End Try
        End If
        If actFM Is Nothing Then
            Throw New Exception("Act Framework not provided.")
        End If

        ' Builds one criterion per email address, joined with OR, so a contact matching any
        ' address is found.
        Dim criteriaList As List(Of ACT.Framework.Lookups.Criteria) = ACTExpo.Lookups.GetCriteriasFromList(ACT.Framework.Lookups.LogicalOperator.Or_Operator, emailField, emailList, Nothing)
        Dim lookup As ACT.Framework.Lookups.ContactLookup = actFM.Lookups.LookupContactsReplace(criteriaList.ToArray(), True, True)
        Dim contactList As ACT.Framework.Contacts.ContactList = lookup.GetContacts(Nothing)
        For Each contact As ACT.Framework.Contacts.Contact In contactList
            ' Only contacts whose value differs are written. A failed write or save is skipped
            ' silently and its ID is left out. For example, if three contacts match and one
            ' already holds the value, at most two IDs are returned.
            If value <> field.GetValue(contact) Then
                Try
                    field.SetValue(contact, value)
                    contact.Update()
                    contactIdList.Add(contact.ID)
                Catch ex As Exception
                End Try
            End If
        Next
        Return contactIdList
    End Function

    ''' <summary>
    ''' Finds the same contacts as UpdateCorrespondingActContacts but writes the field with SQL
    ''' against the field's table and column instead of saving each contact.
    ''' </summary>
    Friend Shared Function UpdateCorrespondingActContactsUsingDirectConnection(ByVal emailList As List(Of String), ByVal emailField As ACT.Framework.ComponentModel.DBFieldDescriptor, ByVal field As ACT.Framework.ComponentModel.DBFieldDescriptor, ByVal value As Boolean, Optional ByVal actFM As ActFramework = Nothing) As List(Of Guid)
        Dim contactIdList As New List(Of Guid)

        If actFM Is Nothing Then
            Try
                actFM = ACT.UI.ActApplication.Instance.ActFramework
            Catch ex As Exception
            End Try
        End If
        If actFM Is Nothing Then
            Throw New Exception("Act Framework not provided.")
        End If

        Dim criteriaList As List(Of ACT.Framework.Lookups.Criteria) = ACTExpo.Lookups.GetCriteriasFromList(ACT.Framework.Lookups.LogicalOperator.Or_Operator, emailField, emailList, Nothing)
        Dim lookup As ACT.Framework.Lookups.ContactLookup = actFM.Lookups.LookupContactsReplace(criteriaList.ToArray(), True, True)
        Dim contactList As ACT.Framework.Contacts.ContactList = lookup.GetContacts(Nothing)

        Dim contactInClause As String = Nothing
        For Each contact As ACT.Framework.Contacts.Contact In contactList
            ' Builds a quoted, comma-separated ID list. Two contacts give "'id1','id2'," before
            ' the trailing comma is removed.
            contactInClause &= String.Format("'{0}',", contact.ID.ToString())
        Next
        ' With no matched contacts the clause is still Nothing, which VB treats as equal to
        ' String.Empty, so the trim is skipped.
        If contactInClause <> String.Empty Then
            contactInClause = contactInClause.Substring(0, contactInClause.Length - 1)
        End If
        Dim whereClause As String = String.Format("WHERE CONTACTID IN({0})", contactInClause)

        Dim conn As New ACTExpo.DirectAccess.ACTConnection()
        Dim select_cmd As New SqlClient.SqlCommand
        Dim select_dr As SqlClient.SqlDataReader = Nothing
        Try
            select_cmd.Connection = conn.StartSession(ACT.UI.ActApplication.Instance)
            ' Selects only contacts whose column differs from the value or is NULL. These IDs
            ' become the result, even though the update below covers every matched contact.
            select_cmd.CommandText = String.Format("SELECT CONTACTID FROM {0} {1} AND ({2}<>@value OR {2} IS NULL)", field.TableName, whereClause, field.ColumnName)
            ' The Boolean is sent as its string form, "True" or "False", for both the comparison
            ' and the update.
            select_cmd.Parameters.AddWithValue("@value", value.ToString())
            select_dr = select_cmd.ExecuteReader()
            If select_dr.HasRows Then
                While select_dr.Read()
                    contactIdList.Add(CType(select_dr(0), Guid))
                End While
            End If
        Catch ex As Exception
            contactIdList.Clear()
            Return contactIdList
        Finally
            ' A failed select returns an empty ID list and the update is not run.
            Try
                If select_dr IsNot Nothing Then
                    select_dr.Close()
                End If
                ' Each command gets its own session from StartSession and closes it afterwards, so
                ' the update opens a fresh connection.
                select_cmd.Connection.Close()
            Catch ex As Exception
            End Try
        End Try


        Dim update_cmd As New SqlClient.SqlCommand()
        Try
            update_cmd.Connection = conn.StartSession(ACT.UI.ActApplication.Instance)
            ' The UPDATE reuses the same WHERE clause, so contacts that already hold the value are
            ' written too. They are still absent from the returned list.
            update_cmd.CommandText = String.Format("UPDATE {0} SET {1} = @value {2} ", field.TableName, field.ColumnName, whereClause)
            update_cmd.Parameters.AddWithValue("@value", value.ToString())
            update_cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' If the update fails, the list is cleared so the caller sees no contacts as changed.
            contactIdList.Clear()
        Finally
            Try
                update_cmd.Connection.Close()
            Catch ex As Exception
            End Try
        End Try

        Return contactIdList
    End Function
End Class
