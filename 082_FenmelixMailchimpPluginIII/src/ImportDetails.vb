' Splits a batch of Mailchimp members into those already matched to Act contacts and those that
' are not, using a supplied map from matched member to contact list. Each read-only property
' builds its view on first read and caches it: matched emails, unmatched members, and matched
' contacts fetched from Act by ID. Later changes to Members or the map are not reflected after a
' first read.
Imports Act.Framework.Contacts
Imports Act.Shared.Collections
Imports Act.UI
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class ImportDetails
    Public Property Members As List(Of Member)
    Private _member_ContactGuid_AlreadyInAct As Dictionary(Of Member, ContactList)
    Private _membersNotAlreadyInAct As List(Of Member)
    Private _contactsAlreadyInAct As ContactList
    Private _emailsAlreadyInAct As List(Of String)
    Sub New(members As List(Of Member), member_ContactGuid_AlreadyInAct As Dictionary(Of Member, ContactList))
        Me.Members = members
        _member_ContactGuid_AlreadyInAct = member_ContactGuid_AlreadyInAct
    End Sub
    Public ReadOnly Property Member_ContactGuid_AlreadyInAct As Dictionary(Of Member, ContactList)
        Get
            Return _member_ContactGuid_AlreadyInAct
        End Get
    End Property
    Public ReadOnly Property MembersNotAlreadyInAct As List(Of Member)
        Get
            If _membersNotAlreadyInAct Is Nothing Then
                _membersNotAlreadyInAct = New List(Of Member)
                ' With no map or an empty map every member counts as unmatched, and the Members
                ' list itself is returned rather than a copy.
                If _member_ContactGuid_AlreadyInAct IsNot Nothing AndAlso _member_ContactGuid_AlreadyInAct.Count > 0 Then
                    For Each i In Members
                        If Not EmailsAlreadyInAct.Contains(i.EmailAddress) Then
                            _membersNotAlreadyInAct.Add(i)
                        End If
                    Next
                Else
                    _membersNotAlreadyInAct = Members
                End If
            End If
            Return _membersNotAlreadyInAct
        End Get
    End Property
    Public ReadOnly Property ContactsAlreadyInAct As ContactList
        Get
            If _contactsAlreadyInAct Is Nothing Then
                If _member_ContactGuid_AlreadyInAct IsNot Nothing Then
                    Dim guids As New List(Of Guid)
                    For Each j In _member_ContactGuid_AlreadyInAct
                        ' IDs from all members' contact lists go into one array for a single
                        ' lookup, and duplicates are kept.
                        guids.AddRange(j.Value.Keys)
                    Next
                    _contactsAlreadyInAct = ActApplication.Instance.ActFramework.Contacts.GetContactsByID(Nothing, guids.ToArray)
                End If
            End If
            Return _contactsAlreadyInAct
        End Get
    End Property
    Public ReadOnly Property EmailsAlreadyInAct As List(Of String)
        Get
            ' Stays Nothing when no map was given. MembersNotAlreadyInAct only reads it after
            ' checking that the map exists.
            If _emailsAlreadyInAct Is Nothing AndAlso _member_ContactGuid_AlreadyInAct IsNot Nothing Then
                _emailsAlreadyInAct = New List(Of String)
                For Each i In _member_ContactGuid_AlreadyInAct.Keys
                    _emailsAlreadyInAct.Add(i.EmailAddress)
                Next
            End If
            Return _emailsAlreadyInAct
        End Get
    End Property
End Class
