' Describes one failed item in a list operation: the affected email, a numeric code and two
' possible message keys, which ErrorMessage reduces to one readable text.
Imports System.Runtime.Serialization

Namespace Lists


  <DataContract()> _
  Public Class ListError
    Private m_Email As Email
    Private m_ErrorCode As Integer
    Private m_ErrorMessage1 As String
    Private m_ErrorMessage2 As String

    <DataMember(Name:="email")>
    Public Property Email() As Email
      Get
        Return m_Email
      End Get

      Set(ByVal Value As Email)
        m_Email = Value
      End Set
    End Property

    <DataMember(Name:="code")> _
    Public Property ErrorCode() As Integer
      Get
        Return m_ErrorCode
      End Get
      Set(ByVal Value As Integer)
        m_ErrorCode = Value
      End Set
    End Property

    <DataMember(Name:="message")> _
    Public Property ErrorMessage1() As String
      Get
        Return m_ErrorMessage1
      End Get
      Set(ByVal Value As String)
        m_ErrorMessage1 = Value
      End Set
    End Property

    <DataMember(Name:="error")> _
    Public Property ErrorMessage2() As String
      Get
        Return m_ErrorMessage2
      End Get
      Set(ByVal Value As String)
        m_ErrorMessage2 = Value
      End Set
    End Property

    ''' <summary>
    ''' Prefers the error text, then the message text, then the lookup text for the code. VB string
    ''' inequality treats Nothing as empty, so a missing key also falls through. For example, error
    ''' absent and message "X" returns "X", and both absent returns the text for ErrorCode.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
      Get
        If (ErrorMessage2 <> String.Empty) Then
          Return ErrorMessage2
        ElseIf (ErrorMessage1 <> String.Empty) Then
          Return ErrorMessage1
        Else
          Return Errors.ErrorCodes.GetErrorCodeString(m_ErrorCode)
        End If

      End Get
    End Property

  End Class

End Namespace
