' Holds one campaign recipient's email, status and open count as read back from MailChimp, and
' finds the Act contacts whose chosen email field equals that address.
Imports Act.Framework.Contacts
Imports Act.UI
Imports Act.Framework
Imports Act.Framework.Lookups


Public Class MailingCampaignMember
    Public Sub New()

    End Sub

    Public Sub New(ByVal Email As String, ByVal Status As StatusType)
        Me.Email = Email
        Me.Status = Status
    End Sub

    ''' <summary>
    ''' Builds one criterion saying the given contact field equals this member's Email, runs it as a
    ''' contact lookup and returns the matching contacts, which may be none or several.
    ''' </summary>
    Public Function GetACTContacts(ByVal ACTAPPL As ActApplication, ByVal fEmail As ContactFieldDescriptor) As ContactList
        Dim arrCriteria(0) As Criteria

        Dim Column As CriteriaColumn

        Column = ACTAPPL.ActFramework.Lookups.GetCriteriaColumn(fEmail)
        Dim look As ContactLookup = Nothing
        arrCriteria(0) = New Act.Framework.Lookups.Criteria(LogicalOperator.[And], 0, 0, Column, OperatorEnum.IsEqual, Email)

        look = ACTAPPL.ActFramework.Lookups.LookupContactsReplace(arrCriteria, True, True)
        Return look.GetContacts(Nothing)
    End Function

    Private _Email As String

    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Private _Status As StatusType
    Public Property Status As StatusType
        Get
            Return _Status
        End Get
        Set(ByVal value As StatusType)
            _Status = value
        End Set
    End Property

    Private _OpenCount As Integer
    Public Property OpenCount As Integer
        Get
            Return _OpenCount
        End Get
        Set(ByVal value As Integer)
            _OpenCount = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case names match the status strings MailChimp returns, which MailingCampaign
    ''' parses by name, so renaming them breaks that parsing; the aliases share the values 2 and 3.
    ''' </summary>
    Public Enum StatusType
        NotSpecified
        sent
        hard
        soft
        ' The names the plug-in (034) gives the bounces.
        HardBounced = hard
        SoftBounced = soft
    End Enum
End Class
