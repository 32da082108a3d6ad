''' <summary>
''' Holds a display name and a function description, both set once by the constructor and exposed
''' only through read-only properties.
''' </summary>
Public Class clsFunctions
    Private m_Display As String
    Private m_Function As String

    Public Sub New(DisplayName As String, FunctionDescription As String)
        m_Display = DisplayName
        m_Function = FunctionDescription
    End Sub

    ReadOnly Property DisplayName As String
        Get
            Return m_Display
        End Get
    End Property
    ReadOnly Property FunctionDescription As String
        Get
            Return m_Function
        End Get
    End Property
End Class
