' Links a mailing-list audience to contacts in an Act! database: it pages through list members,
' tags, saved segments and interests through Me.Manager, and maps member addresses back to Act!
' contacts through EmailField and FieldMap. Each remote call clears Me.LastExceptions first and
' records the error it returns, so callers read LastExceptions right after the call they care
' about. Long operations share a ByRef operationStatus that is only ever moved to CancelledByUser
' or AbortedDueToError. Callers test it against NotCancelled before acting on partial results.
' Address matching is done in lowercase on both sides.
Partial Public Class SupraList
    Inherits SupraEntity(Of Mailchimp.Net.Models.List)

    Public Function GetContactList( _
        ByVal emailList As List(Of String), _
        ByRef operationStatus As ProgressReporting.OperationStatusEnum, _
        Optional reporting As ProgressReporting = Nothing) As Act.Framework.Contacts.ContactList

        Dim cList As Act.Framework.Contacts.ContactList = Nothing
        Dim cFd As Act.Framework.Contacts.ContactFieldDescriptor = Me.EmailField

        ' A null or empty address list skips the database search and returns Nothing, not an empty
        ' ContactList.
        If (Not emailList Is Nothing) AndAlso (emailList.Count > 0) Then

            cList = ActDatabase.GetContactsByEmail(emailList, Me.EmailField, operationStatus, reporting)

        End If

        Return cList
    End Function

    Public Function GetReverseContactList( _
        ByVal emailList As List(Of String), _
        ByRef operationStatus As ProgressReporting.OperationStatusEnum, _
        Optional reporting As ProgressReporting = Nothing) As Act.Framework.Contacts.ContactList

        Dim cList As Act.Framework.Contacts.ContactList = Nothing
        ' Progress is reset to 0 with a status message before the id lookup, which may report its
        ' own progress.
        If Not reporting Is Nothing Then
            reporting.Reporting(0, "Getting unmatching contacts in Act!")
        End If

        If (Not emailList Is Nothing) AndAlso (emailList.Count > 0) Then
            Dim actContactIds As String() = ActDatabase.GetContactIdsByEmails(emailList, Me.EmailField, operationStatus, reporting)
            ' After a cancel or error no contact list is built, so the result stays Nothing.
            If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then

                Dim reversedContactIds As Guid() = ActDatabase.ReverseContacts(actContactIds)

                If actContactIds.Count > 0 Then
                    ' The fetched contacts use the sort criteria of the contact list currently
                    ' shown in Act!, so they appear in the same order as the user's current view.
                    cList = Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Act.UI.ActApplication.Instance.ApplicationState.CurrentContactList.SortCriteria, reversedContactIds)

                End If
            End If
        End If

        Return cList
    End Function

    Public Function GetContactsNotSubscribed(
                                                 ByVal contacts As List(Of Act.Framework.Contacts.Contact),
                                                 ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                                                 Optional ByVal reporting As ProgressReporting = Nothing
                                             ) As List(Of Act.Framework.Contacts.Contact)
        Dim ret As New List(Of Act.Framework.Contacts.Contact)
        Dim emailsProcessed As New List(Of String)
        Dim existingMemberEmails As New List(Of String)
        ' Passing no status means the member query carries no status filter, so addresses of every
        ' member returned are compared.
        existingMemberEmails = GetEmails(Nothing, operationStatus, reporting)
        existingMemberEmails = existingMemberEmails.ConvertAll(Function(e) If(e Is Nothing, e, e.ToLower))
        ' An empty audience yields every contact with an address. Matching ignores case:
        ' contact addresses and member addresses are both lowercased.
        If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then
            For Each c In contacts
                Dim email As String = GetActContactEmail(c)
                If Not email Is Nothing Then
                    If (Not emailsProcessed.Contains(email)) AndAlso (Not existingMemberEmails.Contains(email)) Then
                        ret.Add(c)
                        emailsProcessed.Add(email)
                    End If
                End If
            Next
        End If
        Return ret
    End Function
    '</GetContactsNotSubscribed>

#Region "Members"

    Private Function GetMember(ByVal email As String) As SupraMember
        Dim memb As SupraMember = Nothing
        ' Only an error from this lookup stays in LastExceptions after the call.
        Me.LastExceptions.Clear()
        Dim ex As Exception = Nothing
        Dim tm As Mailchimp.Net.Models.Member = Me.Manager.Members.Get(Me.Entity.Id, email, ex, Nothing)
        If Not tm Is Nothing Then
            '<AddEmailAddressParameter>
            If Not tm.MergeFields.ContainsKey("EMAIL") Then
                tm.MergeFields.Add("EMAIL", email)
            End If
            '</AddEmailAddressParameter>
            memb = New SupraMember(tm, Me)
        Else
            ' A missing member with no error returns Nothing and leaves LastExceptions empty.
            If Not ex Is Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        End If
        Return memb
    End Function

    Private Function GetMembers(
                                ByVal status As Mailchimp.Net.Models.StatusEnum?,
                                ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                                Optional ByVal reporting As ProgressReporting = Nothing
                              ) As List(Of Mailchimp.Net.Models.Member)
        Dim ret As New List(Of Mailchimp.Net.Models.Member)
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        '<SetupQuery>
        Dim limit As Integer = 1000
        ' Paging uses Limit/Offset; rc is filled by GetAll with the total member count the server
        ' reports for the query.
        Dim q As New Mailchimp.Net.Core.MemberRequestExt( _
            status,
            Me) With {
            .Limit = limit,
            .Offset = 0
        }
        Dim rc As Integer

        '</SetupQuery>
        '<GetResponse>
        Dim ml As IEnumerable(Of Mailchimp.Net.Models.Member) = Me.Manager.Members.GetAll(Me.Entity.Id, ex, q, rc)

        '</GetResponse>
        If Not ml Is Nothing Then
            ret.AddRange(ml)
            ' For example, rc = 2500 with limit 1000 gives b = Ceiling(2.5) = 3. The first call
            ' fetched offset 0, so the loop runs i = 1 and 2 for offsets 1000 and 2000.
            If rc > limit Then
                Dim b As Integer = Math.Ceiling(rc / limit)
                For i As Integer = 1 To (b - 1)
                    q.Offset = (i * limit)
                    ml = Me.Manager.Members.GetAll(Me.Entity.Id, ex, q, rc)
                    If Not ml Is Nothing Then
                        ret.AddRange(ml)
                        If Not reporting Is Nothing Then
                            ' Progress is reported only for pages after the first, as the page end
                            ' against rc. A cancel stops paging and returns the members fetched so
                            ' far.
                            If reporting.Reporting(((i + 1) * limit), rc, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                                operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                                Exit For
                            End If
                        End If
                    Else
                        ' A failed page with an error sets AbortedDueToError but does not stop the
                        ' loop, so later pages are still requested.
                        If Not ex Is Nothing Then
                            Me.LastExceptions.Add(ex)
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                        End If
                    End If
                Next
            End If
        Else
            If Not ex Is Nothing Then
                Me.LastExceptions.Add(ex)
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If
        End If

        Return ret
    End Function

    Private Function AddMember(
                                ByVal member As SupraMember,
                                ByVal updateExisting As Boolean,
                                ByRef operationStatus As ProgressReporting.OperationStatusEnum
                              ) As Mailchimp.Net.Models.Member
        Dim ret As Mailchimp.Net.Models.Member = Nothing
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        If Not member Is Nothing Then
            ' In VB a Nothing string equals String.Empty, so a member with no address at all is
            ' also rejected here, and no remote call is made.
            If member.Entity.EmailAddress = String.Empty Then
                Dim sMsg As String = "Contact was skipped. No e-mail address provided!"
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                Me.LastExceptions.Add(New Exception(sMsg))
            Else
                ' When updateExisting is False an existing member is looked up first. If one is
                ' found it is returned unchanged and no write is made.
                If updateExisting = False Then
                    ret = Me.Manager.Members.Get(Me.Entity.Id, member.Entity.EmailAddress, ex, Nothing)
                End If
                If Not ret Is Nothing Then
                    If Not ex Is Nothing Then
                        Me.LastExceptions.Add(ex)
                    End If
                Else
                    ' Reached when updateExisting is True or no existing member was found; the
                    ' returned member reflects the server's stored state.
                    ret = Me.Manager.Members.AddOrUpdate(Me.Entity.Id, member.Entity, ex)
                    If ret Is Nothing Then
                        If Not ex Is Nothing Then
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                            Me.LastExceptions.Add(ex)
                        End If
                    End If
                End If
            End If
        End If
        Return ret
    End Function

    Private Function ArchiveSubscriber( _
        ByVal email As String) As Boolean

        Me.LastExceptions.Clear()
        Dim ret As Boolean
        Dim ex As Exception = Nothing
        ' The member is addressed by a hash of its lowercase address, so the address is lowercased
        ' before hashing. A Nothing email throws here.
        ret = Me.Manager.Members.Delete(Me.Entity.Id, Me.Manager.Members.Hash(email.ToLower), ex)
        If Not ret Then
            Me.LastExceptions.Add(ex)
        End If
        Return ret
    End Function

#End Region

#Region "Tags"

    Private Function AddTag(ByVal tagName As String) As SupraTag
        Dim ret As SupraTag = Nothing
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        ' A tag is created as a segment that carries only a name; a result counts as created only
        ' when its Id is positive.
        Dim seg As New Mailchimp.Net.Core.Segment()
        seg.Name = tagName
        Dim ls As Mailchimp.Net.Models.ListSegment = Me.Manager.ListSegments.Add(Me.Entity.Id, seg, ex)
        If Not ls Is Nothing AndAlso ls.Id > 0 Then
            ret = New SupraTag(ls, Me)
        Else
            If Not ex Is Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        End If
        Return ret
    End Function

    Private Function GetTags() As List(Of SupraTag)
        Dim ret As New List(Of SupraTag)
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        ' Tags are read as static segments in a single request of up to 1000; no further pages are
        ' fetched.
        Dim q As New Mailchimp.Net.Core.ListSegmentRequest() With {
            .Type = Mailchimp.Net.Core.ListSegmentTypeEnum.[Static],
            .Limit = 1000
        }
        Dim segs As IEnumerable(Of Mailchimp.Net.Models.ListSegment) = Me.Manager.ListSegments.GetAll(Me.Entity.Id, ex, q)
        If Not segs Is Nothing Then
            For i As Integer = 0 To segs.Count - 1
                Dim tag As New SupraTag(segs(i), Me)
                ' Server timestamps are converted to local time for display; a missing timestamp
                ' leaves the tag's default value.
                tag.Entity.MemberCount = segs(i).MemberCount
                If segs(i).CreatedAt.HasValue Then
                    tag.CreateDate = segs(i).CreatedAt.Value.ToLocalTime
                End If
                If segs(i).UpdatedAt.HasValue Then
                    tag.LastModified = segs(i).UpdatedAt.Value.ToLocalTime
                End If
                ret.Add(tag)
            Next
        Else
            ' On failure an empty list is returned, so an audience with no tags and a failed
            ' request are told apart only by LastExceptions.
            Me.LastExceptions.Add(ex)
        End If
        Return ret
    End Function

    Private Function DeleteTag(ByVal tagId As String) As Boolean
        Me.LastExceptions.Clear()
        Dim ret As Boolean
        Dim ex As Exception = Nothing
        ret = Me.Manager.ListSegments.Delete(Me.Entity.Id, tagId, ex)
        If Not ret Then
            Me.LastExceptions.Add(ex)
        End If
        Return ret
    End Function

#End Region

#Region "Segments"

    Private Function GetSegments() As List(Of SupraSavedSegment)
        Dim ret As New List(Of SupraSavedSegment)
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        ' Saved segments are requested without a Limit, so the page size is whatever the manager
        ' or server applies by default.
        Dim q As New Mailchimp.Net.Core.ListSegmentRequest() With {
            .Type = Mailchimp.Net.Core.ListSegmentTypeEnum.Saved
        }
        Dim segs As IEnumerable(Of Mailchimp.Net.Models.ListSegment) = Me.Manager.ListSegments.GetAll(Me.Entity.Id, ex, q)
        If Not segs Is Nothing Then
            For i As Integer = 0 To segs.Count - 1
                Dim seg As New SupraSavedSegment(segs(i), Me)
                ' The numeric Id is stored as a string so GetSegmentFromSegmentId can compare it
                ' with the string id it is given.
                seg.Id = CStr(segs(i).Id)
                seg.Name = segs(i).Name
                seg.Options = segs(i).Options
                If segs(i).CreatedAt.HasValue Then
                    seg.CreateDate = segs(i).CreatedAt.Value.ToLocalTime
                End If
                If segs(i).UpdatedAt.HasValue Then
                    seg.LastModified = segs(i).UpdatedAt.Value.ToLocalTime
                End If
                ret.Add(seg)
            Next
        Else
            Me.LastExceptions.Add(ex)
        End If
        Return ret
    End Function

    Private Function GetSegmentFromSegmentId(ByVal segmentId As String) As SupraSavedSegment
        Dim ret As SupraSavedSegment = Nothing
        ' Every call re-fetches all saved segments; Find returns Nothing when no Id matches
        ' exactly.
        Dim segs As List(Of SupraSavedSegment) = GetSegments()
        If Not segs Is Nothing AndAlso segs.Count > 0 Then
            ret = segs.Find(Function(s) s.Id = segmentId)
        End If
        Return ret
    End Function

#End Region

#Region "Interests"

    Private Function GetInterest(ByVal interestCategoryId As String, ByVal interestId As String) As SupraInterest
        Dim ret As SupraInterest = Nothing
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        ' The category is fetched first. GetInterestCategory clears LastExceptions again, so a
        ' category error stays recorded alongside any later interest error. The interest is still
        ' wrapped even when the category is Nothing.
        Dim category As Mailchimp.Net.Models.InterestCategory = GetInterestCategory(interestCategoryId)
        Dim interest As Mailchimp.Net.Models.Interest = Me.Manager.Interests.Get(Me.Entity.Id, interestCategoryId, interestId, ex)
        If Not interest Is Nothing Then
            ret = New SupraInterest(category, interest, Me)
        Else
            If Not ex Is Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        End If
        Return ret
    End Function

    Private Function GetInterestCategory(ByVal interestCategoryId As String) As Mailchimp.Net.Models.InterestCategory
        Dim ret As Mailchimp.Net.Models.InterestCategory = Nothing
        Dim ex As Exception = Nothing
        Me.LastExceptions.Clear()
        ret = Me.Manager.InterestCategories.Get(Me.Entity.Id, interestCategoryId, ex)
        If ret Is Nothing Then
            If Not ex Is Nothing Then
                Me.LastExceptions.Add(ex)
            End If
        End If
        Return ret
    End Function

#End Region

#Region "Emails"

    Private Function GetEmails(ByVal status As Mailchimp.Net.Models.StatusEnum?, _
        ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional reporting As ProgressReporting = Nothing) As List(Of String)
        Dim emails As New List(Of String)
        Dim mText As List(Of Mailchimp.Net.Models.Member) = Me.GetMembers(status, operationStatus, reporting)
        ' Addresses keep the case returned by the server; callers that match against Act!
        ' lowercase them themselves.
        emails = (From m In mText Select m.EmailAddress).ToList
        Return emails
    End Function

    Public Function GetFieldsToIncludeString(ByVal existing As IEnumerable(Of String)) As String()
        Dim ret As String() = Nothing
        Dim retList As New List(Of String)
        If Not existing Is Nothing Then
            For Each x In existing
                retList.Add(x)
            Next
        End If
        ' Each mapped field except the e-mail mapping becomes a
        ' "members.merge_fields.<DisplayName>" path. Entries with no Act! field are skipped.
        For Each kvp In Me.FieldMap
            If Not kvp.Value Is Nothing Then
                If kvp.Value IsNot Me.EmailField Then
                    retList.Add(String.Format("members.merge_fields.{0}", kvp.Key.DisplayName))
                End If
            End If
        Next
        ' With nothing to include, Nothing is returned rather than an empty array.
        If retList.Count > 0 Then
            ret = retList.ToArray
        End If
        Return ret
    End Function

#End Region

#Region "Account out of sync"
    Public Function GetActContactEmail(ByVal c As Act.Framework.Contacts.Contact) As String
        Dim email As String = Nothing
        If Not EmailField Is Nothing Then
            ' Any error reading the field, as well as an empty value, gives Nothing, so callers
            ' treat that contact as having no address.
            Try
                Dim v As Object = EmailField.GetValue(c)
                If Not v Is Nothing AndAlso v <> String.Empty Then
                    email = v.ToString.ToLower
                End If
            Catch ex As Exception

            End Try
        End If
        Return email
    End Function

    Public Function GetActContactListEmails(ByVal contactList As Act.Framework.Contacts.ContactList) As List(Of String)
        Dim ret As New List(Of String)
        ' Contacts without an address are left out and duplicates are kept, so the result can be
        ' shorter than the list or contain repeats.
        For Each g In contactList
            Dim c As Act.Framework.Contacts.Contact = DirectCast(g, Act.Framework.Contacts.Contact)
            Dim email As String = GetActContactEmail(c)
            If Not email Is Nothing Then
                ret.Add(email)
            End If
        Next
        Return ret
    End Function

    Public Function FlagActContacts( _
        ByVal status As Mailchimp.Net.Models.StatusEnum, _
        ByRef operationStatus As ProgressReporting.OperationStatusEnum,
        Optional ByVal actFM As Act.Framework.ActFramework = Nothing, _
        Optional reporting As ProgressReporting = Nothing) As List(Of Guid)
        Dim contactIds As New List(Of Guid)
        Dim actField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
        If Not Me.FieldMap Is Nothing Then
            ' Only Unsubscribed and Cleaned map to an Act! flag field. Any other status, or no
            ' FieldMap, leaves actField Nothing and returns an empty id list without contacting
            ' the server.
            Select Case status
                Case Mailchimp.Net.Models.StatusEnum.Unsubscribed
                    actField = Me.FieldMap.UnsubscribedField
                Case Mailchimp.Net.Models.StatusEnum.Cleaned
                    actField = Me.FieldMap.CleanedField
            End Select
        End If
        If Not actField Is Nothing Then
            Dim emails As List(Of String)
            emails = GetEmails(status, operationStatus, reporting)
            If operationStatus = ProgressReporting.OperationStatusEnum.NotCancelled Then
                If Not emails Is Nothing AndAlso emails.Count > 0 Then
                    ' The members' addresses are matched to Act! contacts through EmailField, and
                    ' actField is updated on the matches; the ids of the updated contacts are
                    ' returned.
                    contactIds = ACTContacts.UpdateCorrespondingActContacts2( _
                        emails,
                        Me.EmailField,
                        actField,
                        True, operationStatus, actFM, reporting)
                End If
            End If
        End If
        Return contactIds
    End Function

#End Region

End Class
