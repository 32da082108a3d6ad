' Data-contract wrapper for a set of lists: total is the count the payload reports and data holds
' the ListInfo entries; nothing here ties Total to Data.Count.
Imports System.Runtime.Serialization

Namespace Lists

  <DataContract()>
  Public Class ListResult

    Private m_Total As Integer
    Private m_Data As List(Of ListInfo)

    <DataMember(Name:="total")>
    Public Property Total() As Integer
      Get
        Return m_Total
      End Get
      Set(ByVal Value As Integer)
        m_Total = Value
      End Set
    End Property

    <DataMember(Name:="data")>
    Public Property Data() As List(Of ListInfo)
      Get
        Return m_Data
      End Get
      Set(ByVal Value As List(Of ListInfo))
        m_Data = Value
      End Set
    End Property

  End Class

End Namespace
