' Connects one MailChimp mailing list to Act! contacts. It reads members, e-mail exports,
' segments, interest groups, merge fields and campaigns through a MailChimpManager built per call
' or through the ExportAPI helpers. It writes subscriptions, unsubscriptions, segments and
' campaign changes back to the list. A field map pairs MailChimp merge-field tags with Act! field
' descriptors and is persisted in an INI section named by the list Id. Its EMAIL entry is what
' turns e-mail lists into Act! contact lookups, and its unsubscribed and cleaned entries drive the
' flagging of Act! contacts. Many calls catch exceptions into LastExceptions and return Nothing,
' False or an empty list, while groups, campaigns and segments are fetched lazily and cached until
' cleared.
Imports Act.Framework
Imports Act.Shared
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files
Imports Fenmelix.MailChimpConnectII.Errors
Imports Fenmelix.MailChimpConnectII.Campaigns
Imports Act.Framework.Lookups
Imports Fenmelix.MailChimpConnectII.Helper
Imports Act.UI

''' <summary>
''' An instance keeps the list identity, the API key, the Act! framework and the database-specific
''' INI file it was built with. The lazy FieldMap getter later loads from that framework and file,
''' so both constructors must receive them.
''' </summary>
Public Class MailingList
    Property Name As String
    Property Id As String
    Property ApiKey As String
    ''' <summary>
    ''' Only the ListInfo constructor sets this; an instance built from a name and id keeps it as
    ''' Nothing.
    ''' </summary>
    Property DataItem As Lists.ListInfo
    ''' <summary>
    ''' Most public methods clear this at the start and append any exception they catch. Several
    ''' others only append without clearing, among them GetMailingContact, GetFields, GetFieldTags,
    ''' GetFieldNames, GetActivity, Groups and the campaign methods, so entries from earlier calls
    ''' can still be present after them.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)

    ''' <summary>
    ''' Cache behind Campaigns; Nothing means not loaded yet. RefreshCampaigns or forceRefresh
    ''' resets it to Nothing.
    ''' </summary>
    Dim _lstCampaigns As List(Of MailingCampaign)
    ''' <summary>
    ''' Assigned an empty list before the request is made, so a failed request leaves an empty list
    ''' cached, and later accesses return it without asking again.
    ''' </summary>
    Dim _lstGroups As List(Of MailingGroup)
    ''' <summary>
    ''' Backing field of FieldMap; Nothing until first read, when the getter creates and loads it.
    ''' </summary>
    Dim _FieldMap As FieldMap
    Dim _Log As TraceLog
    Dim _actFM As ActFramework
    Dim _DBSpecificDataFile As OldIniFile
    ''' <summary>
    ''' Cached Act! descriptor of the field mapped to the EMAIL tag; filled on the first successful
    ''' lookup in EmailField.
    ''' </summary>
    Dim _emailField As DBFieldDescriptor = Nothing
    ''' <summary>
    ''' Segment caches; Nothing means not loaded or the last fetch failed, in which case the next
    ''' access fetches again.
    ''' </summary>
    Dim _lstSavedSegments As List(Of MailingSavedSegment)
    Dim _lstStaticSegments As List(Of MailingStaticSegment)

    ''' <summary>
    ''' Builds a list from a bare name and id; DataItem stays Nothing.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Id As String, ByVal ApiKey As String, ByVal actFramework As ActFramework, ByVal dbSpecificFile As OldIniFile, ByVal Log As TraceLog)
        Me.Name = Name
        Me.Id = Id
        Me.ApiKey = ApiKey
        _Log = Log
        _actFM = actFramework
        _DBSpecificDataFile = dbSpecificFile
    End Sub

    ''' <summary>
    ''' Takes Name and Id from the ListInfo and keeps the ListInfo itself in DataItem.
    ''' </summary>
    Public Sub New(ByVal listInfo As Lists.ListInfo, ByVal ApiKey As String, ByVal actFramework As ActFramework, ByVal dbSpecificFile As OldIniFile, ByVal Log As TraceLog)
        Me.DataItem = listInfo
        Me.Name = listInfo.Name
        Me.Id = listInfo.Id
        Me.ApiKey = ApiKey
        _Log = Log
        _actFM = actFramework
        _DBSpecificDataFile = dbSpecificFile
    End Sub

    Property FieldMap As FieldMap
        Get
            ' _FieldMap must be assigned before LoadFieldMap runs, because LoadFieldMap reads
            ' Me.FieldMap. Left as Nothing, that read would re-enter this getter and recurse
            ' without end. Loading also makes two MailChimp field requests.
            If _FieldMap Is Nothing Then
                _FieldMap = New FieldMap
                LoadFieldMap(_actFM, _DBSpecificDataFile)
            End If
            Return _FieldMap
        End Get
        Set(ByVal Value As FieldMap)
            _FieldMap = Value
        End Set
    End Property

    ReadOnly Property EmailMailingField() As MailingField
        Get
            ' Reading FieldMap here triggers the lazy load. The loop then returns the first key
            ' whose tag is exactly "EMAIL", in a case-sensitive match.
            If Not FieldMap Is Nothing Then
                For Each MF As MailingField In _FieldMap.Keys
                    If MF.Tag = "EMAIL" Then
                        Return MF
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    ReadOnly Property EmailField As DBFieldDescriptor
        Get
            ' While no EMAIL mapping exists, each access searches again. Once one is found, the
            ' descriptor stays cached for later calls.
            If _emailField Is Nothing Then
                Dim mf As MailingField = Me.EmailMailingField
                If Not mf Is Nothing Then
                    If _FieldMap.ContainsKey(mf) Then
                        _emailField = _FieldMap.Item(mf)
                    End If
                End If
            End If

            Return _emailField
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the export throws, so callers can tell a failed request from a list
    ''' with no unsubscribed members.
    ''' </summary>
    Public Function GetUnsubscribedEmails() As List(Of String)
        Dim returnList As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetEmailsByStatus(ExportAPI.EmailStatus.unsubscribed, Me, Me.ApiKey)
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Same pattern as GetUnsubscribedEmails, but for addresses MailChimp has marked as cleaned.
    ''' </summary>
    Public Function GetCleanedEmails() As List(Of String)
        Dim returnList As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetEmailsByStatus(ExportAPI.EmailStatus.cleaned, Me, Me.ApiKey)
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Each GetContactList overload fetches e-mails from a different source and passes them to the
    ''' List(Of String) overload. When the fetch throws, the exception is recorded, the e-mail list
    ''' stays Nothing, and the result is therefore Nothing.
    ''' </summary>
    Public Function GetContactList() As ContactList
        Me.LastExceptions.Clear()
        Dim lstEmails As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            lstEmails = ExportAPI.GetListEmails(Me, Me.ApiKey)
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return GetContactList(lstEmails)
    End Function

    Public Function GetContactList(group As MailingGroup) As ContactList
        Me.LastExceptions.Clear()
        Dim lstEmails As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            lstEmails = ExportAPI.GetGroupEmails(Me, group, Me.ApiKey)
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return GetContactList(lstEmails)
    End Function

    Public Function GetContactList(ByVal segment As MailingStaticSegment) As ContactList
        Me.LastExceptions.Clear()
        Dim lstEmails As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            lstEmails = segment.GetEmails()
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return GetContactList(lstEmails)
    End Function

    Public Function GetContactList(ByVal segment As MailingSavedSegment) As ContactList
        Me.LastExceptions.Clear()
        Dim lstEmails As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            lstEmails = segment.GetEmails()
        Catch ex As System.Exception
            LastExceptions.Add(ex)
        End Try
        Return GetContactList(lstEmails)
    End Function

    ''' <summary>
    ''' Maps MailChimp addresses to Act! contacts by looking them up on the mapped EMAIL field.
    ''' Returns Nothing when the list is Nothing or empty, or when no EMAIL mapping exists.
    ''' </summary>
    Public Function GetContactList(emailList As List(Of String)) As ContactList
        Dim returnList As ContactList = Nothing
        If Not emailList Is Nothing AndAlso emailList.Count > 0 Then
            Dim ActEmailField As ContactFieldDescriptor = Me.EmailField
            If Not ActEmailField Is Nothing Then
                Dim cl As ContactLookup = Nothing
                ' One criterion per address, joined with Or. For three addresses, a contact
                ' matching any one of the three is found.
                Dim Crits As List(Of Criteria) = ACTExpo.Lookups.GetCriteriasFromList(Act.Framework.Lookups.LogicalOperator.Or, Me.EmailField, emailList, Nothing)
                ' Uses the running application's framework, not the one passed to the constructor.
                ' The result replaces the current Act! lookup.
                cl = ActApplication.Instance.ActFramework.Lookups.LookupContactsReplace(Crits.ToArray, True, True)
                ' Contacts come back in the sort order of the contact list currently shown in
                ' Act!.
                returnList = cl.GetContacts(ActApplication.Instance.ApplicationState.CurrentContactList.SortCriteria)
            End If
        End If
        Return returnList
    End Function

    ''' <summary>
    ''' Fetches one member's merge data by e-mail. A failed request, or any result other than
    ''' exactly one record, gives Nothing.
    ''' </summary>
    Public Function GetMailingContact(ByVal email As String) As MailingContact
        Dim returnValue As MailingContact = Nothing
        Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim parms As New List(Of EmailParameter)
        Dim p As New EmailParameter
        p.Email = email
        parms.Add(p)
        Dim infoResult As Lists.MemberInfoResult = Nothing
        Try
            infoResult = mgr.GetMemberInfo(Me.Id, parms)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try

        If Not infoResult Is Nothing AndAlso infoResult.Data.Count = 1 Then
            returnValue = New MailingContact(infoResult.Data.Item(0).MemberMergeInfo)
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Subscribes one contact with its merge variables and optional interest groups. Returns True
    ''' when MailChimp confirms the same address, including when the address is already on the list.
    ''' </summary>
    Public Function AddMailingContact(ByVal mc As MailingContact, ByVal lstMailingGroups As List(Of MailingGroup), ByVal UpdateExisting As Boolean) As Boolean
        Me.LastExceptions.Clear()
        Dim returnValue As Boolean
        If Not mc Is Nothing Then
            ' A contact without an address is not sent. The skip is recorded both in
            ' LastExceptions and in the trace log, and the result stays False.
            If mc.Email = String.Empty Then
                Me.LastExceptions.Add(New Errors.MailChimpAPIException("1 contact without e-mail address was skipped!", Nothing, Nothing))
                Me._Log.Write("1 contact without e-mail address was skipped!")
            Else
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim subsinfo As EmailParameter = Nothing
                Dim emailp As New EmailParameter
                emailp.Email = mc.Email
                Dim mergevars As New Lists.SubscribeMergeVars
                ' EMAIL is excluded from the merge variables because the address already travels
                ' in emailp.
                If mc.ToDictionary.Count > 0 Then
                    For Each kvp In mc.ToDictionary
                        Dim varName As String = kvp.Key
                        Dim varValue As String = kvp.Value
                        If Not varName = "EMAIL" Then mergevars.Add(varName, varValue)
                    Next
                End If

                ' Each MailingGroup becomes its own grouping entry whose grouping name and single
                ' inner group name are both mg.Name. Two groups sharing a GroupingID therefore
                ' produce two entries with the same Id.
                If Not lstMailingGroups Is Nothing Then
                    For Each mg As MailingGroup In lstMailingGroups
                        Dim ig As New Lists.InterestGrouping
                        ig.Id = mg.GroupingID
                        ig.Name = mg.Name
                        ig.GroupNames = New List(Of Lists.InterestGrouping.InnerGroup)
                        Dim ing As New Lists.InterestGrouping.InnerGroup
                        ing.Name = ig.Name
                        ig.GroupNames.Add(ing)
                        If Not mergevars.Groupings Is Nothing Then
                            mergevars.Groupings.Add(ig)
                        Else
                            mergevars.Groupings = New List(Of Lists.InterestGrouping)
                            mergevars.Groupings.Add(ig)
                        End If
                    Next
                End If

                Try
                    subsinfo = mgr.Subscribe(Me.Id, emailp, mergevars, "html", False, UpdateExisting, False, False)
                Catch ex As System.Exception
                    If TypeOf ex Is Errors.MailChimpAPIException Then
                        Dim apiEx As Errors.MailChimpAPIException = ex
                        If apiEx.MailChimpAPIError.Code = 214 Then
                            'Add "You are already a list member Code: 214" to catch
                            subsinfo = New EmailParameter
                            subsinfo.Email = mc.Email
                        Else
                            Me.LastExceptions.Add(ex)
                        End If
                    Else
                        Me.LastExceptions.Add(ex)
                    End If
                End Try



                ' Success needs an exact, case-sensitive match between the returned address and
                ' the contact's address.
                If Not subsinfo Is Nothing Then
                    If subsinfo.Email = mc.Email Then
                        returnValue = True
                    End If
                End If
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Builds the same batch as the newer overload, but reports through ByRef counts. It returns
    ''' True whenever any result came back, even if that result lists errors.
    ''' </summary>
    <Obsolete("Use the one returning a BatchSubscribeResult")>
    Public Function AddMailingContacts(ByVal lst As List(Of MailingContact), ByVal lstMailingGroups As List(Of MailingGroup), ByVal UpdateExisting As Boolean, ByRef AddCount As Integer, ByRef UpdateCount As Integer, ByRef RejectedCount As Integer) As Boolean
        Me.LastExceptions.Clear()
        Dim returnValue As Boolean
        If Not lst Is Nothing Then
            If lst.Count > 0 Then
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim bel As New List(Of Lists.BatchEmailParameter)
                For Each mc As MailingContact In lst
                    Dim bep As New Lists.BatchEmailParameter
                    Dim email As New EmailParameter
                    email.Email = mc.Email
                    bep.Email = email
                    Dim mv As New Lists.SubscribeMergeVars
                    For Each kvp In mc.ToDictionary
                        Dim varName As String = kvp.Key
                        Dim varValue As String = kvp.Value
                        If Not varName = "EMAIL" Then mv.Add(varName, varValue)
                    Next
                    If Not lstMailingGroups Is Nothing Then
                        For Each mg As MailingGroup In lstMailingGroups
                            Dim ig As New Lists.InterestGrouping
                            ig.Id = mg.GroupingID
                            ig.Name = mg.Name
                            ig.GroupNames = New List(Of Lists.InterestGrouping.InnerGroup)
                            Dim ing As New Lists.InterestGrouping.InnerGroup
                            ing.Name = ig.Name
                            ig.GroupNames.Add(ing)
                            If Not mv.Groupings Is Nothing Then
                                mv.Groupings.Add(ig)
                            Else
                                mv.Groupings = New List(Of Lists.InterestGrouping)
                                mv.Groupings.Add(ig)
                            End If
                        Next
                    End If
                    bep.MergeVars = mv
                    bel.Add(bep)
                Next
                Dim returnResults As Lists.BatchSubscribeResult = Nothing
                Try
                    returnResults = mgr.BatchSubscribe(Me.Id, bel, False, UpdateExisting, False, Nothing)
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
                ' The ByRef counters are written only when a result exists; after a failed request
                ' they keep the caller's values.
                If Not returnResults Is Nothing Then
                    returnValue = True
                    AddCount = returnResults.AddCount
                    UpdateCount = returnResults.UpdateCount
                    RejectedCount = returnResults.ErrorCount
                End If
            End If
        End If
        Return returnValue
    End Function

    <Obsolete("Use the one returning a BatchSubscribeResult")>
    Public Function AddMailingContacts(ByVal lst As List(Of MailingContact), ByVal UpdateExisting As Boolean, ByRef AddCount As Integer, ByRef UpdateCount As Integer, ByRef RejectedCount As Integer) As Boolean
        ' Same as the overload above, with no interest groups attached.
        Return Me.AddMailingContacts(lst, Nothing, UpdateExisting, AddCount, UpdateCount, RejectedCount)
    End Function

    ''' <summary>
    ''' Builds one batch entry per contact and subscribes them in a single request. Returns the
    ''' batch result with already-a-member errors removed, or Nothing when the list is empty or the
    ''' request failed.
    ''' </summary>
    Public Function AddMailingContacts(ByVal mailingContactList As List(Of MailingContact), ByVal mailingGroupList As List(Of MailingGroup), ByVal UpdateExisting As Boolean) As Lists.BatchSubscribeResult
        Me.LastExceptions.Clear()
        Dim returnResults As Lists.BatchSubscribeResult = Nothing
        If Not mailingContactList Is Nothing AndAlso mailingContactList.Count > 0 Then
            Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
            Dim bel As New List(Of Lists.BatchEmailParameter)
            ' Each entry carries the address separately and every merge variable except EMAIL.
            ' Every contact gets the same set of interest groups.
            For Each mc As MailingContact In mailingContactList
                Dim bep As New Lists.BatchEmailParameter
                Dim email As New EmailParameter
                email.Email = mc.Email
                bep.Email = email
                Dim mv As New Lists.SubscribeMergeVars
                For Each kvp In mc.ToDictionary
                    Dim varName As String = kvp.Key
                    Dim varValue As String = kvp.Value
                    If Not varName = "EMAIL" Then mv.Add(varName, varValue)
                Next
                If Not mailingGroupList Is Nothing Then
                    For Each mg As MailingGroup In mailingGroupList
                        Dim ig As New Lists.InterestGrouping
                        ig.Id = mg.GroupingID
                        ig.Name = mg.Name
                        ig.GroupNames = New List(Of Lists.InterestGrouping.InnerGroup)
                        Dim ing As New Lists.InterestGrouping.InnerGroup
                        ing.Name = ig.Name
                        ig.GroupNames.Add(ing)
                        If Not mv.Groupings Is Nothing Then
                            mv.Groupings.Add(ig)
                        Else
                            mv.Groupings = New List(Of Lists.InterestGrouping)
                            mv.Groupings.Add(ig)
                        End If
                    Next
                End If
                bep.MergeVars = mv
                bel.Add(bep)
            Next
            Try
                Dim lt As String = Nothing
                ' lt is handed to BatchSubscribe and afterwards written to the response log file
                ' below.
                returnResults = mgr.BatchSubscribe(Me.Id, bel, False, UpdateExisting, False, lt)
                'Start hack
                Dim ep As FenmelixAddon = New FenmelixAddon("MailChimp Plugin II for Act!", 0, FenmelixAddon.ActVersion.Act2008, String.Empty, String.Empty)
                Try
                    ' The False argument opens the file for overwriting, so the file holds only
                    ' the latest batch response. Any failure opening or writing it is swallowed
                    ' and does not affect the returned result.
                    Using sw As IO.StreamWriter = New IO.StreamWriter(System.IO.Path.Combine(ep.DataFolder, "Export Response Log.txt"), False)
                        Try
                            sw.WriteLine(String.Format("{0}: {1}", Now.ToString, lt))
                            sw.Flush()
                        Catch ex As Exception

                        End Try
                    End Using
                Catch ex As Exception

                End Try
                'End Hack
            Catch ex As System.Exception
                Me.LastExceptions.Add(ex)
            End Try

            Try
                If Not returnResults Is Nothing Then
                    If returnResults.ErrorCount > 0 Then
                        ' Errors are removed with RemoveAt while indexing, so the walk goes from
                        ' the last index down. For example, with errors whose codes are 214, 300
                        ' and 214, indexes 2 and 0 are removed and the error with code 300
                        ' remains.
                        For i As Integer = returnResults.Errors.Count - 1 To 0 Step -1 'Need to start at the end
                            If returnResults.Errors(i).ErrorCode = 214 Then
                                returnResults.Errors.RemoveAt(i)
                            End If
                        Next
                        ' ErrorCount is recomputed from what remains; in the example above it
                        ' becomes 1. AddCount and UpdateCount are left as MailChimp returned them.
                        returnResults.ErrorCount = returnResults.Errors.Count
                    End If
                End If
            Catch ex As Exception

            End Try


        End If
        Return returnResults
    End Function

    ''' <summary>
    ''' Same as the overload above, with no interest groups attached.
    ''' </summary>
    Public Function AddMailingContacts(ByVal mailingContactList As List(Of MailingContact), ByVal UpdateExisting As Boolean) As Lists.BatchSubscribeResult
        Return Me.AddMailingContacts(mailingContactList, Nothing, UpdateExisting)
    End Function

    ''' <summary>
    ''' Sends all addresses in one BatchUnsubscribe request. Returns Nothing for a Nothing or empty
    ''' list, or when the request throws.
    ''' </summary>
    Public Function UnsubscribeEmails(emailList As List(Of String)) As Lists.BatchUnsubscribeResult
        Me.LastExceptions.Clear()
        Dim retValue As Lists.BatchUnsubscribeResult = Nothing
        If Not emailList Is Nothing Then
            If emailList.Count > 0 Then
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim emailParamList As New List(Of EmailParameter)
                For Each email As String In emailList
                    Dim ep As New EmailParameter
                    ep.Email = email
                    emailParamList.Add(ep)
                Next
                Try
                    retValue = mgr.BatchUnsubscribe(Me.Id, emailParamList, False, False, False)
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
            End If
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Same batch request as UnsubscribeEmails. The only difference is that the third
    ''' BatchUnsubscribe argument is True here instead of False.
    ''' </summary>
    Public Function DeleteEmails(emailList As List(Of String)) As Lists.BatchUnsubscribeResult
        Me.LastExceptions.Clear()
        Dim retValue As Lists.BatchUnsubscribeResult = Nothing
        If Not emailList Is Nothing Then
            If emailList.Count > 0 Then
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim emailParamList As New List(Of EmailParameter)
                For Each email As String In emailList
                    Dim ep As New EmailParameter
                    ep.Email = email
                    emailParamList.Add(ep)
                Next
                Try
                    retValue = mgr.BatchUnsubscribe(Me.Id, emailParamList, True, False, False)
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
            End If
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Returns the Act! contacts whose address is not on the list, has not been cleaned and has not
    ''' unsubscribed. Each address appears once, and contacts with no address are skipped.
    ''' </summary>
    Public Function GetContactsNotSubscribed(ByVal contactList As ContactList) As List(Of Contact)
        Dim returnList As List(Of Contact) = New List(Of Contact)
        Dim lstReturnedEmails As New List(Of String)
        ' Each of these three exports clears LastExceptions when it starts. After all three have
        ' run, only exceptions from the unsubscribed export remain in the list.
        Dim lstEmailList As List(Of String) = Me.GetEmails
        Dim lstCleanedEmails As List(Of String) = Me.GetCleanedEmails
        Dim lstUnsubscribedEmails As List(Of String) = Me.GetUnsubscribedEmails
        ' When an export fails, the result is Nothing rather than an empty list, so callers can
        ' tell a failure apart from "everyone is subscribed".
        If Not lstEmailList Is Nothing AndAlso Not lstCleanedEmails Is Nothing AndAlso Not lstUnsubscribedEmails Is Nothing Then
            For Each actC As Contact In contactList
                Dim actEmail As String = Nothing
                ' The Act! value is lower-cased before every comparison. List.Contains is
                ' case-sensitive, so a match requires the exported addresses to be stored in the
                ' same case.
                If Not Me.EmailField.GetValue(actC) Is Nothing Then actEmail = Me.EmailField.GetValue(actC).ToString
                If Not actEmail = String.Empty Then
                    If Not lstReturnedEmails.Contains(actEmail.ToLower) Then
                        If Not lstEmailList.Contains(actEmail.ToLower) Then
                            If Not lstCleanedEmails.Contains(actEmail.ToLower) Then
                                If Not lstUnsubscribedEmails.Contains(actEmail.ToLower) Then
                                    lstReturnedEmails.Add(actEmail.ToLower)
                                    returnList.Add(actC)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Else
            ' Nothing, rather than an empty list, signals that at least one export failed.
            returnList = Nothing
        End If
        Return returnList
    End Function

    ''' <summary>
    ''' Thin wrapper over ExportAPI; Nothing when the export throws.
    ''' </summary>
    Public Function GetMembers() As List(Of MailingListMember)
        Dim returnList As List(Of MailingListMember) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetListMembers(Me.Id, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Like GetMembers, but asks only for members changed after the given date.
    ''' </summary>
    Public Function GetMembersModifiedSince(since As Date) As List(Of MailingListMember)
        Dim returnList As List(Of MailingListMember) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetMembersModifiedSince(Me.Id, since, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Returns every address on the list, or Nothing when the export throws. GetContactList and
    ''' GetContactsNotSubscribed rely on that Nothing.
    ''' </summary>
    Public Function GetEmails() As List(Of String)
        Dim lst As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            lst = ExportAPI.GetListEmails(Me, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Pages through abuse reports 500 at a time. Collection stops after a short page or a failed
    ''' page, and never goes beyond 500 pages, which is 250,000 reports.
    ''' </summary>
    Public Function GetAbuseReports() As List(Of Lists.AbuseReport)
        Dim returnList As List(Of Lists.AbuseReport) = New List(Of Lists.AbuseReport)
        Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim abuseresult As Lists.AbuseResult = Nothing

        For counter As Integer = 0 To 499
            'Rajouter un maximum de 500
            Dim justAdded As List(Of Lists.AbuseReport) = GetAbuseReports(counter * 500, mgr)
            If Not justAdded Is Nothing Then
                returnList.AddRange(justAdded.ToArray)
                ' A page shorter than 500 must be the last one. For example, pages of 500 and then
                ' 120 stop the loop with 620 reports, and the third page is never requested.
                If justAdded.Count < 500 Then Exit For
            Else
                Exit For
            End If
        Next

        Return returnList
    End Function

    ''' <summary>
    ''' Fetches one page of up to 500 reports starting at startIndex. Returns Nothing when the
    ''' request throws, which ends the paging loop in the caller.
    ''' </summary>
    Private Function GetAbuseReports(startIndex As Integer, mgr As MailChimp.MailChimpManager) As List(Of Lists.AbuseReport)
        Dim retValue As List(Of Lists.AbuseReport) = Nothing
        Dim abuseresult As Lists.AbuseResult = Nothing
        Try
            abuseresult = mgr.GetListAbuseReports(Me.Id, startIndex, 500, "")
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try

        If Not abuseresult Is Nothing Then
            retValue = abuseresult.Data
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Returns the contact's mapped e-mail in lower case. Returns an empty string when no EMAIL
    ''' mapping exists, the value is Nothing, or reading the value throws.
    ''' </summary>
    Public Function GetActContactEmail(c As Act.Framework.Contacts.Contact) As String
        Dim s As String = ""
        If Not EmailField Is Nothing Then
            Try
                Dim o As Object = EmailField.GetValue(c)
                If Not o Is Nothing Then s = o.ToString.ToLower
            Catch ex As Exception
            End Try
        End If
        Return s
    End Function

    ''' <summary>
    ''' Each of the three field methods makes its own GetFieldsForList request. On failure each
    ''' returns an empty list instead of Nothing.
    ''' </summary>
    Public Function GetFieldTags() As List(Of String)
        Dim returnList = New List(Of String)
        Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim fieldresult As Lists.FieldResult = Nothing
        Try
            fieldresult = mgr.GetFieldsForList(Me.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not fieldresult Is Nothing AndAlso Not fieldresult.Data Is Nothing Then
            For i As Integer = 0 To fieldresult.Data.Count - 1
                returnList.Add(fieldresult.Data(i).Tag)
            Next
        End If
        Return returnList
    End Function

    ''' <summary>
    ''' Same request as GetFieldTags, but collects the display names instead of the tags.
    ''' </summary>
    Public Function GetFieldNames() As List(Of String)
        Dim returnList = New List(Of String)
        Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim fieldresult As Lists.FieldResult = Nothing
        Try
            fieldresult = mgr.GetFieldsForList(Me.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not fieldresult Is Nothing AndAlso Not fieldresult.Data Is Nothing Then
            For i As Integer = 0 To fieldresult.Data.Count - 1
                returnList.Add(fieldresult.Data(i).Name)
            Next
        End If
        Return returnList
    End Function

    ''' <summary>
    ''' Converts each returned merge field into a MailingField, copying its visibility, required
    ''' flag, type and order.
    ''' </summary>
    Public Function GetFields() As List(Of MailingField)
        Dim returnList = New List(Of MailingField)
        Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim fieldresult As Lists.FieldResult = Nothing
        Try
            fieldresult = mgr.GetFieldsForList(Me.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not fieldresult Is Nothing AndAlso Not fieldresult.Data Is Nothing Then
            For i As Integer = 0 To fieldresult.Data.Count - 1
                Dim mf As New MailingField(fieldresult.Data(i).Tag, fieldresult.Data(i).Name)
                mf.IsPublic = fieldresult.Data(i).Public
                mf.IsRequired = fieldresult.Data(i).Required
                mf.FieldType = fieldresult.Data(i).FieldType
                mf.Order = fieldresult.Data(i).Order
                returnList.Add(mf)
            Next
        End If
        Return returnList
    End Function

    ''' <summary>
    ''' Passes only when the map is non-empty and every required MailChimp field is mapped to a
    ''' resolvable Act! field. Stops at the first failure and reports it through errorMessage.
    ''' </summary>
    Public Function ValidateFieldMap(ByRef errorMessage As String) As Boolean
        Dim returnValue As Boolean = True
        If Not Me.FieldMap Is Nothing Then
            If Me.FieldMap.Count > 0 Then
                ' When the field request fails, this list is empty, no field counts as required,
                ' and the map is reported valid.
                Dim lst As List(Of MailingField) = Me.GetFields
                For Each mf As MailingField In lst
                    If mf.IsRequired Then
                        If Not Me.FieldMap.ContainsField(mf) Then
                            errorMessage = String.Format("{0} is a required field. It needs to be mapped to an Act! field.", mf.DisplayName)
                            returnValue = False
                            Exit For
                        Else
                            ' Being in the map is not enough: the tag must also resolve to an Act!
                            ' descriptor through the map.
                            If Me.FieldMap.GetDBFieldDescriptor(mf.Tag) Is Nothing Then
                                errorMessage = String.Format("Can't find the {0} field.", mf.Tag)
                                returnValue = False
                                Exit For
                            End If
                        End If
                    End If
                Next
            Else
                errorMessage = "The field map for this list is empty."
                returnValue = False
            End If
        Else
            errorMessage = "Can't find any field map for this list."
            returnValue = False
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Rebuilds the map from the INI section named by the list Id. A key counts only when it is a
    ''' current MailChimp merge tag, and its value is the Act! contact field name. For example, T=N
    ''' becomes a mapping from tag T to the Act! field named N.
    ''' </summary>
    Public Sub LoadFieldMap(ActFM As Act.Framework.ActFramework, iniFile As OldIniFile)
        ' Me.FieldMap exists by now: either this call comes from the FieldMap getter, which has
        ' already assigned it, or the getter creates and loads it first.
        Me.FieldMap.Clear()
        Dim allKeys As ArrayList = iniFile.GetSectionKeys(Me.Id)
        Dim lstMCFields As List(Of MailingField) = Me.GetFields
        Dim lstMCFieldTags As List(Of String) = Me.GetFieldTags
        If Not allKeys Is Nothing Then
            For Each key As String In allKeys
                If Not key = String.Empty Then
                    ' Keys that are not current merge tags, such as the UnsubscribedYN and
                    ' CleanedYN entries, are ignored here and handled below.
                    If lstMCFieldTags.Contains(key) Then
                        'It's a Field!
                        Dim mf As MailingField = Nothing
                        For Each mcf As MailingField In lstMCFields
                            If mcf.Tag = key Then
                                mf = mcf
                                Exit For
                            End If
                        Next
                        If Not mf Is Nothing Then
                            Dim actField As DBFieldDescriptor = Nothing
                            Try
                                ' Act! field names that no longer resolve are silently skipped, so
                                ' their mapping drops out of the map.
                                actField = ActFM.Contacts.GetContactFieldDescriptor(iniFile.GetKeyValue(Me.Id, key))
                            Catch ex As Exception

                            End Try
                            If Not actField Is Nothing Then
                                Me.FieldMap.Add(mf, actField)
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' UnsubscribedYN and CleanedYN name the Act! fields used by the flagging methods. An empty
        ' or unresolvable value leaves that field unset.
        Dim s As String = iniFile.GetKeyValue(Me.Id, "UnsubscribedYN")
        If Not s = String.Empty Then
            Dim actField As DBFieldDescriptor = Nothing
            Try
                actField = ActFM.Contacts.GetContactFieldDescriptor(s)
            Catch ex As Exception

            End Try
            If Not actField Is Nothing Then
                Me.FieldMap.UnsubscribedField = actField
            End If
        End If

        s = iniFile.GetKeyValue(Me.Id, "CleanedYN")
        If Not s = String.Empty Then
            Dim actField As DBFieldDescriptor = Nothing
            Try
                actField = ActFM.Contacts.GetContactFieldDescriptor(s)
            Catch ex As Exception

            End Try
            If Not actField Is Nothing Then
                Me.FieldMap.CleanedField = actField
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the map in the same layout LoadFieldMap reads: the tag as key, the Act! field name as
    ''' value, plus the two special keys.
    ''' </summary>
    Public Sub SaveFieldMap(iniFile As OldIniFile)
        Dim key As String = Me.Id
        ' The section is deleted first, so mappings removed from the map do not survive in the
        ' file.
        iniFile.DeleteSection(key)
        For Each kvp As KeyValuePair(Of MailingField, DBFieldDescriptor) In Me.FieldMap
            iniFile.SetKeyValue(key, kvp.Key.Tag, kvp.Value.Name)
        Next
        If Not Me.FieldMap.UnsubscribedField Is Nothing Then iniFile.SetKeyValue(key, "UnsubscribedYN", Me.FieldMap.UnsubscribedField.Name)
        If Not Me.FieldMap.CleanedField Is Nothing Then iniFile.SetKeyValue(key, "CleanedYN", Me.FieldMap.CleanedField.Name)
    End Sub

    ''' <summary>
    ''' Several groups can share one GroupingID, because Groups creates one MailingGroup per inner
    ''' group. This returns the first of them in the sorted order of Groups.
    ''' </summary>
    Public Function GetGroupFromId(groupingId As String) As MailingGroup
        Dim retValue As MailingGroup = Nothing

        For Each mg As MailingGroup In Me.Groups
            If mg.GroupingID = groupingId Then
                retValue = mg
                Exit For
            End If
        Next

        Return retValue
    End Function

    ''' <summary>
    ''' Builds a flat, cached list with one MailingGroup per inner group of each interest grouping.
    ''' </summary>
    ReadOnly Property Groups() As List(Of MailingGroup)
        Get
            If _lstGroups Is Nothing Then
                _lstGroups = New List(Of MailingGroup)
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim igs As List(Of Lists.InterestGrouping) = Nothing
                Try
                    igs = mgr.GetListInterestGroupings(Me.Id)
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
                If Not igs Is Nothing Then
                    ' Keyed on each MailingGroup's Name, which de-duplicates by that name and
                    ' returns the groups in sorted string order.
                    Dim dicGroups As New SortedDictionary(Of String, MailingGroup)
                    For Each ig In igs
                        Dim groupname As String = ig.Name
                        For Each gn In ig.GroupNames
                            Dim mg As New MailingGroup(ig.Id, groupname, gn.Name, gn)
                            Try
                                ' When a Name repeats, the first group added is kept and later
                                ' ones are dropped.
                                If Not dicGroups.ContainsKey(mg.Name) Then dicGroups.Add(mg.Name, mg)
                            Catch ex As Exception

                            End Try

                        Next
                    Next
                    For Each kvp In dicGroups
                        _lstGroups.Add(kvp.Value)
                    Next
                End If
            End If
            Return _lstGroups
        End Get
    End Property

    ''' <summary>
    ''' Thin wrapper over ExportAPI; Nothing when the export throws.
    ''' </summary>
    Public Function GetGroupEmails(group As MailingGroup) As List(Of String)
        Dim returnList As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetGroupEmails(Me, group, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Cached campaigns for this list, newest created first. forceRefresh drops the cache.
    ''' startDate only applies when this call actually refetches, because a cached list is returned
    ''' unchanged.
    ''' </summary>
    ReadOnly Property Campaigns(Optional ByVal forceRefresh As Boolean = False, Optional ByVal startDate As Date? = Nothing) As List(Of MailingCampaign)
        Get
            If forceRefresh Then
                _lstCampaigns = Nothing
            End If
            If _lstCampaigns Is Nothing Then
                _lstCampaigns = New List(Of MailingCampaign)
                Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Dim cf As CampaignFilter = New CampaignFilter
                cf.ListId = Me.Id
                If startDate.HasValue Then
                    ' The local start date is converted to UTC and formatted in the manager's date
                    ' format before filtering on send time.
                    cf.SendtimeStart = Format(startDate.Value.ToUniversalTime, MailChimp.MailChimpManager.DATE_FORMAT)
                End If
                Dim campaignListResult As CampaignListResult = Nothing
                Try
                    ' The first page, page 0, asks for up to 1000 campaigns sorted by create_time
                    ' descending.
                    campaignListResult = mgr.GetCampaigns(cf, 0, 1000, "create_time", "DESC")

                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
                If Not campaignListResult Is Nothing AndAlso Not campaignListResult.Data Is Nothing Then
                    Me.ParseCampaignListResult(campaignListResult)

                    Dim GetResults As Integer = campaignListResult.Total
                    ' When Total exceeds the first page's size of 1000, further pages are
                    ' requested and appended. A failed page is recorded and skipped.
                    If GetResults > 1000 Then
                        Dim intumpteen As Integer = Int(GetResults / 100) + 1
                        For i As Integer = 1 To intumpteen
                            campaignListResult = Nothing
                            Try
                                campaignListResult = mgr.GetCampaigns(cf, i, 1000, "create_time", "DESC")
                            Catch ex As System.Exception
                                Me.LastExceptions.Add(ex)
                            End Try

                            If Not campaignListResult Is Nothing AndAlso Not campaignListResult.Data Is Nothing Then
                                Me.ParseCampaignListResult(campaignListResult)
                            End If
                        Next
                    End If
                End If
            End If
            Return _lstCampaigns
        End Get
    End Property

    Public Enum StatusEnum
        Unknown
        Save
        Paused
        Schedule
        Sending
        Sent
    End Enum

    ''' <summary>
    ''' Unlike Campaigns, this property is not cached: every read requests campaigns whose status is
    ''' save or schedule.
    ''' </summary>
    ReadOnly Property OpenCampaigns() As List(Of MailingCampaign)
        Get
            Dim returnCampaigns As List(Of MailingCampaign)

            Dim mgr As MailChimp.MailChimpManager = New MailChimp.MailChimpManager(Me.ApiKey, Me)
            Dim cf As CampaignFilter = New CampaignFilter
            cf.ListId = Me.Id
            cf.Status = "save,schedule"
            Dim campaignListResult As CampaignListResult = Nothing
            Try
                campaignListResult = mgr.GetCampaigns(cf, 0, 1000, "create_time", "DESC")

            Catch ex As System.Exception
                Me.LastExceptions.Add(ex)
            End Try
            ' When the first request fails, returnCampaigns is never assigned and the property
            ' returns Nothing.
            If Not campaignListResult Is Nothing AndAlso Not campaignListResult.Data Is Nothing Then
                returnCampaigns = Me.ParseCampaignListResultWithoutUpdatingList(campaignListResult)

                Dim GetResults As Integer = campaignListResult.Total
                If GetResults > 1000 Then
                    Dim intumpteen As Integer = Int(GetResults / 100) + 1
                    For i As Integer = 1 To intumpteen
                        campaignListResult = Nothing
                        Try
                            campaignListResult = mgr.GetCampaigns(cf, i, 1000, "create_time", "DESC")
                        Catch ex As System.Exception
                            Me.LastExceptions.Add(ex)
                        End Try

                        If Not campaignListResult Is Nothing AndAlso Not campaignListResult.Data Is Nothing Then
                            returnCampaigns.AddRange(Me.ParseCampaignListResultWithoutUpdatingList(campaignListResult))
                        End If
                    Next
                End If
            End If
            Return returnCampaigns
        End Get
    End Property

    ''' <summary>
    ''' The next read of Campaigns requests the list again.
    ''' </summary>
    Public Sub RefreshCampaigns()
        _lstCampaigns = Nothing
    End Sub

    ''' <summary>
    ''' Converts API campaign records into MailingCampaign objects and appends them to the
    ''' _lstCampaigns cache. The cache must already exist.
    ''' </summary>
    Private Sub ParseCampaignListResult(result As CampaignListResult)
        For i As Integer = 0 To result.Data.Count - 1
            Dim c As New MailingCampaign(result.Data(i).Id, result.Data(i).Title, Me, Me.ApiKey, _Log)
            c.Campaign = result.Data(i)
            If Not result.Data(i).SendTime = String.Empty Then
                ' SendTime is parsed with CDate in the current culture and then treated as UTC. If
                ' the conversion to local time throws, the parsed value is kept unconverted.
                c.SentTime = CDate(result.Data(i).SendTime)
                Try
                    c.SentTime = System.TimeZoneInfo.ConvertTimeFromUtc(c.SentTime.Value, System.TimeZoneInfo.Local)
                Catch ex As Exception
                End Try
            End If
            c.Status = result.Data(i).Status
            _lstCampaigns.Add(c)
        Next
    End Sub

    ''' <summary>
    ''' Same conversion as ParseCampaignListResult, but returns a new list and leaves the cache
    ''' untouched; OpenCampaigns uses it.
    ''' </summary>
    Private Function ParseCampaignListResultWithoutUpdatingList(result As CampaignListResult) As List(Of MailingCampaign)
        Dim returnCampaigns = New List(Of MailingCampaign)
        For i As Integer = 0 To result.Data.Count - 1
            Dim c As New MailingCampaign(result.Data(i).Id, result.Data(i).Title, Me, Me.ApiKey, _Log)
            c.Campaign = result.Data(i)
            If Not result.Data(i).SendTime = String.Empty Then
                c.SentTime = CDate(result.Data(i).SendTime)
                Try
                    c.SentTime = System.TimeZoneInfo.ConvertTimeFromUtc(c.SentTime.Value, System.TimeZoneInfo.Local)
                Catch ex As Exception
                End Try
            End If
            c.Status = result.Data(i).Status
            returnCampaigns.Add(c)
        Next
        Return returnCampaigns
    End Function

    ''' <summary>
    ''' Copies the template campaign, then restricts the copy to one static segment. Returns the
    ''' updated copy only when the segment test and the update both succeed; otherwise returns
    ''' Nothing, and any copy already made stays on the server.
    ''' </summary>
    Public Function CreateCampaignForSegment(template As Campaigns.Campaign, segment As MailingStaticSegment) As Campaign
        Dim returnValue As Campaign = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim newCamp As Campaign = Nothing
        Try
            newCamp = mgr.ReplicateCampaign(template.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not newCamp Is Nothing Then
            ' A single condition with match all limits recipients to members of the segment whose
            ' Id is given.
            Dim segCriteria As New Campaigns.CampaignSegmentCriteria
            segCriteria.Field = "static_segment"
            segCriteria.Operator = "eq"
            segCriteria.Value = segment.Id
            Dim segOpts As New Campaigns.CampaignSegmentOptions
            segOpts.Match = "all"
            segOpts.Conditions = New List(Of Campaigns.CampaignSegmentCriteria) From {segCriteria}

            Dim testResult As MailChimp.CampaignSegmentTestResult = Nothing
            Try
                testResult = mgr.CampaignSegmentTest(newCamp.ListId, segOpts)
            Catch ex As System.Exception
                Me.LastExceptions.Add(ex)
            End Try

            If Not testResult Is Nothing Then
                ' The segment options are applied only when the test count equals the segment's
                ' MemberCount. For example, a test total of 98 against a MemberCount of 100 leaves
                ' the copy without the segment options.
                If testResult.Total = segment.MemberCount Then
                    Dim updateResult As Campaigns.CampaignUpdateResult = Nothing
                    Try
                        updateResult = mgr.UpdateCampaign(newCamp.Id, "segment_opts", segOpts)
                    Catch ex As System.Exception
                        Me.LastExceptions.Add(ex)
                    End Try
                    If Not updateResult Is Nothing Then
                        If updateResult.Errors.Count = 0 Then
                            returnValue = updateResult.Data
                        End If
                    End If
                End If
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Changes only the campaign title. Returns a new MailingCampaign built from the updated data,
    ''' or Nothing on failure or on any returned error.
    ''' </summary>
    Public Function RenameCampaign(campaign As MailingCampaign, newTitle As String) As MailingCampaign
        Dim returnValue As MailingCampaign = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim renameOption As New Campaigns.RenameOption
        renameOption.Title = newTitle

        Dim updateResult As Campaigns.CampaignUpdateResult = Nothing
        Try
            updateResult = mgr.UpdateCampaign(campaign.Id, "options", renameOption)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try

        If Not updateResult Is Nothing Then
            If updateResult.Errors.Count = 0 Then
                Dim c As Campaigns.Campaign = updateResult.Data
                returnValue = New MailingCampaign(c.Id, c.Title, Me, Me.ApiKey, _Log)
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Copies a campaign and renames the copy. Returns Nothing when either step fails, even though
    ''' the copy already exists once the first step succeeds.
    ''' </summary>
    Public Function ReplicateCampaign(source As MailingCampaign, newTitle As String) As MailingCampaign
        Dim returnValue As MailingCampaign = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)

        Dim newCamp As Campaign = Nothing
        Try
            newCamp = mgr.ReplicateCampaign(source.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not newCamp Is Nothing Then
            Dim renameOption As New Campaigns.RenameOption
            renameOption.Title = newTitle
            Dim renameResult As Campaigns.CampaignUpdateResult = Nothing
            Try
                renameResult = mgr.UpdateCampaign(newCamp.Id, "options", renameOption)
            Catch ex As System.Exception
                Me.LastExceptions.Add(ex)
            End Try
            If Not renameResult Is Nothing Then
                If Not renameResult.Data Is Nothing Then
                    newCamp = renameResult.Data
                    returnValue = New MailingCampaign(newCamp.Id, newCamp.Title, Me, Me.ApiKey, _Log)
                End If
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the Complete flag from MailChimp, or False when the request throws. The cached
    ''' Campaigns list is not updated.
    ''' </summary>
    Public Function DeleteCampaign(campaign As MailingCampaign) As Boolean
        Dim returnValue As Boolean
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim result As Campaigns.CampaignActionResult = Nothing
        Try
            result = mgr.DeleteCampaign(campaign.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try

        If Not result Is Nothing Then
            returnValue = result.Complete
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Matches titles case-insensitively against the cached Campaigns list, loading it with default
    ''' arguments if needed. Returns the first match.
    ''' </summary>
    Public Function GetCampaignByName(ByVal name As String) As MailingCampaign
        Dim returnvalue As MailingCampaign = Nothing
        For Each mc As MailingCampaign In Me.Campaigns
            If mc.Name.ToLower = name.ToLower Then
                returnvalue = mc
                Exit For
            End If
        Next
        Return returnvalue
    End Function

    Public Function AddStaticSegment(name As String) As MailingStaticSegment
        Dim returnValue As MailingStaticSegment = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Me.LastExceptions.Clear()
        Dim addResult As Lists.StaticSegmentAddResult = Nothing
        ' Only MailChimpAPIException is caught here; any other exception reaches the caller.
        Try
            addResult = mgr.AddStaticSegment(Me.Id, name)
        Catch ex As Errors.MailChimpAPIException
            Me.LastExceptions.Add(ex)
        End Try
        ' The new segment object is built only when MailChimp returns a positive id. The
        ' StaticSegments cache is not updated.
        If Not addResult Is Nothing AndAlso addResult.NewStaticSegmentID > 0 Then
            returnValue = New MailingStaticSegment(Me.ApiKey)
            returnValue.Name = name
            returnValue.Id = addResult.NewStaticSegmentID
            returnValue.List = Me
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Returns MailChimp's Complete flag. A non-numeric segmentId makes CInt throw inside the Try,
    ''' so it is recorded and False is returned.
    ''' </summary>
    Public Function RenameStaticSegment(segmentId As String, newName As String) As Boolean
        Dim retValue As Boolean
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Me.LastExceptions.Clear()
        Dim returnResult As Lists.CompleteResult = Nothing
        Try
            returnResult = mgr.RenameStaticSegment(Me.Id, CInt(segmentId), newName)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not returnResult Is Nothing Then
            retValue = returnResult.Complete
        End If
        Return retValue
    End Function

    Public Sub RefreshStaticSegments()
        _lstStaticSegments = Nothing
    End Sub

    Public Sub RefreshSavedSegments()
        _lstSavedSegments = Nothing
    End Sub

    ''' <summary>
    ''' Cached saved segments. A failed request leaves the cache as Nothing and returns Nothing; the
    ''' next read tries again.
    ''' </summary>
    ReadOnly Property SavedSegments(Optional ByVal forceRefresh As Boolean = False) As List(Of MailingSavedSegment)
        Get
            If forceRefresh Then _lstSavedSegments = Nothing
            If _lstSavedSegments Is Nothing Then
                Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Me.LastExceptions.Clear()
                Dim returnResult As Lists.SegmentResult = Nothing
                Try
                    returnResult = mgr.GetSegmentsForList(Me.Id, "saved")
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
                If Not returnResult Is Nothing Then
                    _lstSavedSegments = New List(Of MailingSavedSegment)
                    For Each ssr As Lists.SavedSegmentResult In returnResult.SavedResult
                        Dim sts As New MailingSavedSegment(Me.ApiKey)
                        sts.List = Me
                        sts.Id = ssr.Id
                        sts.Name = ssr.Name
                        sts.SegmentOpts = ssr.SegmentOpts
                        sts.SegmentText = ssr.SegmentText
                        ' Creation and update times are converted to local time for display.
                        sts.CreateDate = ssr.CreatedDate.ToLocalTime
                        sts.LastModified = ssr.LastUpdate.ToLocalTime
                        _lstSavedSegments.Add(sts)
                    Next
                End If
            End If
            Return _lstSavedSegments
        End Get
    End Property

    ''' <summary>
    ''' Cached static segments, with the same caching and failure rules as SavedSegments, including
    ''' member counts and local timestamps.
    ''' </summary>
    ReadOnly Property StaticSegments(Optional ByVal forceRefresh As Boolean = False) As List(Of MailingStaticSegment)
        Get
            If forceRefresh Then _lstStaticSegments = Nothing
            If _lstStaticSegments Is Nothing Then
                Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
                Me.LastExceptions.Clear()
                Dim returnResult As List(Of Lists.StaticSegmentResult) = Nothing
                Try
                    returnResult = mgr.GetStaticSegmentsForList(Me.Id)
                Catch ex As System.Exception
                    Me.LastExceptions.Add(ex)
                End Try
                If Not returnResult Is Nothing Then
                    _lstStaticSegments = New List(Of MailingStaticSegment)
                    For Each ssi As Lists.StaticSegmentResult In returnResult
                        Dim mss As New MailingStaticSegment(Me.ApiKey)
                        mss.List = Me
                        mss.Id = ssi.Id
                        mss.Name = ssi.Name
                        mss.MemberCount = ssi.memberCount
                        mss.CreateDate = ssi.createdDate.ToLocalTime
                        mss.LastModified = ssi.lastUpdate.ToLocalTime
                        _lstStaticSegments.Add(mss)
                    Next
                End If
            End If
            Return _lstStaticSegments
        End Get
    End Property

    ''' <summary>
    ''' Same id handling as RenameStaticSegment. The StaticSegments cache is not cleared afterwards.
    ''' </summary>
    Public Function DeleteStaticSegment(segmentId As String) As Boolean
        Dim returnValue As Boolean
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Me.LastExceptions.Clear()
        Dim returnResult As Lists.StaticSegmentActionResult = Nothing
        Try
            returnResult = mgr.DeleteStaticSegment(Me.Id, CInt(segmentId))
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        If Not returnResult Is Nothing Then
            returnValue = returnResult.Complete
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Exports the addresses of a static segment; Nothing when the export throws.
    ''' </summary>
    Public Function GetSegmentEmails(segment As MailingStaticSegment) As List(Of String)
        Dim returnList As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetStaticSegmentEmails(segment.Id, Me, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Exports the addresses of a saved segment; Nothing when the export throws.
    ''' </summary>
    Public Function GetSegmentEmails(segment As MailingSavedSegment) As List(Of String)
        Dim returnList As List(Of String) = Nothing
        Me.LastExceptions.Clear()
        Try
            returnList = ExportAPI.GetSavedSegmentEmails(segment.Id, Me, Me.ApiKey)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Returns the first saved segment whose options compare equal to the given ones.
    ''' refreshSegments forces a fresh request first.
    ''' </summary>
    Public Function GetSavedSegmentFromSegmentOptions([options] As CampaignSegmentOptions, Optional refreshSegments As Boolean = False) As MailingSavedSegment
        Dim returnValue As MailingSavedSegment = Nothing
        If refreshSegments Then RefreshSavedSegments()
        For Each mss As MailingSavedSegment In Me.SavedSegments
            If mss.AreSegmentOptionsEqualTo([options]) Then
                returnValue = mss
                Exit For
            End If
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' Looks up a saved segment by exact id match, optionally refreshing the cache first.
    ''' </summary>
    Public Function GetSavedSegmentFromSegmentId(segmentId As String, Optional refreshSegments As Boolean = False) As MailingSavedSegment
        Dim returnValue As MailingSavedSegment = Nothing
        If refreshSegments Then RefreshSavedSegments()
        For Each mss As MailingSavedSegment In Me.SavedSegments
            If mss.Id = segmentId Then
                returnValue = mss
                Exit For
            End If
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' Returns Nothing when the request throws. LastExceptions is appended to but not cleared.
    ''' </summary>
    Public Function GetActivity() As List(Of Lists.ListActivity)
        Dim returnlist As List(Of Lists.ListActivity) = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Try
            returnlist = mgr.GetListActivity(Me.Id)
        Catch ex As System.Exception
            Me.LastExceptions.Add(ex)
        End Try
        Return returnlist
    End Function

    ''' <summary>
    ''' Builds one parameter per address and requests activity for all of them at once.
    ''' </summary>
    Public Function GetMemberActivity(emailList As List(Of String)) As Lists.MemberActivityResult
        Dim retValue As Lists.MemberActivityResult = Nothing
        Dim mgr As New MailChimp.MailChimpManager(Me.ApiKey, Me)
        Dim parameterlist = New List(Of EmailParameter)
        For Each email As String In emailList
            Dim emailp As New EmailParameter
            emailp.Email = email
            parameterlist.Add(emailp)
        Next
        ' This call is not wrapped in a Try, so request failures reach the caller instead of
        ' LastExceptions.
        retValue = mgr.GetMemberActivity(Me.Id, parameterlist)
        Return retValue
    End Function

    ''' <summary>
    ''' Marks Act! contacts whose mapped address has unsubscribed, by setting the mapped
    ''' unsubscribed field, and returns the Guids that the update helper reports. The result is an
    ''' empty list when no field is mapped, the export fails, or nobody has unsubscribed.
    ''' </summary>
    Public Function FlagUnsubscribedActContacts(Optional actFM As ActFramework = Nothing) As List(Of Guid)
        Dim lst As New List(Of Guid)
        If Not Me.FieldMap Is Nothing Then
            If Not Me.FieldMap.UnsubscribedField Is Nothing Then
                Dim lstUnsubscribed As List(Of String) = Me.GetUnsubscribedEmails
                If Not lstUnsubscribed Is Nothing Then
                    If lstUnsubscribed.Count > 0 Then
                        ' Fields stored in the TBL_CONTACT table are written through a direct
                        ' connection; any other field goes through the framework update path.
                        If Not Me.FieldMap.UnsubscribedField Is Nothing AndAlso Me.FieldMap.UnsubscribedField.TableName = "TBL_CONTACT" Then
                            lst = ACTContacts.UpdateCorrespondingActContactsUsingDirectConnection(lstUnsubscribed, Me.EmailField, Me.FieldMap.UnsubscribedField, True, actFM)
                        Else
                            lst = ACTContacts.UpdateCorrespondingActContacts(lstUnsubscribed, Me.EmailField, Me.FieldMap.UnsubscribedField, True, actFM)
                        End If
                    End If
                End If
            End If
        Else
            ' This branch is reached only when the FieldMap setter was given Nothing, because the
            ' getter otherwise creates a map.
            Throw New Exception("Can't update unsubscribed contacts if Field Map is not initialized.")
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Same flow as FlagUnsubscribedActContacts, driven by the cleaned export and the mapped
    ''' cleaned field.
    ''' </summary>
    Public Function FlagCleanedActContacts(Optional actFM As ActFramework = Nothing) As List(Of Guid)
        Dim lst As New List(Of Guid)
        If Not Me.FieldMap Is Nothing Then
            If Not Me.FieldMap.CleanedField Is Nothing Then
                Dim lstCleaned As List(Of String) = Me.GetCleanedEmails
                If Not lstCleaned Is Nothing Then
                    If lstCleaned.Count > 0 Then
                        If Not Me.FieldMap.CleanedField Is Nothing AndAlso Me.FieldMap.CleanedField.TableName = "TBL_CONTACT" Then
                            lst = ACTContacts.UpdateCorrespondingActContactsUsingDirectConnection(lstCleaned, Me.EmailField, Me.FieldMap.CleanedField, True, actFM)
                        Else
                            lst = ACTContacts.UpdateCorrespondingActContacts(lstCleaned, Me.EmailField, Me.FieldMap.CleanedField, True, actFM)
                        End If
                    End If
                End If
            End If
        Else
            Throw New Exception("Can't update cleaned contacts if Field Map is not initialized.")
        End If
        Return lst
    End Function

End Class
