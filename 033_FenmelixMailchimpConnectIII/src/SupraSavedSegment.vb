' Wraps a Mailchimp saved list segment together with the SupraList that owns it, and reads the
' segment's members through that list's manager in pages of 1000. Members can be filtered to
' subscribed ones or turned into email addresses. Fetch errors are gathered in LastExceptions and
' signalled through a ByRef status, and the async wrappers carry that status in their response
' objects. GetContactListAsync passes the emails on to SupraList.GetContactListAsync only when the
' status is NotCancelled. Two segments count as equal when their match mode and their conditions
' agree in order.
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Fenmelix.ActExpo
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class SupraSavedSegment
    Inherits SupraEntity(Of ListSegment)

#Region "   P r o p e r t i e s"
    Public Property Name As String
    Public Property Id As String
    Public Property CreateDate As Date
    Public Property LastModified As Date
    ''' <summary>
    ''' GetMembers clears this at the start of each call, so it holds only the errors of the latest
    ''' fetch plus any added afterwards by GetContactListAsync.
    ''' </summary>
    Public Property LastExceptions As New List(Of Exception)
    Public Property Options As SegmentOptions
    Public Property SegmentText As String


#End Region


    Private _mgr As Mailchimp.Net.MailChimpManager

    ''' <summary>
    ''' Only Entity and SupraList are set here; GetMembers reads Me.Id, which this constructor does
    ''' not assign.
    ''' </summary>
    Sub New(segment As ListSegment, list As SupraList)
        Entity = segment
        Me.SupraList = list
    End Sub

#Region "   M e m b e r s    I n  / E x c l u d i n g"
    'Returns the list of members; unsubscribed or cleaned members are included only when includeUnsubscribedCleaned is True

    Public Function GetMembers(includeUnsubscribedCleaned As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                               Optional reporting As ProgressReporting = Nothing) As List(Of Member)

        Dim members As New List(Of Member)
        Dim ex As Exception = Nothing

        Me.LastExceptions.Clear()

        ' Page size for each request; it is also the threshold that decides whether more pages are
        ' fetched.
        Dim limitCt As Integer = 1000
        Dim unreducedLimit As Integer

        Dim req As New SegmentMemberRequestExt(includeUnsubscribedCleaned, Me.SupraList) With {
            .Limit = limitCt,
            .Offset = 0
        }

        ' This first request fills ex and unreducedLimit; unreducedLimit is then read as the total member
        ' count that decides whether more pages are needed.
        Dim mcMems As IEnumerable(Of Member) = Me.SupraList.Manager.ListSegments.GetAllMembers(Me.SupraList.Entity.Id, Me.Id,
                                                                                               ex, req, unreducedLimit)

        If mcMems IsNot Nothing Then
            AddMember(members, mcMems, includeUnsubscribedCleaned)

            ' If the unreduced limit from the first call is higher than the first call limit
            ' we need to request for more
            If unreducedLimit > limitCt Then
                ' For example, a total of 2500 gives 2500 / 1000 = 2.5, which rounds up to 3
                ' pages, so the loop asks for offsets 1000 and 2000.
                Dim nParts As Integer = Math.Ceiling(unreducedLimit / limitCt)

                For i = 1 To nParts - 1
                    req.Offset = i * limitCt
                    ' The loop count stays fixed from the first response even though
                    ' unreducedLimit is passed again and may be updated here.
                    mcMems = Me.SupraList.Manager.ListSegments.GetAllMembers(Me.SupraList.Entity.Id, Me.Id, ex, req, unreducedLimit)
                    If mcMems IsNot Nothing Then
                        AddMember(members, mcMems, includeUnsubscribedCleaned)
                        If reporting IsNot Nothing Then
                            ' Progress is counted in whole pages, so at i = 1 it reports 2000 of
                            ' 2500.
                            Select Case reporting.Reporting((i + 1) * limitCt, unreducedLimit, Nothing)
                                Case ProgressReporting.OperationStatusEnum.CancelledByUser
                                    operationStatus = ProgressReporting.OperationStatusEnum.CancelledByUser
                                    ' Cancelling stops further requests, but the members gathered
                                    ' so far are still returned.
                                    Exit For
                            End Select
                        End If
                    Else
                        ' A failed page is recorded and the status is set, yet the loop goes on to
                        ' the remaining offsets.
                        If ex IsNot Nothing Then
                            Me.LastExceptions.Add(ex)
                            operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
                        End If
                    End If
                Next

            End If
        Else
            ' If the first page fails, an empty list is returned along with the recorded error.
            If ex IsNot Nothing Then
                Me.LastExceptions.Add(ex)
                operationStatus = ProgressReporting.OperationStatusEnum.AbortedDueToError
            End If

        End If

        Return members

    End Function


    ''' <summary>
    ''' When the flag is False, only members whose status is Subscribed are kept, so every other
    ''' status is dropped, not just unsubscribed or cleaned.
    ''' </summary>
    Private Sub AddMember(ByRef members As List(Of Member), m As IEnumerable(Of Member),
                          includeUnsubscribedCleaned As Boolean)

        If includeUnsubscribedCleaned Then
            members.AddRange(m)
        Else
            For Each member In m
                If member.Status = StatusEnum.Subscribed Then members.Add(member)
            Next

        End If
    End Sub
#End Region

    Public Function GetEmails(includeUnsubscribedCleaned As Boolean, ByRef operationStatus As ProgressReporting.OperationStatusEnum,
                              Optional reporting As ProgressReporting = Nothing) As List(Of String)

        Dim emails As New List(Of String)
        Dim members As List(Of Member) = Me.GetMembers(includeUnsubscribedCleaned, operationStatus, reporting)

        ' The result is never Nothing; with no members it stays an empty list.
        If members.Count > 0 Then
            emails = members.Select(Function(member) member.EmailAddress).ToList
        End If

        Return emails

    End Function

    Public Function IsEqualTo(segment As SupraSavedSegment) As Boolean
        ' Only the segment options are compared; Name, Id and dates play no part.
        Return AreSegmentOptionsEqualTo(segment.Options)
    End Function

    ''' <summary>
    ''' Returns False when options is Nothing, when the match mode or condition count differs, or
    ''' when any condition differs at the same index, so the same conditions in a different order
    ''' count as unequal.
    ''' </summary>
    Public Function AreSegmentOptionsEqualTo(options As SegmentOptions)
        Dim areEqual As Boolean
        'We check if they have the same match enum
        If options IsNot Nothing Then
            If options.Match = Me.Options.Match Then
                If options.Conditions.Count = Me.Options.Conditions.Count Then
                    areEqual = True
                    For i As Integer = 0 To options.Conditions.Count - 1
                        Dim conditionA As Condition = options.Conditions(i)
                        Dim conditionB As Condition = Me.Options.Conditions(i)
                        If Not conditionA.IsEqualTo(conditionB) Then
                            areEqual = False
                            Exit For
                        End If
                    Next

                End If
            End If
        End If
        Return areEqual
    End Function

#Region "    A S Y N C"
    Async Function GetMembersAsync(includeUnsubscribedCleaned As Boolean, reporting As ProgressReporting) _
        As Task(Of AsyncResponse(Of List(Of Mailchimp.Net.Models.Member)))

        Dim response As New AsyncResponse(Of List(Of Mailchimp.Net.Models.Member))

        ' The status set by GetMembers through the ByRef argument ends up in response.Status next
        ' to the member list.
        response.OutputObject = Await Task.Run(Function() GetMembers(includeUnsubscribedCleaned, response.Status, reporting))

        Return response

    End Function

    Async Function GetEmailsAsync(includeUnsubscribedCleaned As Boolean, reporting As ProgressReporting) _
       As Task(Of AsyncResponse(Of List(Of String)))

        Dim response As New AsyncResponse(Of List(Of String))

        response.OutputObject = Await Task.Run(Function() GetEmails(includeUnsubscribedCleaned, response.Status, reporting))

        Return response

    End Function

    Async Function GetContactListAsync(includeUnsubscribedCleaned As Boolean,
                                       reporting As ProgressReporting) As Task(Of AsyncResponse1(Of ContactList))
        Dim response As New AsyncResponse1(Of ContactList)
        Dim emlresp As AsyncResponse(Of List(Of String)) = Nothing
        Dim ex As Exception = Nothing

        ' An exception thrown by the background task is caught here and turned into an
        ' AbortedDueToError response, so the status check below still runs.
        Try
            emlresp = Await GetEmailsAsync(includeUnsubscribedCleaned, reporting)
        Catch ex
            Me.LastExceptions.Add(ex)
            emlresp = New AsyncResponse(Of List(Of String)) With {.Status = ProgressReporting.OperationStatusEnum.AbortedDueToError}
        End Try


        response.Status = emlresp.Status
        If emlresp.Status = ProgressReporting.OperationStatusEnum.NotCancelled Then
            ' The whole response is replaced by the list's result, so the status copied above only
            ' survives when this call is skipped.
            response = Await Me.SupraList.GetContactListAsync(emlresp.OutputObject, reporting)

        End If


        Return response

    End Function
#End Region

End Class
