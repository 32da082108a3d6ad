' Holds one campaign recipient's member info with either a delivery status or an open count, and
' finds that recipient's Act! contacts by email. The string constructor sets Status only when the
' text matches a StatusType name, so any other text leaves NotSpecified. GetACTContacts and
' GetContacts run the same one-criterion lookup on the member's email against the given contact
' field. The first reaches the framework through an ActApplication and the second takes the
' framework directly. Both read MemberInfo.Email, so an object built with the parameterless
' constructor needs MemberInfo assigned before either lookup.
Imports System.Dynamic
Imports Act.Framework.ComponentModel
Imports Act.Framework.Lookups
Imports Act.Framework.Contacts

Public Class MailingCampaignMember

    Public Property MemberInfo As Lists.MemberInfo
    Public Property Status As StatusType
    Public Property OpenCount As Integer

    ''' <summary>
    ''' NotSpecified is first, so it is the value Status holds whenever no constructor sets it.
    ''' </summary>
    Public Enum StatusType
        NotSpecified
        sent
        hard
        soft
    End Enum

    Public Sub New()
        'default constructor
    End Sub

    ''' <summary>
    ''' Constructor passing member that is message sent to
    ''' and status of that message
    ''' </summary>
    ''' <remarks>This constructor would consider, for instance, the <code>email_successfulsend</code> webhook
    ''' or report event</remarks>
    Public Sub New(memberInfo As Lists.MemberInfo, status As String)
        Me.MemberInfo = memberInfo
        ' The name check is case-sensitive, so "sent" matches while "Sent" does not. It also keeps
        ' Enum.Parse from throwing on unknown text.
        If [Enum].GetNames(GetType(StatusType)).Contains(status) Then
            Me.Status = CType([Enum].Parse(GetType(StatusType), status), StatusType)
        End If
    End Sub

    ''' <summary>
    ''' Constructor passing member who opened and for how many times
    ''' </summary>
    ''' <remarks>This constructor would consider, for instance, the <code>email_open</code> webhook
    ''' or report event?</remarks>
    Public Sub New(memberInfo As Lists.MemberInfo, openCount As Integer)
        Me.MemberInfo = memberInfo
        Me.OpenCount = openCount
    End Sub

    ''' <exclude/>
    Public Function GetACTContacts(ACTAPPL As Act.UI.ActApplication, emailField As Act.Framework.Contacts.ContactFieldDescriptor) As Act.Framework.Contacts.ContactList
        ' Same lookup as GetContacts, with the framework taken from ACTAPPL.ActFramework.
        Dim ec As Act.Framework.Lookups.CriteriaColumn = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(emailField)

        Dim emailCriteria As Act.Framework.Lookups.Criteria() = New Act.Framework.Lookups.Criteria(0) {}
        Dim contactLookup As Act.Framework.Lookups.ContactLookup = Nothing
        ' The array holds exactly one criterion, so contacts are filtered only on the email
        ' column; a Nothing MemberInfo throws here.
        emailCriteria(0) = New Act.Framework.Lookups.Criteria(CType(0, Act.Framework.Lookups.LogicalOperator), 0, 0, ec, CType(3, Act.Framework.Lookups.OperatorEnum), Me.MemberInfo.Email)

        contactLookup = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(emailCriteria, True, True)

        Return contactLookup.GetContacts(Nothing)
    End Function

    ''' <exclude/>
    Public Function GetContacts(actFM As Act.Framework.ActFramework, emailField As Act.Framework.Contacts.ContactFieldDescriptor) As Act.Framework.Contacts.ContactList
        Dim ec As Act.Framework.Lookups.CriteriaColumn = actFM.Lookups.GetCriteriaColumn(emailField)

        Dim emailCriteria As Act.Framework.Lookups.Criteria() = New Act.Framework.Lookups.Criteria(0) {}
        Dim contactLookup As Act.Framework.Lookups.ContactLookup = Nothing
        ' Matches the criterion built in GetACTContacts, so both methods return the same contacts
        ' for the same framework and field.
        emailCriteria(0) = New Act.Framework.Lookups.Criteria(CType(0, Act.Framework.Lookups.LogicalOperator), 0, 0, ec, CType(3, Act.Framework.Lookups.OperatorEnum), Me.MemberInfo.Email)

        contactLookup = actFM.Lookups.LookupContactsReplace(emailCriteria, True, True)

        Return contactLookup.GetContacts(Nothing)
    End Function

End Class
