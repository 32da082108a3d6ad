' Wraps one mailing list in the PerceptiveMCAPI client and connects it to the Act contact
' database. Every remote call follows the same steps: build an input object, fill it with
' InitializeInput and the list ID and key, run Execute, then read api_Response (JSON, decoded by
' the Deserialize helpers) and api_ErrorMessages. FieldMap pairs list merge fields with Act
' fields, and its EMAIL entry drives the contact lookups in GetContactList. Groups and Campaigns
' are fetched on first read and then cached in private fields. Errors are either logged to _Log,
' swallowed, or rethrown, depending on the method.
Imports PerceptiveMCAPI.Methods
Imports PerceptiveMCAPI.Types
Imports Act.Framework.ComponentModel

Public Class MailingList

    Public Property Name() As String
    Public Property ID() As String
    Public Property API_KEY() As String
    ''' <summary>
    ''' Set only by the DataItem constructor; GetEmails reads its member count to plan paging, so
    ''' lists built with the name/ID constructor cannot use GetEmails or GetContactList().
    ''' </summary>
    Public Property DataItem() As listsResults.DataItem
    ''' <summary>
    ''' Cache for Campaigns; Nothing until the first successful read.
    ''' </summary>
    Private _lstCampaigns As List(Of MailingCampaign)
    ''' <summary>
    ''' Cache for Groups; stays Nothing after a fetch that reports API errors.
    ''' </summary>
    Private _lstGroups As List(Of MailingGroup)
    ''' <summary>
    ''' Pairs each list merge field with an Act database field; EmailMailingField and EmailField
    ''' search it for the EMAIL tag.
    ''' </summary>
    Private _FieldMap As Dictionary(Of MailingField, DBFieldDescriptor)
    ''' <summary>
    ''' Shared log that receives caught exception messages and API error text from the methods
    ''' below.
    ''' </summary>
    Private _Log As ACTExpo.Files.TraceLog

    ''' <summary>
    ''' Builds a list from its parts, leaving DataItem as Nothing.
    ''' </summary>
    Public Sub New(ByVal Name As String, _
               ByVal ID As String, _
               ByVal API_KEY As String, ByVal Log As ACTExpo.Files.TraceLog)
        Me.Name = Name
        Me.ID = ID
        Me.API_KEY = API_KEY
        _Log = Log
    End Sub

    ''' <summary>
    ''' Builds a list from an API lists result, copying its name and id and keeping the item for its
    ''' stats.
    ''' </summary>
    Public Sub New(ByVal di As listsResults.DataItem, ByVal API_KEY As String, ByVal Log As ACTExpo.Files.TraceLog)
        DataItem = di
        Name = di.name
        ID = di.id
        Me.API_KEY = API_KEY
        _Log = Log
    End Sub


    ''' <summary>
    ''' The getter creates an empty map on first read; assigning Nothing makes the next read start a
    ''' new empty map.
    ''' </summary>
    Public Property FieldMap() As Dictionary(Of MailingField, DBFieldDescriptor)
        Get
            If _FieldMap Is Nothing Then
                _FieldMap = New Dictionary(Of MailingField, DBFieldDescriptor)
            End If
            Return _FieldMap
        End Get
        Set(ByVal value As Dictionary(Of MailingField, DBFieldDescriptor))
            _FieldMap = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first key whose Tag is exactly "EMAIL" in dictionary order. It reads the field
    ''' directly, so it never creates the map and returns Nothing when the map is unset or has no
    ''' such key.
    ''' </summary>
    Public ReadOnly Property EmailMailingField() As MailingField
        Get
            If _FieldMap IsNot Nothing Then
                For Each mf As MailingField In _FieldMap.Keys
                    If mf.Tag = "EMAIL" Then
                        Return mf
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The Act field mapped to the EMAIL merge field, or Nothing when there is no such mapping;
    ''' GetContactList builds its lookup column from this.
    ''' </summary>
    Public ReadOnly Property EmailField() As DBFieldDescriptor
        Get
            Dim mf As MailingField = EmailMailingField
            If mf IsNot Nothing Then
                If _FieldMap.ContainsKey(mf) Then
                    Return _FieldMap(mf)
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Both status queries go to ExportAPI with this list's ID and key; with no declared return
    ''' type they return Object.
    ''' </summary>
    Public Function GetUnsubscribedEmails()
        Return ExportAPI.GetEmailsByStatus(ExportAPI.EmailStatus.unsubscribed, Me.ID, Me.API_KEY)
    End Function

    Public Function GetCleanedEmails()
        Return ExportAPI.GetEmailsByStatus(ExportAPI.EmailStatus.cleaned, Me.ID, Me.API_KEY)
    End Function


    ''' <summary>
    ''' Looks up the Act contacts whose mapped e-mail field equals any member address. GetEmails
    ''' runs outside the Try, so its rethrown errors reach the caller. Lookup failures are logged
    ''' and give Nothing, and an empty list also gives Nothing.
    ''' </summary>
    Public Function GetContactList() As Act.Framework.Contacts.ContactList
        Dim cl As Act.Framework.Contacts.ContactList = Nothing
        Dim memberinput As New PerceptiveMCAPI.Types.listMembersInput

        Dim emails As List(Of String) = GetEmails()
        Try
            If emails.Count > 0 Then

                ' Needs EmailField to be mapped; if it is Nothing, the error is caught and logged.
                Dim ccEmail As Act.Framework.Lookups.CriteriaColumn = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(Me.EmailField)
                Dim cl_lookup As Act.Framework.Lookups.ContactLookup = Nothing
                Dim criteria(emails.Count - 1) As Act.Framework.Lookups.Criteria
                Dim i As Integer
                ' Every entry except the last is joined with Or. For addresses a, b, c this gives
                ' Or a, Or b, And c, which means a match on any of them.
                For i = 0 To emails.Count - 2
                    criteria(i) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or, 0, 0, _
                                                                     ccEmail, Act.Framework.Lookups.OperatorEnum.Equals, _
                                                                     emails(i))
                Next
                ' The last (or only) entry uses And. With a single address the loop does not run
                ' and this is the whole criteria array.
                criteria(emails.Count - 1) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.And, 0, 0, _
                                                                                ccEmail, Act.Framework.Lookups.OperatorEnum.Equals, _
                                                                                emails(emails.Count - 1))

                ' Replaces the application's current contact lookup. The result is sorted with the
                ' sort criteria of the contact list on screen.
                cl_lookup = Act.UI.ActApplication.Instance.ActFramework.Lookups.LookupContactsReplace(criteria, True, True)
                cl = cl_lookup.GetContacts(Act.UI.ActApplication.Instance.ApplicationState.CurrentContactList.SortCriteria)
            End If
        Catch ex As Exception
            _Log.Write(ex.Message)
        End Try
        Return cl
    End Function


    ''' <summary>
    ''' Same lookup as GetContactList(), but the addresses come from GetGroupEmails for one interest
    ''' group. Errors from that call are outside the Try and propagate.
    ''' </summary>
    Public Function GetContactList(ByVal Group As MailingGroup) As Act.Framework.Contacts.ContactList
        Dim cl As Act.Framework.Contacts.ContactList = Nothing
        Dim memberinput As New PerceptiveMCAPI.Types.listMembersInput

        Dim emails As List(Of String) = GetGroupEmails(Group)
        Try
            If emails.Count > 0 Then

                Dim ccEmail As Act.Framework.Lookups.CriteriaColumn = Act.UI.ActApplication.Instance.ActFramework.Lookups.GetCriteriaColumn(Me.EmailField)
                Dim cl_lookup As Act.Framework.Lookups.ContactLookup = Nothing
                Dim criteria(emails.Count - 1) As Act.Framework.Lookups.Criteria
                Dim i As Integer
                For i = 0 To emails.Count - 2
                    criteria(i) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.Or, 0, 0, _
                                                                     ccEmail, Act.Framework.Lookups.OperatorEnum.Equals, _
                                                                     emails(i))
                Next
                criteria(emails.Count - 1) = New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.And, 0, 0, _
                                                                                ccEmail, Act.Framework.Lookups.OperatorEnum.Equals, _
                                                                                emails(emails.Count - 1))

                cl_lookup = Act.UI.ActApplication.Instance.ActFramework.Lookups.LookupContactsReplace(criteria, True, True)
                cl = cl_lookup.GetContacts(Act.UI.ActApplication.Instance.ApplicationState.CurrentContactList.SortCriteria)
            End If
        Catch ex As Exception
            _Log.Write(ex.Message)
        End Try
        Return cl
    End Function


    ''' <summary>
    ''' Fetches member info for one address and builds a MailingContact from the decoded JSON. Any
    ''' exception, including a failed decode, is swallowed and gives Nothing.
    ''' </summary>
    Public Function GetMailingContact(ByVal email As String) As MailingContact
        Dim mc As MailingContact = Nothing
        Dim memberinput As New PerceptiveMCAPI.Types.listMemberInfoInput
        Try
            InitializeInput(memberinput, Me.API_KEY)

            memberinput.parms.id = Me.ID
            Dim the_email_address_list As New List(Of String)
            the_email_address_list.Add(email)
            memberinput.parms.email_address = the_email_address_list
            Dim method As New PerceptiveMCAPI.Methods.listMemberInfo(memberinput)
            Dim result As PerceptiveMCAPI.Types.listMemberInfoOutput = method.Execute()
            mc = New MailingContact(DeserializeSingleObjectJSON(result.api_Response))
        Catch ex As Exception
        End Try
        Return mc
    End Function


    ''' <summary>
    ''' Subscribes one contact and returns True on success. A Nothing contact also returns True,
    ''' with no call made. A contact with an empty e-mail is logged and returns False.
    ''' </summary>
    Public Function AddMailingContact(ByVal mc As MailingContact, ByVal lstMailingGroups As List(Of MailingGroup), ByVal UpdateExisting As Boolean) As Boolean
        If mc IsNot Nothing Then
            If mc.Email() = String.Empty Then
                _Log.Write("1 contact without e-mail address was skipped!")
                Return False
            End If

            Dim NewMember As New PerceptiveMCAPI.Types.listSubscribeInput()
            InitializeInput(NewMember, Me.API_KEY)
            NewMember.parms.id = Me.ID
            ' No confirmation mail is sent and existing interests are not replaced; only
            ' update_existing comes from the caller.
            NewMember.parms.double_optin = False
            NewMember.parms.replace_interests = False
            NewMember.parms.update_existing = UpdateExisting
            NewMember.parms.email_address = mc.Email()


            ' Copies every contact value into merge_vars except EMAIL, because the address travels
            ' in email_address instead.
            If mc.ToDictionary.Count > 0 Then
                For Each kvp As KeyValuePair(Of String, Object) In mc.ToDictionary
                    Dim Key As String = kvp.Key
                    Dim Value As Object = kvp.Value
                    If Key <> "EMAIL" Then
                        CType(NewMember.parms.merge_vars, Dictionary(Of String, Object)).Add(Key, Value)
                    End If
                Next

            End If


            ' Each non-Nothing group becomes its own grouping entry: the grouping ID, and a groups
            ' list holding just that group's name. Two groups from one grouping give two entries
            ' with the same id.
            If lstMailingGroups IsNot Nothing Then
                Dim lstGroupings As New List(Of interestGroupings)
                For Each mg As MailingGroup In lstMailingGroups
                    If mg IsNot Nothing Then
                        Dim ig As New interestGroupings
                        ig.id = mg.GroupingID
                        ig.name = mg.Name
                        ig.groups = New List(Of String)
                        ig.groups.Add(ig.name)
                        lstGroupings.Add(ig)
                    End If
                Next

                ' Add throws if merge_vars already has a "Groupings" key; the contact's own
                ' "Groupings" value would collide here.
                CType(NewMember.parms.merge_vars, Dictionary(Of String, Object)).Add("Groupings", lstGroupings)
            End If
            Dim listSubscribe As New listSubscribe(NewMember)
            Dim output As listSubscribeOutput = listSubscribe.Execute()
            ' A plain "true" or "false" (any case) is returned directly. Any other reply is
            ' decoded as JSON and checked first for client error messages, then for a nonzero
            ' error_count.
            If output.api_Response.ToLower() = "true" Then
                Return True
            ElseIf output.api_Response.ToLower() = "false" Then
                Return False
            Else
                ' Decoded before the error-message check, so a reply that is not JSON throws out
                ' of this method uncaught.
                Dim results As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)
                If output.api_ErrorMessages.Count > 0 Then
                    LogErrors(_Log, output.api_ErrorMessages)
                    Return False
                End If
                If results("error_count") > 0 Then
                    For Each result In CType(results("errors"), Object)

                        ' Cuts the message at the first "<a href=" so no link is logged. The index
                        ' > 0 test means a message that starts with it is logged whole.
                        Dim index As Integer = result("message").indexof("<a href=")
                        If index > 0 Then
                            _Log.Write(result("message").ToString.Substring(0, index))
                        Else
                            _Log.Write(result("message"))
                        End If
                    Next
                    Return False
                End If
                Return True
            End If

        End If
        ' Reached only when mc is Nothing.
        Return True
    End Function


    ''' <summary>
    ''' Sends all contacts in one batch call, each tagged with the given groups. The ByRef counts
    ''' are set only for keys present in the reply, so the caller's values survive otherwise; a
    ''' Nothing or empty list leaves them alone and returns True. It returns False on client errors
    ''' or any rejected entry.
    ''' </summary>
    Public Function AddMailingContacts(ByVal lst As List(Of MailingContact), ByVal lstMailingGroups As List(Of MailingGroup), ByVal UpdateExisting As Boolean, ByRef AddCount As Integer, ByRef UpdateCount As Integer, ByRef RejectedCount As Integer) As Boolean
        If lst IsNot Nothing Then
            If lst.Count > 0 Then
                Dim memberBatch As New PerceptiveMCAPI.Types.listBatchSubscribeInput()
                InitializeInput(memberBatch, Me.API_KEY)
                ' Asks the client to validate the input before sending.
                memberBatch.api_Validate = True
                memberBatch.parms.id = Me.ID
                memberBatch.parms.double_optin = False
                memberBatch.parms.replace_interests = False
                memberBatch.parms.update_existing = UpdateExisting

                Dim batch As New List(Of Dictionary(Of String, Object))
                For Each mc As MailingContact In lst
                    ' Each contact dictionary goes into the batch unchanged, EMAIL key included,
                    ' unlike the single-contact method, which moves EMAIL to email_address.
                    batch.Add(mc.ToDictionary)
                Next

                ' The groupings are added to every member entry, so the batch holds lst.Count
                ' entries. Unlike the single-contact method, a Nothing group
                ' is not skipped here and throws.
                If lstMailingGroups IsNot Nothing Then
                    Dim lstGroupings As New List(Of interestGroupings)
                    For Each mg As MailingGroup In lstMailingGroups
                        Dim ig As New interestGroupings
                        ig.id = mg.GroupingID
                        ig.name = mg.Name
                        ig.groups = New List(Of String)
                        ig.groups.Add(ig.name)
                        lstGroupings.Add(ig)
                    Next
                    For Each member As Dictionary(Of String, Object) In batch
                        ' The indexer overwrites any existing "Groupings" value instead of
                        ' throwing, and every member shares the same list instance.
                        member("Groupings") = lstGroupings
                    Next
                End If


                memberBatch.parms.batch = batch
                Dim batchSubscribe As New PerceptiveMCAPI.Methods.listBatchSubscribe(memberBatch)

                Dim output As PerceptiveMCAPI.Types.listBatchSubscribeOutput = batchSubscribe.Execute()
                ' Decoded before any error check; if the reply is not JSON, this throws to the
                ' caller.
                Dim results As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)


                ' Counts are copied before the error checks, so the caller gets them even when
                ' False is returned.
                If results.ContainsKey("add_count") Then AddCount = results("add_count")
                If results.ContainsKey("update_count") Then UpdateCount = results("update_count")
                If results.ContainsKey("error_count") Then RejectedCount = results("error_count")

                ' Client error messages take priority over the reply's own errors and are logged
                ' through LogErrors.
                If output.api_ErrorMessages.Count > 0 Then
                    LogErrors(_Log, output.api_ErrorMessages)
                    Return False
                End If
                If results.ContainsKey("error_count") Then
                    If RejectedCount > 0 Then
                        ' Logs each rejected entry's message, cut before any "<a href=" as in the
                        ' single-contact path. One rejection makes the whole call return False
                        ' even though the others may have been added.
                        For Each result In CType(results("errors"), Object)

                            Dim index As Integer = result("message").indexof("<a href=")
                            If index > 0 Then
                                _Log.Write(result("message").ToString.Substring(0, index))
                            Else
                                _Log.Write(result("message"))
                            End If
                        Next
                        Return False
                    End If

                End If

            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Same batch subscribe as the overload above, but with no groupings, so each member dictionary
    ''' is sent exactly as ToDictionary returns it.
    ''' </summary>
    Public Function AddMailingContacts(ByVal lst As List(Of MailingContact), ByVal UpdateExisting As Boolean, ByRef AddCount As Integer, ByRef UpdateCount As Integer, ByRef RejectedCount As Integer) As Boolean
        If lst IsNot Nothing Then
            If lst.Count > 0 Then
                Dim memberBatch As New PerceptiveMCAPI.Types.listBatchSubscribeInput()
                InitializeInput(memberBatch, Me.API_KEY)
                memberBatch.api_Validate = True
                memberBatch.parms.id = Me.ID
                memberBatch.parms.double_optin = False
                memberBatch.parms.replace_interests = False
                memberBatch.parms.update_existing = UpdateExisting


                ' One dictionary per contact, in list order, so error entries in the reply refer
                ' to this order.
                Dim batch As New List(Of Dictionary(Of String, Object))
                For Each mc As MailingContact In lst
                    batch.Add(mc.ToDictionary)
                Next
                memberBatch.parms.batch = batch
                Dim batchSubscribe As New PerceptiveMCAPI.Methods.listBatchSubscribe(memberBatch)

                Dim output As PerceptiveMCAPI.Types.listBatchSubscribeOutput = batchSubscribe.Execute()
                Dim results As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)


                If results.ContainsKey("add_count") Then AddCount = results("add_count")
                If results.ContainsKey("update_count") Then UpdateCount = results("update_count")
                If results.ContainsKey("error_count") Then RejectedCount = results("error_count")

                If output.api_ErrorMessages.Count > 0 Then
                    LogErrors(_Log, output.api_ErrorMessages)
                    Return False
                End If
                ' An error_count of zero, or no error_count key at all, falls through to True.
                If results.ContainsKey("error_count") Then
                    If RejectedCount > 0 Then
                        For Each result In CType(results("errors"), Object)

                            Dim index As Integer = result("message").indexof("<a href=")
                            If index > 0 Then
                                _Log.Write(result("message").ToString.Substring(0, index))
                            Else
                                _Log.Write(result("message"))
                            End If
                        Next
                        Return False
                    End If

                End If

            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Collects every member address page by page, 15000 per page. An error on any page is logged
    ''' and rethrown, so partial results are never returned.
    ''' </summary>
    Public Function GetEmails() As List(Of String)
        Dim lst As New List(Of String)
        Dim memberinput As New PerceptiveMCAPI.Types.listMembersInput
        ' The Double quotient is converted to Integer implicitly. For 20000 members: 20000/15000 =
        ' 1.33, plus 1 = 2.33, which becomes 2 pages; 0 members gives 1 page.
        Dim iCounter As Integer = Math.Abs(DataItem.stats.member_count / 15000) + 1
        For i = 0 To iCounter - 1
            Try
                InitializeInput(memberinput, Me.API_KEY)
                memberinput.parms.id = Me.ID
                memberinput.parms.limit = 15000
                ' start is the page number, not a member offset, so the pages run 0, 1, ... with
                ' limit as the page size.
                memberinput.parms.start = i
                Dim method As New PerceptiveMCAPI.Methods.listMembers(memberinput)
                Dim output As PerceptiveMCAPI.Types.listMembersOutput = method.Execute()
                Dim results As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(output.api_Response)
                ' (Mono's serializer gives a JSON array as an ArrayList, taken as the array.)
                Dim oData As Object() = CType(results("data"), IEnumerable).Cast(Of Object)().ToArray()
                If oData IsNot Nothing Then
                    For n = 0 To oData.GetUpperBound(0)
                        Dim row As Dictionary(Of String, Object) = oData(n)
                        ' Each row is a decoded member object; only its "email" value is kept.
                        lst.Add(row("email"))
                    Next

                End If
            Catch ex As Exception
                _Log.Write(ex.Message)
                ' The loop stops at the first failure, and the addresses gathered so far are
                ' discarded.
                Throw
            End Try
        Next

        Return lst
    End Function


    ''' <summary>
    ''' Subscribes a bare address with no merge vars, updating the member if it already exists. It
    ''' returns True only if the reply is exactly lowercase "true".
    ''' </summary>
    Public Function AddEmail(ByVal email As String) As Boolean

        Dim NewMember As New PerceptiveMCAPI.Types.listSubscribeInput()
        InitializeInput(NewMember, Me.API_KEY)
        NewMember.parms.id = Me.ID
        NewMember.parms.double_optin = False
        NewMember.parms.replace_interests = False
        NewMember.parms.update_existing = True
        NewMember.parms.email_address = email
        Dim listSubscribe As New PerceptiveMCAPI.Methods.listSubscribe(NewMember)

        Dim output As PerceptiveMCAPI.Types.listSubscribeOutput = listSubscribe.Execute()
        Return output.api_Response = "true"

    End Function


    ''' <summary>
    ''' Unsubscribes the address without a goodbye mail; success means a reply of exactly "true".
    ''' </summary>
    Public Function RemoveEmail(ByVal email As String) As Boolean

        Dim member As New PerceptiveMCAPI.Types.listUnsubscribeInput()
        InitializeInput(member, Me.API_KEY)
        member.parms.id = Me.ID
        member.parms.email_address = email
        member.parms.send_goodbye = False


        Dim method As New PerceptiveMCAPI.Methods.listUnsubscribe(member)
        Dim output As PerceptiveMCAPI.Types.listUnsubscribeOutput = method.Execute()
        Return output.api_Response = "true"

    End Function

    ''' <summary>
    ''' Treats a member-info call with no client error messages as proof that the contact's valid
    ''' address is on the list. Exceptions give False.
    ''' </summary>
    Public Function ContactExists(ByVal c As Act.Framework.Contacts.Contact) As Boolean
        Dim memberinput As New PerceptiveMCAPI.Types.listMemberInfoInput
        Try
            InitializeInput(memberinput, Me.API_KEY)

            memberinput.parms.id = Me.ID
            Dim the_email_address_list As New List(Of String)
            the_email_address_list.Add(c.ValidEmailAddress)
            memberinput.parms.email_address = the_email_address_list
            Dim method As New PerceptiveMCAPI.Methods.listMemberInfo(memberinput)
            Dim result As PerceptiveMCAPI.Types.listMemberInfoOutput = method.Execute()
            If result.api_ErrorMessages.Count = 0 Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Returns each merge field's "tag" in reply order. Any failure is swallowed, giving an empty
    ''' or partly filled list.
    ''' </summary>
    Public Function GetFieldTags() As List(Of String)
        Dim lst As New List(Of String)
        Try
            Dim fieldsInput As New PerceptiveMCAPI.Types.listMergeVarsInput
            InitializeInput(fieldsInput, Me.API_KEY)
            fieldsInput.parms.id = Me.ID
            Dim fieldsMethod As New PerceptiveMCAPI.Methods.listMergeVars(fieldsInput)
            Dim fieldsOutput As PerceptiveMCAPI.Types.listMergeVarsOutput = fieldsMethod.Execute()
            Dim FieldTagsList As List(Of Dictionary(Of String, Object)) = DeserializeMultipleObjectJSON(fieldsOutput.api_Response)
            If FieldTagsList.Count > 0 Then
                For Each FieldTag As Dictionary(Of String, Object) In FieldTagsList
                    lst.Add(FieldTag.Item("tag"))
                Next
            End If
        Catch ex As Exception
        End Try

        Return lst
    End Function

    ''' <summary>
    ''' Same request as GetFieldTags, but it collects the display "name" of each merge field.
    ''' </summary>
    Public Function GetFieldNames() As List(Of String)
        Dim lst As New List(Of String)
        Try
            Dim fieldsInput As New PerceptiveMCAPI.Types.listMergeVarsInput
            InitializeInput(fieldsInput, Me.API_KEY)
            fieldsInput.parms.id = Me.ID
            Dim fieldsMethod As New PerceptiveMCAPI.Methods.listMergeVars(fieldsInput)
            Dim fieldsOutput As PerceptiveMCAPI.Types.listMergeVarsOutput = fieldsMethod.Execute()
            Dim FieldTagsList As List(Of Dictionary(Of String, Object)) = DeserializeMultipleObjectJSON(fieldsOutput.api_Response)
            If FieldTagsList.Count > 0 Then
                For Each FieldTag As Dictionary(Of String, Object) In FieldTagsList
                    lst.Add(FieldTag.Item("name"))
                Next
            End If
        Catch ex As Exception
        End Try

        Return lst
    End Function

    ''' <summary>
    ''' Same request again, turning each merge field dictionary into a MailingField through
    ''' MailingFields.GetFieldFromDictionary; errors are swallowed.
    ''' </summary>
    Public Function GetFields() As List(Of MailingField)
        Dim lst As New List(Of MailingField)
        Try
            Dim fieldsInput As New PerceptiveMCAPI.Types.listMergeVarsInput
            InitializeInput(fieldsInput, Me.API_KEY)
            fieldsInput.parms.id = Me.ID
            Dim fieldsMethod As New PerceptiveMCAPI.Methods.listMergeVars(fieldsInput)
            Dim fieldsOutput As PerceptiveMCAPI.Types.listMergeVarsOutput = fieldsMethod.Execute()
            Dim FieldTagsList As List(Of Dictionary(Of String, Object)) = DeserializeMultipleObjectJSON(fieldsOutput.api_Response)
            If FieldTagsList.Count > 0 Then
                For Each FieldTag As Dictionary(Of String, Object) In FieldTagsList
                    lst.Add(MailingFields.GetFieldFromDictionary(FieldTag))
                Next
            End If
        Catch ex As Exception
        End Try

        Return lst
    End Function


    ''' <summary>
    ''' Creates a merge field from the MailingField's tag, name, type, visibility and required flag.
    ''' It returns True only if the client reports no error messages, so error code 254 and any
    ''' exception both give False.
    ''' </summary>
    Public Function AddField(ByVal Field As MailingField) As Boolean
        Try

            Dim addMergeVarInput As New PerceptiveMCAPI.Types.listMergeVarAddInput
            InitializeInput(addMergeVarInput, Me.API_KEY)
            addMergeVarInput.parms.id = Me.ID
            addMergeVarInput.parms.tag = Field.Tag
            addMergeVarInput.parms.name = Field.DisplayName
            addMergeVarInput.parms.options = New PerceptiveMCAPI.Types.mergevar_options()
            addMergeVarInput.parms.options.field_type = Field.FieldType
            addMergeVarInput.parms.options.[Public] = Field.IsPublic
            addMergeVarInput.parms.options.req = Field.IsRequired

            Dim addMergeVarMethod As New PerceptiveMCAPI.Methods.listMergeVarAdd(addMergeVarInput)
            Dim addMergeVarOutput As PerceptiveMCAPI.Types.listMergeVarAddOutput = addMergeVarMethod.Execute()
            If addMergeVarOutput.api_ErrorMessages.Count = 0 Then
                Return True
            End If
            Dim x As Integer = 2
            If addMergeVarOutput.api_ErrorMessages(0).code = 254 Then
                'field already exists
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The tag is upper-cased before sending, so callers may pass any case. It returns True only
    ''' when no error messages come back; exceptions give False.
    ''' </summary>
    Public Function RemoveField(ByVal FieldTag As String) As Boolean
        Try
            Dim delMergeVarInput As New PerceptiveMCAPI.Types.listMergeVarDelInput
            InitializeInput(delMergeVarInput, Me.API_KEY)
            delMergeVarInput.parms.id = Me.ID
            delMergeVarInput.parms.tag = FieldTag.ToUpper

            Dim delMergeVarMethod As New PerceptiveMCAPI.Methods.listMergeVarDel(delMergeVarInput)
            Dim delMergeVarOutput As PerceptiveMCAPI.Types.listMergeVarDelOutput = delMergeVarMethod.Execute

            If delMergeVarOutput.api_ErrorMessages.Count = 0 Then
                Return True

            End If

        Catch ex As Exception

        End Try
        Return False

    End Function

    ''' <summary>
    ''' Flattens the interest groupings into one MailingGroup per group, each carrying its
    ''' grouping's id and name. A grouping with groups A and B gives two entries.
    ''' </summary>
    Public ReadOnly Property Groups() As List(Of MailingGroup)
        Get
            ' The list is stored only after a fetch without errors, so a failed fetch is tried
            ' again on the next read.
            If _lstGroups Is Nothing Then
                Dim lstGroups As New List(Of MailingGroup)
                Dim goptions As New PerceptiveMCAPI.Types.listInterestGroupingsInput

                InitializeInput(goptions, Me.API_KEY)
                goptions.parms.id = Me.ID
                Dim gmethod As New PerceptiveMCAPI.Methods.listInterestGroupings(goptions)
                Dim goutput As PerceptiveMCAPI.Types.listInterestGroupingsOutput = gmethod.Execute()
                Dim lstIGs As List(Of Dictionary(Of String, Object)) = DeserializeMultipleObjectJSON(goutput.api_Response)

                For Each ig As Dictionary(Of String, Object) In lstIGs
                    Dim GroupingName As String = ig.Item("name")
                    ' The groups array may arrive as any enumerable, so it is copied to an array
                    ' first.
                    Dim groupItems As Object() = CType(ig.Item("groups"), IEnumerable).Cast(Of Object)().ToArray()
                    For i = 0 To groupItems.GetUpperBound(0)
                        Dim group As Dictionary(Of String, Object) = groupItems(i)
                        Dim mg As New MailingGroup(ig.Item("id"), GroupingName, group("name"), group)
                        lstGroups.Add(mg)
                    Next
                Next
                ' Errors are checked only after the loop. The groups parsed so far are returned
                ' but not cached.
                If goutput.api_ErrorMessages.Count > 0 Then
                    LogErrors(_Log, goutput.api_ErrorMessages)
                    Return lstGroups
                End If
                _lstGroups = lstGroups
            End If
            Return _lstGroups
        End Get
    End Property


    ''' <summary>
    ''' Delegates to ExportAPI with this list's ID and key.
    ''' </summary>
    Public Function GetGroupEmails(ByVal Group As MailingGroup) As List(Of String)
        Return ExportAPI.GetGroupEmails(Me.ID, Group, Me.API_KEY)
    End Function




    ''' <summary>
    ''' Lists up to 1000 campaigns filtered to this list's ID. Each one links back to this list and
    ''' shares its key and log.
    ''' </summary>
    Public ReadOnly Property Campaigns() As List(Of MailingCampaign)
        Get
            ' The campaigns are fetched once and cached, with no refresh; a fetch that throws is
            ' not cached, so the next read tries again.
            If _lstCampaigns Is Nothing Then
                Dim lstCampaigns As New List(Of MailingCampaign)

                Dim campaigninput As New PerceptiveMCAPI.Types.campaignsInput
                InitializeInput(campaigninput, Me.API_KEY)
                campaigninput.parms.limit = 1000
                ' The filters dictionary is assumed to exist already; only its list_id entry is
                ' set.
                CType(campaigninput.parms.filters, Dictionary(Of String, Object)).Item("list_id") = Me.ID
                Dim campaignmethod As New PerceptiveMCAPI.Methods.campaigns(campaigninput)
                Dim campaignoutput As PerceptiveMCAPI.Types.campaignsOutput = campaignmethod.Execute()
                Dim campaignResults As Dictionary(Of String, Object) = DeserializeSingleObjectJSON(campaignoutput.api_Response)

                For Each result As Dictionary(Of String, Object) In CType(campaignResults("data"), Object)
                    Dim mc As New MailingCampaign(result("id"), result("title"), Me, Me.API_KEY, _Log)
                    ' The raw send_time is stored first, so if the UTC-to-local conversion throws,
                    ' the unconverted value remains.
                    mc.SentTime = result("send_time")
                    Try
                        mc.SentTime = TimeZoneInfo.ConvertTimeFromUtc(mc.SentTime, TimeZoneInfo.Local)
                    Catch ex As Exception

                    End Try
                    mc.Status = result("status")
                    lstCampaigns.Add(mc)
                Next
                _lstCampaigns = lstCampaigns
            End If

            Return _lstCampaigns
        End Get
    End Property

End Class
