Imports System.Runtime.Serialization

Namespace Lists

  ' http://apidocs.mailchimp.com/api/2.0/lists/member-note.php

  <DataContract()> _
  Public Class MCNote

    ''' <summary>
    ''' Fields keep deserialization defaults when a key is missing: Nothing for strings, 0 for Id.
    ''' </summary>
    Private m_Note As String
    Private m_Id As Integer
    ''' <summary>
    ''' Not checked against created, updated or deleted; any text sent is kept.
    ''' </summary>
    Private m_Action As String

    ''' <summary>
    ''' The content of the note
    ''' </summary>
    <DataMember(Name:="note")> _
    Public Property Note() As String
      Get
        Return m_Note
      End Get
      Set(ByVal Value As String)
        m_Note = Value
      End Set
    End Property

    ''' <summary>
    ''' The note id
    ''' </summary>
    <DataMember(Name:="id")> _
    Public Property Id() As Integer
      Get
        Return m_Id
      End Get
      Set(ByVal Value As Integer)
        m_Id = Value
      End Set
    End Property

    ''' <summary>
    ''' The action taken on this note (one of 'created', 'updated', or 'deleted')
    ''' </summary>
    <DataMember(Name:="action")> _
    Public Property Action() As String
      Get
        Return m_Action
      End Get
      Set(ByVal Value As String)
        m_Action = Value
      End Set
    End Property

  End Class

End Namespace
