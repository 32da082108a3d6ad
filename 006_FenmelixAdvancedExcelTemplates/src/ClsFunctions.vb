' Holds a display name and a function description, both set only in the constructor and exposed
' read-only.
Option Explicit On

Public Class clsFunctions

    Dim m_Display, m_Function As String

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
