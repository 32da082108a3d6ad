' Fetches all of an account's Mailchimp lists through a MailChimpManager and wraps each one in a
' SupraList that carries the shared settings and manager. GetLists asks for a first page of 50,
' then requests any remaining pages by offset, and AddResponseLists appends each page's items in
' order. Failures do not throw: the exception message comes back through errorMessage, and any
' pages that loaded are still returned. Task-based wrappers on SupraList run its synchronous calls
' on the thread pool.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Fenmelix
Imports Fenmelix.ActExpo.Linguistics
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class SupraLists

    Public Shared Function GetLists(mgr As MailChimpManager, settings As GeneralSettings, sort As SortEnum, ByRef errorMessage As String) As List(Of SupraList)

        Dim list As New List(Of SupraList)

        Dim exc As Exception = Nothing
        Dim Limit As Integer = 50

        Dim defaultRequest As New ListRequest() With
                {
                    .Limit = Limit,
                    .Offset = 0
                }
        ' Only creation-date sorting sets a sort, newest first; ByName sends no sort field and
        ' leaves the order to the service.
        If sort = SortEnum.ByCreationDate Then
            defaultRequest.SortField = ListSortFieldEnum.DateCreated
            defaultRequest.SortOrder = SortOrderEnum.DESC
        End If

        Dim allLists As ListResponse = mgr.Lists.GetAll(exc, defaultRequest)

        If allLists IsNot Nothing Then

            AddResponseLists(allLists, list, settings, mgr)

            If allLists.TotalItems > Limit Then

                ' For 120 lists, 120 / 50 = 2.4 rounds up to 3 pages, so the loop fetches offsets
                ' 50 and 100.
                Dim totalPages As Integer = Math.Ceiling(allLists.TotalItems / Limit)

                For i As Integer = 1 To totalPages - 1

                    defaultRequest.Offset = i * Limit
                    Dim lists2 As ListResponse = mgr.Lists.GetAll(exc, defaultRequest)
                    If lists2 IsNot Nothing Then
                        AddResponseLists(lists2, list, settings, mgr)
                    Else
                        ' A failed page is skipped and the loop carries on; a later failure
                        ' replaces an earlier message.
                        If exc IsNot Nothing Then errorMessage = exc.Message
                    End If

                Next

            End If

        Else
            If exc IsNot Nothing Then errorMessage = exc.Message
        End If

        Return list

    End Function

    Private Shared Sub AddResponseLists(response As ListResponse, ByRef list As List(Of SupraList), settings As GeneralSettings, mgr As MailChimpManager)

        If list Is Nothing Then list = New List(Of SupraList)

        ' A missing or empty page adds nothing.
        If response IsNot Nothing AndAlso response.Lists IsNot Nothing AndAlso response.Lists.Count > 0 Then
            list.AddRange(response.Lists.Select(Function(l) New SupraList(l, settings, mgr)))
        End If

    End Sub

    Public Enum SortEnum
        ByName = 0
        ByCreationDate = 1
    End Enum

End Class

Partial Public Class SupraList
    Inherits SupraEntity(Of Models.List)

    Public Enum StatusEnum
        Unknown = 0
        Save = 1
        Paused = 2
        Schedule = 3
        Sending = 4
        Sent = 5
    End Enum

    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function DeleteCampaignAsync(campaign As SupraCampaign) As Task(Of Boolean)

        ' The synchronous DeleteCampaign runs on a pool thread so that callers can await it.
        Return Await Task.Run(Function() DeleteCampaign(campaign))

    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Public Async Function GetInterestsAsync() As Task(Of List(Of SupraInterest))

        Return Await Task.Run(Function() GetInterests())

    End Function

End Class
