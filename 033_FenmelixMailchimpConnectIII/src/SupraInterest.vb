' Wraps one Mailchimp interest, within an interest category, of a SupraList and fetches that
' list's members who belong to it, a page at a time, through the list's manager. GetMembers does
' the paging, progress reporting and error collection. GetEmails turns its result into addresses,
' and the Async variants run these on a worker thread, carrying the status out in an
' AsyncResponse. GetContactListAsync chains GetEmailsAsync with the SupraList's own contact-list
' lookup. LastExceptions is shared state that GetMembers clears on entry and that it and
' GetContactListAsync fill.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Fenmelix.ActExpo
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports System.Net.Http

Public Class SupraInterest : Inherits SupraEntity(Of Interest)

    Public Property InterestCategory As InterestCategory

    ''' <summary>
    ''' Holds API errors from the latest fetch; GetMembers clears it on entry, so read it before
    ''' calling again.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Name reads Entity.Name, so Entity must be assigned before Name is used.
    ''' </summary>
    Public Sub New(interestCategory As InterestCategory, interest As Interest, list As SupraList)
        Me.InterestCategory = interestCategory
        Me.Entity = interest
        Me.SupraList = list
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Entity.Name
        End Get
    End Property

    ''' <param name="includeUnsubscribedCleaned">Indica si se deben incluir en la búsqueda a los suscriptores que han sido marcados como Unsubscribed o Cleaned.</param>
    Public Function GetMembers(includeUnsubscribedCleaned As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional reporting As ProgressReporting = Nothing) As List(Of Models.Member)

        Dim members As New List(Of Models.Member)
        Dim apiException As Exception = Nothing

        LastExceptions.Clear()

        ' Page size. For example, totalItems 2500 gives Ceiling(2.5) = 3 pages at offsets 0, 1000
        ' and 2000.
        Dim countEach As Integer = 1000
        Dim totalItems As Integer

        ' Leaving this Nothing applies no status filter, so members of every status come back.
        Dim status As StatusEnum? = Nothing

        If includeUnsubscribedCleaned = False Then
            'Limitando la búsqueda a sólo Subscribed evitamos traer los status Unsubscribed, Pending y Cleaned. 
            'El status Pending se deja porque es el status previamente al primer Confirm. Estos miembros no reciben mail. 
            status = StatusEnum.Subscribed
        End If

        ' Matching "all" on a single interest id limits results to members who have this interest.
        Dim memberRequestExt As New MemberRequestExt(status, Me.SupraList) With {
            .Limit = countEach,
            .Offset = 0,
            .InterestIds = Me.Entity.Id,
            .InterestCategoryId = Me.InterestCategory.Id,
            .InterestMatch = "all"
        }

        ' The first call fills totalItems by reference, and that count decides how many further
        ' pages are requested.
        Dim partialMemberList = SupraList.Manager.Members.GetAll(SupraList.Entity.Id, apiException, memberRequestExt, totalItems)

        If partialMemberList IsNot Nothing Then
            members.AddRange(partialMemberList)
            If totalItems > countEach Then
                Dim loops = CInt(Math.Ceiling(totalItems / countEach))
                For i As Integer = 1 To loops - 1
                    memberRequestExt.Offset = i * countEach
                    partialMemberList = SupraList.Manager.Members.GetAll(SupraList.Entity.Id, apiException, memberRequestExt, totalItems)
                    If partialMemberList IsNot Nothing Then
                        members.AddRange(partialMemberList)
                        ' Progress is reported only for pages after the first. A cancellation
                        ' stops further requests, but the members gathered so far are still
                        ' returned.
                        If reporting IsNot Nothing AndAlso reporting.Reporting((i + 1) * countEach, totalItems, Nothing) = ProgressReporting.OperationStatusEnum.CancelledByUser Then
                            operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                            Exit For
                        End If
                    Else
                        ' A failed page marks the run as aborted, yet the loop still requests the
                        ' remaining pages. operationStatus is written only on cancel or error;
                        ' otherwise it keeps the caller's value.
                        If apiException IsNot Nothing Then
                            Me.LastExceptions.Add(apiException)
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                        End If
                    End If
                Next
            End If
        Else
            ' The first page failed, so nothing is added and an empty list is returned.
            If apiException IsNot Nothing Then
                Me.LastExceptions.Add(apiException)
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If
        End If

        Return members

    End Function

    Public Function GetEmails(includeUnsubscribedCleaned As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum, Optional reporting As ProgressReporting = Nothing) As List(Of String)
        Dim emailsRetrieved As New List(Of String)
        Dim membersRetrieved = Me.GetMembers(includeUnsubscribedCleaned, operationStatus, reporting)
        ' When no members are found, an empty list is returned rather than Nothing.
        If membersRetrieved.Count > 0 Then
            emailsRetrieved = (From member In membersRetrieved Select member.EmailAddress).ToList
        End If
        Return emailsRetrieved
    End Function

    Public Async Function GetMembersAsync(includeUnsubscribedCleaned As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of Models.Member)))
        Dim output As New AsyncResponse(Of List(Of Models.Member))
        ' output.Status is passed by reference into GetMembers, so whatever status it sets is in
        ' output.Status after the await.
        output.OutputObject = Await Task.Run(Function()

                                                 Return Me.GetMembers(includeUnsubscribedCleaned, output.Status, reporting)

                                             End Function)
        Return output
    End Function

    Public Async Function GetContactListAsync(includeUnsubscribedCleaned As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse1(Of ContactList))
        Dim output As New AsyncResponse1(Of ContactList)
        Dim listOfEmails As AsyncResponse(Of List(Of String)) = Nothing
        Dim apiException As Exception = Nothing
        Try

            ' Exceptions thrown on the worker thread surface at this Await and are caught below.
            listOfEmails = Await Me.GetEmailsAsync(includeUnsubscribedCleaned, reporting)

        Catch ex As Exception
            apiException = ex
            Me.LastExceptions.Add(ex)
            output.Status = ProgressReporting.OperationStatusEnum.AbortedDueToError
            Return output

        End Try

        output.Status = listOfEmails.Status
        ' Only an uncancelled run continues. A cancelled or aborted run returns output with just
        ' its status set, while success replaces output with the SupraList's response.
        If listOfEmails.Status = ProgressReporting.OperationStatusEnum.NotCancelled Then
            output = Await Me.SupraList.GetContactListAsync(listOfEmails.OutputObject, reporting)
        End If

        Return output
    End Function

    ''' <summary>
    ''' Mirrors GetMembersAsync, but returns addresses instead of members.
    ''' </summary>
    Public Async Function GetEmailsAsync(includeUnsubscribedCleaned As Boolean, reporting As ProgressReporting) As Task(Of AsyncResponse(Of List(Of String)))
        Dim output As New AsyncResponse(Of List(Of String))
        output.OutputObject = Await Task.Run(Function()

                                                 Return Me.GetEmails(includeUnsubscribedCleaned, output.Status, reporting)

                                             End Function)
        Return output
    End Function

End Class
