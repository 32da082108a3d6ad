' Lets callers await SupraList's synchronous contact and member queries without blocking, by
' running each one on the thread pool through Task.Run. Wrappers that report progress first create
' a response object and pass its Status into the synchronous call, so that call can fill it in
' while it runs. The returned value is then stored in OutputObject, and the whole response is
' returned. UpdateContactAsync and GetMemberAsync carry no status and return the synchronous
' result unchanged.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models
Imports Fenmelix.Json
Imports Fenmelix.ActExpo
Imports System
Imports System.Collections.Generic
Imports Fenmelix.MailchimpConnectIII.Extensions
Imports Act.Framework.Contacts

Partial Public Class SupraList
    Inherits SupraEntity(Of Mailchimp.Net.Models.List)

    ''' <summary>
    ''' Runs UpdateContact on a pool thread; any exception it throws is rethrown when the returned
    ''' task is awaited.
    ''' </summary>
    Public Async Function UpdateContactAsync(member As Member, contactList As ContactList) As Task(Of Boolean)

        Return Await Task.Run(Function()

                                  Return Me.UpdateContact(member, contactList)

                              End Function)

    End Function

    Public Async Function GetMember_ContactsAsync(members As List(Of Member), reporting As ProgressReporting) As Task(Of AsyncResponse(Of Dictionary(Of Member, ContactList)))

        Dim response As New AsyncResponse(Of Dictionary(Of Member, ContactList))

        ' The response is built before the background call so that GetMember_Contacts writes into
        ' the same Status object; if the call throws, the Await rethrows and no response is
        ' returned.
        response.OutputObject = Await Task.Run(Function()

                                                   Return Me.GetMember_Contacts(members, response.Status, reporting)

                                               End Function)

        Return response

    End Function

    Public Async Function GetContactListAsync(emailList As List(Of String), reporting As ProgressReporting) As Task(Of AsyncResponse1(Of ContactList))

        Dim response As New AsyncResponse1(Of ContactList)

        response.OutputObject = Await Task.Run(Function()

                                                   Return Me.GetContactList(emailList, response.Status, reporting)

                                               End Function)

        Return response

    End Function

    ''' <summary>
    ''' Differs from GetContactListAsync only in which synchronous method runs; both wrap their
    ''' result in AsyncResponse1 rather than AsyncResponse.
    ''' </summary>
    Public Async Function GetReverseContactListAsync(emailList As List(Of String), reporting As ProgressReporting) As Task(Of AsyncResponse1(Of ContactList))

        Dim response As New AsyncResponse1(Of ContactList)

        response.OutputObject = Await Task.Run(Function()

                                                   Return Me.GetReverseContactList(emailList, response.Status, reporting)

                                               End Function)

        Return response

    End Function

    ''' <summary>
    ''' When reporting is omitted, Nothing is passed through to GetContactsNotSubscribed unchanged.
    ''' </summary>
    Public Async Function GetContactsNotSubscribedAsync(contacts As List(Of Contact),
                                                        Optional reporting As ProgressReporting = Nothing) _
                                                                            As Task(Of AsyncResponse(Of List(Of Contact)))

        Dim response As New AsyncResponse(Of List(Of Contact))

        response.OutputObject = Await Task.Run(Function()

                                                   Return Me.GetContactsNotSubscribed(contacts, response.Status, reporting)

                                               End Function)

        Return response

    End Function

    Public Async Function GetMemberAsync(email As String) As Task(Of SupraMember)

        Return Await Task.Run(Function()

                                  Return Me.GetMember(email)

                              End Function)

    End Function

    ''' <summary>
    ''' A null status is forwarded as it is, leaving GetMembers to decide what Nothing means.
    ''' </summary>
    Public Async Function GetMembersAsync(status As StatusEnum?, reporting As ProgressReporting) _
                                                            As Task(Of AsyncResponse(Of List(Of Member)))

        Dim response As New AsyncResponse(Of List(Of Member))

        response.OutputObject = Await Task.Run(Function()

                                                   Return Me.GetMembers(status, response.Status, reporting)

                                               End Function)

        Return response

    End Function


End Class
