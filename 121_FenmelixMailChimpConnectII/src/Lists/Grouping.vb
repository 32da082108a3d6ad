' Data-contract shape of a named grouping whose groups are plain name strings; the id, name and
' groups keys map to its three properties, and InterestGrouping.ToGrouping builds one from the
' detailed form.
Imports System.Runtime.Serialization

Namespace Lists

  <DataContract()> _
  Public Class Grouping

    Private m_Id As Integer
    Private m_Name As String
    ''' <summary>
    ''' Stays Nothing when the payload has no groups key, because deserialization sets only the keys
    ''' it finds.
    ''' </summary>
    Private m_GroupNames As List(Of String)

    ''' <summary>Grouping ID</summary>
    <DataMember(Name:="id")> _
    Public Property Id() As Integer
      Get
        Return m_Id
      End Get
      Set(ByVal Value As Integer)
        m_Id = Value
      End Set
    End Property

    ''' <summary>Grouping Name</summary>
    <DataMember(Name:="name")> _
    Public Property Name() As String
      Get
        Return m_Name
      End Get
      Set(ByVal Value As String)
        m_Name = Value
      End Set
    End Property

    ''' <summary>List of groups within the grouping</summary>
    <DataMember(Name:="groups")> _
    Public Property GroupNames() As List(Of String)
      Get
        Return m_GroupNames
      End Get
      Set(ByVal Value As List(Of String))
        m_GroupNames = Value
      End Set
    End Property

  End Class

End Namespace
