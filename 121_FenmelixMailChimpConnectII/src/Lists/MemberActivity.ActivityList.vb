' Data-contract types for a member's activity log. This part of MemberActivity pairs an
' EmailParameter identifying the member with a list of MemberActivityItem entries. Each entry is
' an action with its timestamp, url, type and campaign id. All entry values arrive as strings and
' are stored unchanged.
Imports System.Runtime.Serialization
Imports Fenmelix.MailChimpConnectII.Helper

Namespace Lists

  <DataContract()>
  Partial Public Class MemberActivity
    Private m_Email As EmailParameter
    ''' <summary>
    ''' Nothing when the activity key is absent; deserialization does not run constructors, so no
    ''' empty list is created.
    ''' </summary>
    Private m_Activity As List(Of MemberActivityItem)

    <DataMember(Name:="email")>
    Public Property Email() As EmailParameter
      Get
        Return m_Email
      End Get
      Set(value As EmailParameter)
        m_Email = value
      End Set
    End Property

    <DataMember(Name:="activity")>
    Public Property Activity() As List(Of MemberActivityItem)
      Get
        Return m_Activity
      End Get
      Set(ByVal Value As List(Of MemberActivityItem))
        m_Activity = Value
      End Set
    End Property

  End Class

  <DataContract()>
  Public Class MemberActivityItem

    Private m_Action As String
    ''' <summary>
    ''' Holds the raw timestamp text from the payload; no date parsing happens here, so callers
    ''' handle the format.
    ''' </summary>
    Private m_Timestamp As String
    Private m_Url As String
    Private m_Type As String
    ''' <summary>
    ''' The campaign id is a string key, unlike the Integer ids in the grouping types.
    ''' </summary>
    Private m_CampaignId As String

    <DataMember(Name:="action")>
    Public Property Action() As String
      Get
        Return m_Action
      End Get
      Set(ByVal Value As String)
        m_Action = Value
      End Set
    End Property

    <DataMember(Name:="timestamp")>
    Public Property Timestamp() As String
      Get
        Return m_Timestamp
      End Get
      Set(ByVal Value As String)
        m_Timestamp = Value
      End Set
    End Property

    <DataMember(Name:="url")>
    Public Property Url() As String
      Get
        Return m_Url
      End Get
      Set(ByVal Value As String)
        m_Url = Value
      End Set
    End Property

    <DataMember(Name:="type")>
    Public Property Type() As String
      Get
        Return m_Type
      End Get
      Set(ByVal Value As String)
        m_Type = Value
      End Set
    End Property

    <DataMember(Name:="campaign_id")>
    Public Property CampaignId() As String
      Get
        Return m_CampaignId
      End Get
      Set(ByVal Value As String)
        m_CampaignId = Value
      End Set
    End Property

  End Class

End Namespace
