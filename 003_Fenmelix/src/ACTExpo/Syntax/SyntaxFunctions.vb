' Holds a function's display name and description as an immutable pair, set once by the
' constructor and exposed only through read-only properties.
Namespace ACTExpo.Syntax
Public Class SyntaxFunctions

    ' Function information
    Private m_Display As String
    Private m_Function As String

    ' Initialize a function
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
End Namespace
