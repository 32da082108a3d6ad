''' <summary>
''' Holds an immutable pair, a display name and a function description, both set by the constructor
''' without validation.
''' </summary>
Public Class clsFunctions
   Private m_Display As String
   Private m_Function As String

   Public Sub New(ByVal DisplayName As String, ByVal FunctionDescription As String)
      m_Display = DisplayName
      m_Function = FunctionDescription
   End Sub

   Public ReadOnly Property DisplayName() As String
      Get
         Return m_Display
      End Get
   End Property

   Public ReadOnly Property FunctionDescription() As String
      Get
         Return m_Function
      End Get
   End Property
End Class
