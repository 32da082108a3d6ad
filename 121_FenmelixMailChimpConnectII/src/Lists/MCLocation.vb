' Data-contract holder for a location with latitude, longitude and an extra anything value, all
' kept as raw strings.
Imports System.Runtime.Serialization

Namespace Lists

  <DataContract()>
  Public Class MCLocation

    ''' <summary>
    ''' Coordinates are not parsed as numbers, so callers convert them and must handle Nothing when
    ''' a key is absent.
    ''' </summary>
    Private m_Latitude As String
    Private m_Longitude As String
    Private m_Anything As String

    <DataMember(Name:="latitude")>
    Public Property Latitude() As String
      Get
        Return m_Latitude
      End Get
      Set(ByVal Value As String)
        m_Latitude = Value
      End Set
    End Property
    <DataMember(Name:="longitude")>
    Public Property Longitude() As String
      Get
        Return m_Longitude
      End Get
      Set(ByVal Value As String)
        m_Longitude = Value
      End Set
    End Property

    <DataMember(Name:="anything")>
    Public Property Anything() As String
      Get
        Return m_Anything
      End Get
      Set(ByVal Value As String)
        m_Anything = Value
      End Set
    End Property

  End Class

End Namespace
