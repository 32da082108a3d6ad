' This partial class maps a Mailchimp list's merge fields to Act! contact fields and uses that map
' to create, update and match Act! contacts from Mailchimp members. The FieldMap property builds
' the map on demand. It combines the list's merge fields, fetched through Manager with an EMAIL
' entry added first, with an ini section keyed by the list Id. SaveFieldMap writes the map back in
' the same Tag=Act field name form. ValidateFieldMap checks required fields and the email mapping.
' AddContactToAct and UpdateContact copy mapped member values into Act!, collecting per-field
' failures in LastExceptions instead of stopping. GetMember_Contacts pairs members with Act!
' contacts by email in batches.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Act.UI

Partial Public Class SupraList
    Inherits SupraEntity(Of Mailchimp.Net.Models.List)

    ''' <summary>
    ''' Cleared at the start of AddContactToAct and UpdateContact, so it holds only the errors from
    ''' the most recent of those calls and must be read straight after one of them.
    ''' </summary>
    Public Property LastExceptions As List(Of Exception) = New List(Of Exception)

    ''' <summary>
    ''' The number of members in the Mailchimp list.
    ''' </summary>
    Public Property MemberCount As Integer


    ''' <summary>
    ''' Supplies the API key for a lazily created Manager, plus the data file and Act! framework
    ''' that GetFieldMap reads the stored mapping from.
    ''' </summary>
    Public Property Settings As GeneralSettings

    Private _campaigns As List(Of SupraCampaign)    ' campaigns attached to this list

    ''' <summary>
    ''' MemberCount is copied from the list's stats once here and is not refreshed later; mgr may be
    ''' Nothing, in which case Manager builds one on first use.
    ''' </summary>
    Public Sub New(list As Mailchimp.Net.Models.List, settings As GeneralSettings, mgr As MailChimpManager)
        Entity = list
        Me.Settings = settings
        MemberCount = Entity.Stats.MemberCount
        Me._mgr = mgr
    End Sub


    Public ReadOnly Property Name As String
        Get
            Return Entity.Name
        End Get
    End Property

    Private _mgr As MailChimpManager
    ''' <summary>
    ''' Creates a manager from the current API key only when none was passed to the constructor or
    ''' set, then reuses it for every later merge-field request.
    ''' </summary>
    Public Property Manager As MailChimpManager
        Get
            If _mgr Is Nothing Then
                _mgr = New MailChimpManager(Settings.CurrentApiKeyData.ApiKey)
            End If
            Return _mgr
        End Get
        Set(value As MailChimpManager)
            _mgr = value
        End Set
    End Property


    ''' <summary>
    ''' When accessing this property, if it is null it will be populated with the values read from the data file.
    ''' </summary>
    Private _FieldMap As FieldMap = Nothing

    ''' <summary>
    ''' The map is rebuilt when it is Nothing or has no entries, so a map with nothing mapped is
    ''' reread on every access, with a fresh merge-field request each time. Setting an empty map
    ''' therefore has no lasting effect. Reading this property can throw when GetFieldList fails.
    ''' </summary>
    Public Property FieldMap As FieldMap
        Get
            If _FieldMap Is Nothing OrElse _FieldMap.Count = 0 Then
                _FieldMap = GetFieldMap(Settings)
            End If
            Return _FieldMap
        End Get
        Set(value As FieldMap)
            _FieldMap = value
        End Set
    End Property


    ''' <summary>
    ''' Gets the MergeFieldDescriptor for the Email field.
    ''' </summary>
    Public ReadOnly Property EmailMailingField As MergeFieldDescriptor
        Get
            ' Only the mapped keys are searched, so this returns Nothing when EMAIL exists among
            ' the merge fields but has no Act! field mapped to it.
            If FieldMap IsNot Nothing Then
                For Each mfd As MergeFieldDescriptor In FieldMap.Keys
                    If mfd.Tag = "EMAIL" Then
                        Return mfd
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    Private _emailField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
    ''' <summary>
    ''' The first non-Nothing result is cached in _emailField and is not reset by the FieldMap
    ''' setter. Reading EmailMailingField first forces the lazy load, so _FieldMap is populated by
    ''' the time it is read directly.
    ''' </summary>
    Public ReadOnly Property EmailField As Act.Framework.ComponentModel.DBFieldDescriptor
        Get
            If _emailField Is Nothing Then
                Dim mfd As MergeFieldDescriptor = EmailMailingField
                If mfd IsNot Nothing Then
                    If _FieldMap IsNot Nothing AndAlso _FieldMap.ContainsKey(mfd) Then
                        _emailField = _FieldMap(mfd)
                    End If
                End If
            End If
            Return _emailField
        End Get
    End Property

    ''' <summary>
    ''' Gets the Field Map (MergeFieldDescriptor - DBFieldDescriptor) for the list. Does not test validity.
    ''' </summary>
    ''' <returns>The field map.</returns>
    Public Function GetFieldMap(settings As GeneralSettings) As FieldMap
        ' Example: if the section for the list Id holds FNAME=First Name and UnsubscribedYN=Opt
        ' Out, FNAME is matched to its merge field and resolved to an Act! field. UnsubscribedYN
        ' is skipped in the loop, because it is not a merge tag, and is handled afterwards.
        ' Entries whose Act! field cannot be resolved are dropped without error.
        Dim fm As FieldMap
        fm = New FieldMap
        ' Merge fields are fetched first because their tags decide which ini keys count as
        ' mappings; this throws if the Mailchimp request fails.
        fm.MergeFields = GetFieldList()

        Dim keys As ArrayList = settings.DatabaseDataFile.GetSectionKeys(Entity.Id)
        If keys IsNot Nothing Then
            For Each key As String In keys
                If key <> String.Empty Then
                    ' The tag test is what keeps the UnsubscribedYN and CleanedYN keys out of the
                    ' merge-field mapping.
                    If fm.MergeFields.Tags.Contains(key) Then
                        Dim matchingDescriptor As MergeFieldDescriptor = Nothing
                        ' Finds the first descriptor whose tag equals the key; Descriptors and
                        ' Tags are filled in the same order by GetFieldList.
                        For Each mfd As MergeFieldDescriptor In fm.MergeFields.Descriptors
                            If mfd.Tag = key Then
                                matchingDescriptor = mfd
                                Exit For
                            End If
                        Next

                        If matchingDescriptor IsNot Nothing Then
                            Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                            Try
                                ' The stored value is an Act! field name; a lookup failure is
                                ' swallowed, leaving the descriptor Nothing so the mapping is left
                                ' out.
                                fieldDescriptor = settings.ActFramework.Contacts.GetContactFieldDescriptor(settings.DatabaseDataFile.GetKeyValue(Entity.Id, key))
                            Catch ex As Exception
                            End Try
                            If fieldDescriptor IsNot Nothing Then
                                fm.Add(matchingDescriptor, fieldDescriptor)
                            End If
                        End If
                    End If

                End If
            Next
        End If

        ' In Visual Basic a Nothing string compares equal to String.Empty, so both a missing key
        ' and an empty value leave UnsubscribedField unset.
        Dim unsubscribedList As String = settings.DatabaseDataFile.GetKeyValue(Entity.Id, "UnsubscribedYN")
        If unsubscribedList <> String.Empty Then
            Dim unsubscribedYNField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Try
                unsubscribedYNField = settings.ActFramework.Contacts.GetContactFieldDescriptor(unsubscribedList)
            Catch ex As Exception
            End Try
            If unsubscribedYNField IsNot Nothing Then
                fm.UnsubscribedField = unsubscribedYNField
            End If
        End If

        ' Same handling as the unsubscribed field; an unresolvable Act! field name leaves
        ' CleanedField unset rather than failing the whole map.
        Dim cleaned As String = settings.DatabaseDataFile.GetKeyValue(Entity.Id, "CleanedYN")
        If cleaned <> String.Empty Then
            Dim cleanedField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            Try
                cleanedField = settings.ActFramework.Contacts.GetContactFieldDescriptor(cleaned)
            Catch ex As Exception
            End Try
            If cleanedField IsNot Nothing Then
                fm.CleanedField = cleanedField
            End If
        End If

        Return fm
    End Function


    ''' <summary>
    ''' Saves the field mapping, unsubscribed field and cleaned field
    ''' </summary>
    ''' <param name="iniFile">The .ini file where it will be saved in the Database Data folder</param>
    Public Sub SaveFieldMap(iniFile As ACTExpo.Files.OldIniFile)
        ' The whole section is cleared first so that mappings removed since the last save do not
        ' survive. FieldMap is read after this; if the cached map is empty, the getter rebuilds it
        ' from settings.DatabaseDataFile at this point.
        iniFile.DeleteSection(Entity.Id)
        For Each fm As KeyValuePair(Of MergeFieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor) In FieldMap
            ' Writes the Act! field Name, which is the value GetFieldMap later passes to
            ' GetContactFieldDescriptor, so the saved map reloads to the same pairs.
            iniFile.SetKeyValue(Entity.Id, fm.Key.Tag, fm.Value.Name)
        Next
        If FieldMap.UnsubscribedField IsNot Nothing Then
            iniFile.SetKeyValue(Entity.Id, "UnsubscribedYN", FieldMap.UnsubscribedField.Name)
        End If
        If FieldMap.CleanedField IsNot Nothing Then
            iniFile.SetKeyValue(Entity.Id, "CleanedYN", FieldMap.CleanedField.Name)
        End If
    End Sub

    ''' <summary>
    ''' ValidateFieldMap returns exactly one of these; ErrorsFound is the only result that comes
    ''' with an errorMessage written by the check that produced it.
    ''' </summary>
    Public Enum FieldMapValidationEnum
        Validated
        ErrorsFound
        NotFound
        MapIsEmpty
        InvalidEmailField
    End Enum

    ''' <summary>
    ''' Confirms that the Field Map for this list is fully mapped.
    ''' </summary>
    ''' <returns>The result of the validation.</returns>
    Public Function ValidateFieldMap(ByRef errorMessage As String) As FieldMapValidationEnum
        ' Checks run in order: map present, map not empty, each required merge field mapped and
        ' resolvable, then the email field. The loop stops at the first failure. The email check
        ' runs last and replaces ErrorsFound. For example, with EMAIL unmapped, the loop sets
        ' ErrorsFound and the "Email Address is a required field" message. EmailField is then
        ' Nothing, so the result becomes InvalidEmailField while the message stays set.
        Dim rtn As FieldMapValidationEnum = FieldMapValidationEnum.Validated
        If FieldMap IsNot Nothing Then
            If FieldMap.Count > 0 Then
                For tagFieldIX As Integer = 0 To FieldMap.MergeFields.Descriptors.Count - 1
                    If FieldMap.MergeFields.Descriptors(tagFieldIX).IsRequired Then
                        If Not FieldMap.ContainsMergeField(FieldMap.MergeFields.Descriptors(tagFieldIX)) Then
                            errorMessage = $"{FieldMap.MergeFields.Descriptors(tagFieldIX).DisplayName} is a required field. It needs to be mapped to an Act! field."
                            rtn = FieldMapValidationEnum.ErrorsFound
                            Exit For
                        Else
                            ' The merge field is in the map, but looking its tag up again yields
                            ' no Act! field descriptor.
                            If FieldMap.GetDBFieldDescriptor(FieldMap.MergeFields.Descriptors(tagFieldIX).Tag) Is Nothing Then
                                errorMessage = $"Can't find the {FieldMap.MergeFields.Descriptors(tagFieldIX).Tag} field."
                                rtn = FieldMapValidationEnum.ErrorsFound
                                Exit For
                            End If
                        End If
                    End If
                Next
                If EmailField Is Nothing Then
                    rtn = FieldMapValidationEnum.InvalidEmailField
                End If
            Else
                rtn = FieldMapValidationEnum.MapIsEmpty
            End If
        Else
            rtn = FieldMapValidationEnum.NotFound
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Returns display names for every merge field, mapped or not, in GetFieldList order, so "Email
    ''' Address" comes first.
    ''' </summary>
    Public Function GetFieldNames() As List(Of String)
        Dim rtn As New List(Of String)
        For Each mfd As MergeFieldDescriptor In FieldMap.MergeFields.Descriptors
            rtn.Add(mfd.DisplayName)
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' The request reports failure through the ex argument rather than by throwing, so the error is
    ''' checked and rethrown with the list Id. EMAIL is added before the real fields, so it sits at
    ''' index 0 of Descriptors and Tags. Each later field is added to both lists together, keeping
    ''' them parallel.
    ''' </summary>
    Private Function GetFieldList() As MergeFields
        Dim rtn As MergeFields = New MergeFields
        Dim ex As Exception = Nothing

        Dim fields As IEnumerable(Of MergeField) = Manager.MergeFields.GetAll(Entity.Id, ex, Nothing)
        If ex IsNot Nothing Then
            Throw New Exception($"Could not get the merge fields for list {Entity.Id}: {ex.Message}", ex)
        End If
        AddEmailField(rtn)
        For fld As Integer = 0 To fields.Count - 1
            Dim mfd As New MergeFieldDescriptor(fields.ElementAtOrDefault(fld))
            rtn.Descriptors.Add(mfd)
            rtn.Tags.Add(fields.ElementAtOrDefault(fld).Tag)
        Next

        Return rtn
    End Function

    ''' <summary>
    ''' Adds a pseudo field for the email address.
    ''' </summary>
    Private Sub AddEmailField(fieldList As MergeFields)
        ' Gives EMAIL the same shape as a real merge field, marked required and of text type, so
        ' it can be mapped, saved and validated like the others.
        If fieldList IsNot Nothing Then
            Dim mfd As MergeFieldDescriptor = New MergeFieldDescriptor
            mfd.Tag = "EMAIL"
            mfd.DisplayName = "Email Address"
            mfd.IsRequired = True
            mfd.FieldType = MergeFieldDescriptor.TypeEnum.text
            fieldList.Descriptors.Add(mfd)
            fieldList.Tags.Add(mfd.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Gets the list of fields to be imported or compared.
    ''' </summary>
    Public Function GetFieldsToInclude() As List(Of MergeFieldDescriptor)
        ' Falls back to an empty list rather than Nothing, so callers can enumerate the result
        ' without a check.
        If FieldMap IsNot Nothing AndAlso FieldMap.MergeFields IsNot Nothing Then
            Return FieldMap.MergeFields.Descriptors
        Else
            Return New List(Of MergeFieldDescriptor)
        End If
    End Function

    ''' <summary>
    ''' Adds a Member (contact) to Act!.
    ''' </summary>
    ''' <param name="member">The member to add to Act!</param>
    ''' <returns>The contact that was created.</returns>
    Private Function AddContactToAct(member As SupraMember, ByRef operationStatus As ProgressReporting.OperationStatusEnum) As Act.Framework.Contacts.Contact
        ' If the contact cannot be created, the error is recorded, operationStatus is set to
        ' AbortedDueToError and Nothing is returned; otherwise operationStatus is left as passed
        ' in. Each mapped value is looked up by tag in the member's FieldDictionary; a missing tag
        ' throws, the error is swallowed and that field is skipped.
        Dim rtn As Act.Framework.Contacts.Contact = Nothing
        LastExceptions.Clear()
        Try
            rtn = ActApplication.Instance.ActFramework.Contacts.CreateContact
        Catch ex As Exception
            LastExceptions.Add(ex)
            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            Return rtn
        End Try
        Dim firstName As String = Nothing
        Dim lastName As String = Nothing
        ' The full-name field is looked up by its table-qualified name so it can be filled from
        ' the name parts gathered in the loop below.
        Dim fullNameDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")
        If FieldMap IsNot Nothing Then
            For Each entry As KeyValuePair(Of MergeFieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor) In FieldMap
                Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = entry.Value
                If fieldDescriptor IsNot Nothing Then
                    Dim mergeDescriptor As MergeFieldDescriptor = entry.Key
                    Dim value As Object = Nothing
                    Try
                        value = member.FieldDictionary.Item(mergeDescriptor.Tag)
                    Catch ex As Exception
                    End Try
                    If value IsNot Nothing Then
                        Dim writeException As Boolean = False
                        Try
                            ' Converts the Mailchimp value to the form the Act! field expects; on
                            ' failure the error is logged and the flag stops any write of this
                            ' value.
                            value = ACTExpo.FieldManager.FormatValueForWritingToField2(fieldDescriptor, value, False)
                        Catch ex As Exception
                            LastExceptions.Add(New Exception($"When getting value to write {member.Email} - {fieldDescriptor.DisplayName}: {ex.Message}"))
                            writeException = True
                        End Try
                        Try
                            If Not writeException Then              ' only do name parts if we didn't get an error (at least for the current name part)
                                ' Name parts are recognised by display name, case-insensitively
                                ' ("first name", "last name" or "surname"). They are held back and
                                ' written through the full-name field instead of directly.
                                If fieldDescriptor.DisplayName.ToLower = "first name" Then
                                    firstName = value
                                ElseIf fieldDescriptor.DisplayName.ToLower = "last name" OrElse fieldDescriptor.DisplayName.ToLower = "surname" Then
                                    lastName = value
                                Else
                                    fieldDescriptor.SetValue(rtn, value)
                                End If
                            End If
                        Catch ex As Exception
                            LastExceptions.Add(New Exception($"When adding {member.Email} - {fieldDescriptor.DisplayName}: error ""{ex.Message}"" trying to write ""{value.ToString}"""))
                        End Try
                    End If
                End If
            Next
            Dim fullName As String = Nothing
            If fullNameDescriptor IsNot Nothing Then
                ' The full name is first plus a space plus last when both are present, or
                ' whichever part is present, passed through Truncate with the field's size limit.
                ' For example, "Ann" and "Lee" give "Ann Lee"; with no first name, "Lee" alone is
                ' used. When both parts are empty, nothing is written.
                Dim lengthMax As Integer = ACTExpo.ACTFunctions.GetStringSizeAttribute(fullNameDescriptor)
                If firstName <> String.Empty Then
                    If lastName <> String.Empty Then
                        fullName = ACTExpo.Windows.Windows.Truncate($"{firstName} {lastName}", lengthMax)
                    Else
                        fullName = ACTExpo.Windows.Windows.Truncate(firstName, lengthMax)
                    End If
                Else
                    If lastName <> String.Empty Then
                        fullName = ACTExpo.Windows.Windows.Truncate(lastName, lengthMax)
                    End If
                End If
                If fullName <> String.Empty Then
                    fullNameDescriptor.SetValue(rtn, fullName)
                End If
            End If
            ' Saves all the values set above in one update.
            rtn.Update()
        End If
        Return rtn
    End Function


    ''' <summary>
    ''' Updates the contact information in Act! to match the information in Mailchimp.
    ''' </summary>
    ''' <param name="member">The Mailchimp Member</param>
    ''' <param name="contactList">The list of Act! contacts with this email address (might be more than one)</param>
    Private Function UpdateContact(member As Mailchimp.Net.Models.Member, contactList As Act.Framework.Contacts.ContactList) As Boolean
        ' Every contact in contactList gets the same mapped values, since several Act! contacts
        ' can share one email. rtn is not reset per contact, so once one contact changes, each
        ' later contact in the list is also saved. A Nothing member or contactList returns False
        ' without touching LastExceptions beyond clearing it.
        Dim rtn As Boolean = False
        LastExceptions.Clear()
        If FieldMap IsNot Nothing Then
            If member IsNot Nothing AndAlso contactList IsNot Nothing Then
                Try
                    ' Wrapping the member gives access to its FieldDictionary keyed by merge tag,
                    ' the same lookup AddContactToAct uses.
                    Dim mcMember As New SupraMember(member, Me)
                    For Each contact As Act.Framework.Contacts.Contact In contactList
                        Dim firstName As String = Nothing
                        Dim lastName As String = Nothing

                        Dim fullNameDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.FULLNAME")

                        For Each entry As KeyValuePair(Of MergeFieldDescriptor, Act.Framework.ComponentModel.DBFieldDescriptor) In FieldMap
                            Dim fieldDescriptor As Act.Framework.ComponentModel.DBFieldDescriptor = entry.Value
                            If fieldDescriptor IsNot Nothing Then
                                Dim mergeDescriptor As MergeFieldDescriptor = entry.Key
                                Dim value As Object = Nothing
                                Try
                                    value = mcMember.FieldDictionary.Item(mergeDescriptor.Tag)
                                Catch ex As Exception
                                End Try
                                If value IsNot Nothing Then
                                    Dim writeException As Boolean = False
                                    Try
                                        value = ACTExpo.FieldManager.FormatValueForWritingToField2(fieldDescriptor, value, False)
                                    Catch ex As Exception
                                        LastExceptions.Add(New Exception($"When getting value to write - {fieldDescriptor.DisplayName}: {ex.Message}"))
                                        writeException = True
                                    End Try
                                    Try
                                        If Not writeException Then
                                            If fieldDescriptor.DisplayName.ToLower = "first name" Then
                                                firstName = value
                                            ElseIf fieldDescriptor.DisplayName.ToLower = "last name" OrElse fieldDescriptor.DisplayName.ToLower = "surname" Then
                                                lastName = value
                                            Else
                                                Try
                                                    ' Writes only when the current value's string form
                                                    ' differs, so unchanged fields do not mark the
                                                    ' contact as modified. If reading the current value
                                                    ' throws, for example when ToString is called on a
                                                    ' Nothing value, the catch below writes
                                                    ' unconditionally.
                                                    If fieldDescriptor.GetValue(contact).ToString() <> value Then
                                                        fieldDescriptor.SetValue(contact, value)
                                                        rtn = True
                                                    End If
                                                Catch ex As Exception
                                                    Try
                                                        fieldDescriptor.SetValue(contact, value)
                                                        rtn = True
                                                    Catch ex2 As Exception
                                                        LastExceptions.Add(New Exception($"When updating {mcMember.Email} - {fieldDescriptor.DisplayName}: error ""{ex2.Message}"" trying to write ""{value.ToString}"""))
                                                    End Try
                                                End Try
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Next
                        Dim fullName As String = Nothing
                        If fullNameDescriptor IsNot Nothing Then
                            Dim lengthMax As Integer = ACTExpo.ACTFunctions.GetStringSizeAttribute(fullNameDescriptor)
                            If firstName <> String.Empty Then
                                If lastName <> String.Empty Then
                                    fullName = ACTExpo.Windows.Windows.Truncate($"{firstName} {lastName}", lengthMax)
                                Else
                                    fullName = ACTExpo.Windows.Windows.Truncate(firstName, lengthMax)
                                End If
                            Else
                                If lastName <> String.Empty Then
                                    fullName = ACTExpo.Windows.Windows.Truncate(lastName, lengthMax)
                                End If
                            End If
                            ' The current full name is compared as well, so a contact whose name
                            ' already matches is not saved just for this field.
                            If fullName <> String.Empty AndAlso fullName <> fullNameDescriptor.GetValue(contact) Then
                                fullNameDescriptor.SetValue(contact, fullName)
                                rtn = True
                            End If
                        End If
                        ' Update is called only when some field was written, for this contact or
                        ' an earlier one in the list.
                        If rtn Then
                            contact.Update()
                        End If
                    Next

                Catch ex As Exception
                    ' Any error not handled per field stops processing of the remaining contacts
                    ' for this member; it is logged with the member's email.
                    Try
                        LastExceptions.Add(New Exception($"Error updating {member.EmailAddress}: error ""{ex.Message}"""))
                    Catch ex2 As Exception
                    End Try
                End Try
            End If
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Gets Act! contacts that have an email to match the fieldmap
    ''' </summary>
    ''' <returns>List of Act! Contacts</returns>
    Public Function GetContactsWithEmailOnly(contactList As Act.Framework.Contacts.ContactList) As List(Of Act.Framework.Contacts.Contact)
        ' Keeps contacts for which GetActContactEmail returns a non-Nothing value; an empty string
        ' still counts as having an email.
        Dim rtn As New List(Of Act.Framework.Contacts.Contact)
        If contactList IsNot Nothing Then
            For Each contact As Act.Framework.Contacts.Contact In contactList
                Dim email As String = GetActContactEmail(contact)
                If email IsNot Nothing Then
                    rtn.Add(contact)
                End If
            Next
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Gets a dictionary of every member in "members" and a list of matching Act! contacts.
    ''' </summary>
    ''' <param name="members">The members whose emails we are to look for matching contacts for.</param>
    ''' <returns>A dictionary of members and their matching contacts.</returns>
    Public Function GetMember_Contacts(members As List(Of Mailchimp.Net.Models.Member), ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                                Optional reporting As ProgressReporting = Nothing
    ) As Dictionary(Of Mailchimp.Net.Models.Member, Act.Framework.Contacts.ContactList)
        ' Members are processed in batches of 5000. Each batch becomes an email-to-member
        ' dictionary, and ActDatabase returns contact IDs for each member. Results are built only
        ' if operationStatus is still NotCancelled, so callers must pass that value in. A cancel
        ' from reporting returns an empty dictionary.
        Dim rtn As New Dictionary(Of Mailchimp.Net.Models.Member, Act.Framework.Contacts.ContactList)
        If reporting IsNot Nothing Then
            reporting.Reporting(0, "Getting matching contacts in Act!")
        End If
        Dim emailFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor = EmailField
        If members IsNot Nothing AndAlso members.Count > 0 Then
            Dim memberList As New BatchList(Of Member)(members, 5000)
            ' Sized by member count although only one slot per batch is filled; unused slots stay
            ' Nothing and are skipped when the results are read.
            Dim getContactMemberDictionary(members.Count - 1) As Dictionary(Of Mailchimp.Net.Models.Member, List(Of System.Guid))
            For outerIX = 0 To memberList.Count - 1
                Dim dic As New Dictionary(Of String, Mailchimp.Net.Models.Member)
                For Each batchMember In memberList(outerIX)
                    Try
                        ' A duplicate email makes Add throw, and the error is ignored, so only the
                        ' first member with that email in the batch is looked up.
                        dic.Add(batchMember.EmailAddress, batchMember)
                    Catch ex As Exception
                    End Try
                Next
                getContactMemberDictionary(outerIX) = ActDatabase.GetDictionaryContactEmails(dic, EmailField, Nothing)
                If reporting IsNot Nothing Then
                    ' Progress is reported once per finished batch; a user cancel stops further
                    ' lookups and, through the status check below, skips building any results.
                    If reporting.Reporting(outerIX, memberList.Count, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                        operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                        Exit For
                    End If
                End If
            Next
            If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then
                Dim mg As New List(Of System.Guid)
                For batchIX As Integer = 0 To memberList.Count - 1
                    If getContactMemberDictionary(batchIX) IsNot Nothing Then
                        For Each memberEntry As KeyValuePair(Of Mailchimp.Net.Models.Member, List(Of System.Guid)) In getContactMemberDictionary(batchIX)
                            Dim cl As Act.Framework.Contacts.ContactList = Nothing
                            Try
                                ' If the IDs cannot be loaded, cl stays Nothing and the member is
                                ' still added with a Nothing list, which UpdateContact treats as
                                ' nothing to update.
                                cl = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, memberEntry.Value.ToArray())
                            Catch ex As Exception
                            End Try
                            Try
                                ' Adding a member that is already a key throws; the error is
                                ' ignored and the first contact list kept.
                                rtn.Add(memberEntry.Key, cl)
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                Next
            End If
        End If
        Return rtn
    End Function
End Class
