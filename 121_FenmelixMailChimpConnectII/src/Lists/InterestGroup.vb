' Data-contract types for interest groupings. InterestGroupingResult carries only the new grouping
' id. InterestGrouping holds an id, a name and a list of InnerGroup entries, each with a bit, a
' name and a display order. ToGrouping turns this detailed form into the names-only Grouping.
Imports System.Runtime.Serialization

Namespace Lists

  <DataContract()>
  Public Class InterestGroupingResult

    Private m_id As Integer

    ''' <summary>New grouping id</summary>
    <DataMember(Name:="id")>
    Public Property id() As Integer
      Get
        Return m_id
      End Get
      Set(ByVal Value As Integer)
        m_id = Value
      End Set
    End Property

  End Class

  <DataContract()>
  Public Class InterestGrouping

    <DataContract()>
    Public Class InnerGroup

      ''' <summary>
      ''' Maps the bit key as a plain Integer; nothing in this class reads or interprets it.
      ''' </summary>
      Private m_Bit As Integer
      Private m_Name As String
      Private m_DisplayOrder As Integer

      ''' <summary>Group ID</summary>
      <DataMember(Name:="bit")>
      Public Property Bit() As Integer
        Get
          Return m_Bit
        End Get
        Set(ByVal Value As Integer)
          m_Bit = Value
        End Set
      End Property

      ''' <summary>Group name</summary>
      <DataMember(Name:="name")>
      Public Property Name() As String
        Get
          Return m_Name
        End Get
        Set(ByVal Value As String)
          m_Name = Value
        End Set
      End Property

      ''' <summary>Display order</summary>
      <DataMember(Name:="display_order")>
      Public Property DisplayOrder As Integer
        Get
          Return m_DisplayOrder
        End Get
        Set(value As Integer)
          m_DisplayOrder = value
        End Set
      End Property


    End Class

    Private m_Id As Integer
    Private m_Name As String
    Private m_GroupNames As List(Of InnerGroup)

    ''' <summary>Grouping ID</summary>
    <DataMember(Name:="id")>
    Public Property Id() As Integer
      Get
        Return m_Id
      End Get
      Set(ByVal Value As Integer)
        m_Id = Value
      End Set
    End Property

    ''' <summary>Grouping Name</summary>
    <DataMember(Name:="name")>
    Public Property Name() As String
      Get
        Return m_Name
      End Get
      Set(ByVal Value As String)
        m_Name = Value
      End Set
    End Property

    ''' <summary>List of groups within the grouping</summary>
    <DataMember(Name:="groups")>
    Public Property GroupNames() As List(Of InnerGroup)
      Get
        Return m_GroupNames
      End Get
      Set(ByVal Value As List(Of InnerGroup))
        m_GroupNames = Value
      End Set
    End Property

    ''' <summary>
    ''' Projects each InnerGroup to its Name in list order and drops Bit and DisplayOrder, so groups
    ''' {bit 1, "A"} and {bit 2, "B"} give ["A", "B"]. A Nothing list yields an empty list rather
    ''' than Nothing, so callers can enumerate GroupNames on the result without a null check.
    ''' </summary>
    Public Function ToGrouping() As Grouping
      Return New Grouping With {
        .Id = Id,
        .Name = Name,
        .GroupNames = If(GroupNames Is Nothing, New List(Of String), GroupNames.Select(Function(x) x.Name).ToList())
      }
    End Function

  End Class
End Namespace
