' Wraps one Mailchimp list segment (a tag) and routes all member reads, additions, removals,
' clearing and renaming through the owning SupraList's Manager.ListSegments API, using the list id
' and segment id on every call. Failures are not thrown: each operation returns Nothing, False or
' -1 and stores the exception it got back in LastExceptions. GetMembers pages through the segment
' 1000 members at a time, filters by subscription status and reports progress. GetEmails, Rename
' and GetContactListAsync all build on GetMembers. The Async methods run the synchronous ones on
' the thread pool and carry their status back in an AsyncResponse.
Imports Act.Framework.Contacts
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Utils

Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net

Imports Newtonsoft.Json


Public Class SupraTag
    Inherits SupraEntity(Of ListSegment)

#Region "Constructor"

    ''' <summary>
    ''' Stores the segment and its parent list; every API call below takes the list id and the
    ''' manager from SupraList, so it must not be Nothing.
    ''' </summary>
    Sub New(tag As ListSegment, list As SupraList)

        Me.Entity = tag
        Me.SupraList = list

    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Me.Entity.Name
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Most synchronous operations clear this list first, so it normally holds only the errors of
    ''' the latest call.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)

    Public Property CreateDate As DateTime

    Public Property LastModified As DateTime

    ''' <summary>
    ''' Hauteur maximale de la page
    ''' </summary>
    Private Const _PageSize As Integer = 1000

    ''' <summary>
    ''' Décompte du nombre de membre dans le tag
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property MemberCount() As Integer
        Get
            ' Comes from the segment as it was loaded. None of the methods here reassign Entity,
            ' so adds and removes do not change it; GetMemberCount queries the server instead.
            Return Me.Entity.MemberCount
        End Get
    End Property

#End Region

#Region "Methods"

#Region "Members"
    ''' <summary>
    ''' Récupère les membres du tag ainsi que les noms et prénoms
    ''' </summary>
    ''' <param name="includeUnsubscribedCleaned">Inclut les membres nettoyés ou désabonnés</param>
    ''' <returns>Liste des membres</returns>
    Public Function GetMembers(includeUnsubscribedCleaned As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional reporting As ProgressReporting = Nothing) As List(Of Member)

        ' operationStatus is only written on cancellation or error; otherwise it keeps the value
        ' the caller passed in.
        Dim members As New List(Of Mailchimp.Net.Models.Member)
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        Dim pageSize As Integer = SupraTag._PageSize
        Dim count As Integer
        Dim request As New SegmentMemberRequestExt(includeUnsubscribedCleaned, SupraList) With {.Limit = pageSize, .Offset = 0}

        ' The first call fetches offset 0 and also fills count with the segment's total, which
        ' decides how many more pages are needed.
        Dim segmentMemberList As IEnumerable(Of Member) = Me.SupraList.Manager.ListSegments.GetAllMembers(Me.SupraList.Entity.Id, Me.Entity.Id, e, request, count)

        If Not segmentMemberList Is Nothing Then
            Me.AddMember(members, segmentMemberList, includeUnsubscribedCleaned)
            ' Example: count 2500 with pages of 1000 gives pageCount = Ceiling(2.5) = 3, so the
            ' loop fetches pages 1 and 2 at offsets 1000 and 2000. When count is 1000 or less,
            ' only the first request is made.
            If count > pageSize Then
                Dim pageCount = CInt(Math.Ceiling(count / pageSize))
                For page As Integer = 1 To pageCount - 1
                    request.Offset = page * pageSize
                    ' Later pages leave out the count argument; the total from the first request
                    ' is kept.
                    segmentMemberList = Me.SupraList.Manager.ListSegments.GetAllMembers(Me.SupraList.Entity.Id, Me.Entity.Id, e, request)
                    If Not segmentMemberList Is Nothing Then
                        Me.AddMember(members, segmentMemberList, includeUnsubscribedCleaned)
                        ' Progress is reported only for pages after the first. The processed
                        ' figure is a page multiple, so on the last page it can exceed count, for
                        ' example 3000 of 2500. On cancellation the loop stops and the members
                        ' gathered so far are returned.
                        If Not reporting Is Nothing AndAlso reporting.Reporting((page + 1) * pageSize, count) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                            operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                            Exit For
                        End If
                    Else
                        ' A failed page does not stop the loop. The remaining pages are still
                        ' fetched, so the result can lack that page's members while the status
                        ' says AbortedDueToError.
                        If Not e Is Nothing Then
                            Me.LastExceptions.Add(e)
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                        End If
                    End If
                Next
            End If
        Else
            If Not e Is Nothing Then
                Me.LastExceptions.Add(e)
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If
        End If
        Return members
    End Function

    ''' <summary>
    ''' When cleaned and unsubscribed members are wanted, the page is kept whole. Otherwise any
    ''' member whose Status is not Subscribed is dropped.
    ''' </summary>
    Private Sub AddMember(ByRef members As List(Of Member), m As IEnumerable(Of Member), includeUnsubscribedCleaned As Boolean)

        If includeUnsubscribedCleaned Then
            members.AddRange(m)
        Else
            For Each mm As Member In m
                If mm.Status = StatusEnum.Subscribed Then
                    members.Add(mm)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Décompte du nombre de membre
    ''' </summary>
    ''' <returns>Le nombre de membre</returns>
    Public Function GetMemberCount() As Integer
        ' -1 is the failure value. The request asks for one member and only its email field,
        ' because the figure comes from the total filled in by GetAllMembers.
        Dim total As Integer = -1
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        Dim pageSize As Integer = 1
        Dim request = New MemberRequest() With {
                .Limit = pageSize,
                .Offset = 0,
                .FieldsToInclude = New String() {"members.email_address"}
                        }

        Dim segmentMemberList As IEnumerable(Of Member) = Me.SupraList.Manager.ListSegments.GetAllMembers(Me.SupraList.Entity.Id, Me.Entity.Id, e, request, total)

        If Not segmentMemberList Is Nothing Then
            ' If no total was filled in, it falls back to the size of the returned page, which
            ' with a limit of 1 is at most 1.
            If total < 0 Then total = segmentMemberList.Count
        Else
            If Not e Is Nothing Then
                Me.LastExceptions.Add(e)
            End If
        End If

        Return total
    End Function

    Public Function GetEmails(includeCleanedUnsubscribed As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional reporting As ProgressReporting = Nothing) As List(Of String)

        Dim emails As New List(Of String)

        ' Status and progress are passed straight through, so a cancelled or failed read yields
        ' only the emails collected before it stopped.
        Dim l As List(Of Member) = Me.GetMembers(includeCleanedUnsubscribed, operationStatus, reporting)

        If l.Count > 0 Then
            ' Keeps the order of GetMembers; an empty member list leaves emails as a new empty
            ' list.
            emails = (From member As Member In l Select member.EmailAddress).ToList
        End If

        Return emails

    End Function

    ''' <summary>
    ''' Returns False for a Nothing member without calling the API. Success means only that the API
    ''' returned a response object.
    ''' </summary>
    Public Function AddMember(member As Member) As Boolean
        AddMember = False
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        If Not member Is Nothing Then
            Dim response = Me.SupraList.Manager.ListSegments.AddMember(Me.SupraList.Entity.Id, Me.Entity.Id, member, e)
            If Not response Is Nothing Then
                Return True
            Else
                If Not e Is Nothing Then
                    Me.LastExceptions.Add(e)
                End If
            End If
        End If

    End Function

    Public Function AddMember(email As String) As Boolean
        AddMember = False
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        ' The email is wrapped in a Member that has no field set other than EmailAddress.
        Dim response = Me.SupraList.Manager.ListSegments.AddMember(Me.SupraList.Entity.Id, Me.Entity.Id, New Member() With {.EmailAddress = email}, e)
        If Not response Is Nothing Then
            Return True
        Else
            If Not e Is Nothing Then
                Me.LastExceptions.Add(e)
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing for a Nothing list. Otherwise it returns the batch response as is, and
    ''' records the exception only when the response is missing.
    ''' </summary>
    Public Function AddMembers(emailList As List(Of String)) As BatchSegmentMembersResponse
        AddMembers = Nothing
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        If Not emailList Is Nothing Then
            Dim members As New BatchSegmentMembers
            members.MembersToAdd = emailList.ToArray
            Dim ListMembersBatchCreateResult As BatchSegmentMembersResponse = Me.SupraList.Manager.ListSegments.BatchMember(Me.SupraList.Entity.Id, Me.Entity.Id, members, e)
            If ListMembersBatchCreateResult Is Nothing AndAlso Not e Is Nothing Then
                Me.LastExceptions.Add(e)
            End If
            Return ListMembersBatchCreateResult
        End If

    End Function

    ''' <summary>
    ''' Only each SupraMember's Email is sent. On a missing response the status becomes
    ''' AbortedDueToError; on success it keeps its incoming value.
    ''' </summary>
    Public Function AddMembers(members As List(Of SupraMember), ByRef operationStatus As ProgressReporting.OperationStatusEnum) As BatchSegmentMembersResponse
        AddMembers = Nothing
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        If Not members Is Nothing Then
            Dim batchSegmentMembers As New BatchSegmentMembers()
            Dim emails As New List(Of String)
            For Each mb As SupraMember In members
                emails.Add(mb.Email)
            Next
            batchSegmentMembers.MembersToAdd = emails.ToArray
            Dim ListMembersBatchCreateResult As BatchSegmentMembersResponse = Me.SupraList.Manager.ListSegments.BatchMember(Me.SupraList.Entity.Id, Me.Entity.Id, batchSegmentMembers, e)
            If ListMembersBatchCreateResult Is Nothing AndAlso Not e Is Nothing Then
                Me.LastExceptions.Add(e)
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If
            Return ListMembersBatchCreateResult
        End If

    End Function

    Public Function RemoveMember(mc As SupraMember) As Boolean
        RemoveMember = False
        Me.LastExceptions.Clear()
        Dim e As Exception = Nothing

        If Not mc Is Nothing Then
            ' The result is DeleteMember's Boolean, and its exception is recorded whenever that
            ' result is False.
            RemoveMember = Me.SupraList.Manager.ListSegments.DeleteMember(Me.SupraList.Entity.Id, Me.Entity.Id, mc.Email, e)
            If Not RemoveMember Then
                Me.LastExceptions.Add(e)
            End If
        End If
    End Function

    Public Function RemoveMember(email As String) As Boolean

        Me.LastExceptions.Clear()
        Dim e As Exception = Nothing

        ' Same removal as the overload above, but with no check for a Nothing argument.
        RemoveMember = Me.SupraList.Manager.ListSegments.DeleteMember(Me.SupraList.Entity.Id, Me.Entity.Id, email, e)
        If Not RemoveMember Then
            Me.LastExceptions.Add(e)
        End If

    End Function

    Public Function ClearAllMembers() As Boolean
        ClearAllMembers = False
        Dim segment As ListSegment = Nothing
        ' The update sends a Segment carrying only the current name and no email addresses.
        ' Success is judged by the returned segment reporting a MemberCount of 0.
        Dim newSegment As New Segment With {.Name = Me.Name}
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()

        segment = Me.SupraList.Manager.ListSegments.Update(Me.SupraList.Entity.Id, Me.Entity.Id, newSegment, e)
        If Not segment Is Nothing Then
            Return segment.MemberCount = 0
        ElseIf Not e Is Nothing Then
            Me.LastExceptions.Add(e)
        End If

    End Function

    Private Function Rename(newName As String) As Boolean
        Rename = False
        Dim segment As ListSegment = Nothing
        Dim e As Exception = Nothing
        Me.LastExceptions.Clear()
        Dim status As ProgressReporting.OperationStatusEnum
        ' Reads every email, including cleaned and unsubscribed members, so the update below sends
        ' the full membership with the new name. The rename goes ahead only if status is still
        ' NotCancelled after the read.
        Dim emails As List(Of String) = Me.GetEmails(True, status)
        If status = ProgressReporting.OperationStatusEnum.NotCancelled Then
            Dim newSegment As New Segment With {.EmailAddresses = emails, .Name = newName}

            segment = Me.SupraList.Manager.ListSegments.Update(Me.SupraList.Entity.Id, Me.Entity.Id, newSegment, e)
            If Not segment Is Nothing Then
                ' True only when the server's copy carries the requested name.
                Return segment.Name = newName
            ElseIf Not e Is Nothing Then
                Me.LastExceptions.Add(e)
            End If
        End If

    End Function

#Region "Async"

    Public Async Function GetMembersAsync(includeCleanedUnsubscribed As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of Member)))
        Dim response As New AsyncResponse(Of List(Of Member))

        ' response.Status is passed by reference into GetMembers, so the status it sets ends up in
        ' the returned response.
        response.OutputObject = Await Task.Run(Function() Me.GetMembers(includeCleanedUnsubscribed, response.Status, reporting))

        Return response
    End Function

    Public Async Function GetMemberCountAsync() As Task(Of Integer)
        ' Yields -1 when the count could not be read.
        Return Await Task.Run(Function() Me.GetMemberCount)
    End Function

    Public Async Function GetEmailsAsync(includeCleanedUnsubscribed As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of String)))
        Dim response As New AsyncResponse(Of List(Of String))

        response.OutputObject = Await Task.Run(Function() Me.GetEmails(includeCleanedUnsubscribed, response.Status, reporting))

        Return response
    End Function

    Public Async Function GetContactListAsync(includeCleanedUnsubscribed As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse1(Of ContactList))
        Dim getListIdResult As New AsyncResponse1(Of ContactList)
        Dim getEmailsResult As AsyncResponse(Of List(Of String)) = Nothing
        Dim ex As Exception = Nothing
        Try
            getEmailsResult = Await Me.GetEmailsAsync(includeCleanedUnsubscribed, reporting)
        Catch ex
            Me.LastExceptions.Add(ex)
            getEmailsResult = New AsyncResponse(Of List(Of String)) With {.Status = ProgressReporting.OperationStatusEnum.AbortedDueToError}
        End Try
        getListIdResult.Status = getEmailsResult.Status
        If getEmailsResult.Status = ProgressReporting.OperationStatusEnum.NotCancelled Then
            ' Only a completed read leads to building the contact list, and the whole response is
            ' then replaced by SupraList's result. In every other case only Status is set.
            getListIdResult = Await Me.SupraList.GetContactListAsync(getEmailsResult.OutputObject, reporting)
        End If
        Return getListIdResult
    End Function

    Public Async Function AddMemberAsync(member As Mailchimp.Net.Models.Member) As Task(Of Boolean)
        Return Await Task.Run(Function() Me.AddMember(member))
    End Function

    Public Async Function AddMembersAsync(members As List(Of SupraMember)) As Task(Of AsyncResponse(Of BatchSegmentMembersResponse))
        Dim response As New AsyncResponse(Of BatchSegmentMembersResponse)

        ' As with GetMembersAsync, the batch's status is written through response.Status.
        response.OutputObject = Await Task.Run(Function() Me.AddMembers(members, response.Status))

        Return response
    End Function

    Public Async Function RenameAsync(newName As String) As Task(Of Boolean)
        ' Exposes the private Rename, running it on the thread pool.
        Return Await Task.Run(Function() Me.Rename(newName))
    End Function

#End Region

#End Region

#End Region

End Class
