' Stand-in for the host's Act.Framework.Opportunities.Process: a sales process, one row of
' TBL_PROCESS in the stand-in database. It derives from System.Diagnostics.Process only so that
' parts importing this namespace still reach the system's processes by that name
' (Process.GetCurrentProcess, Process.Start).
Namespace Act.Framework.Opportunities
    Public Class Process
        Inherits System.Diagnostics.Process

        Public ReadOnly Property Name As String
        ''' <summary>The process's ID (the system process's Id stays under its own type).</summary>
        Public Shadows ReadOnly Property ID As Guid
        ''' <summary>Its stages, in order.</summary>
        Public Property Stages As Stage() = {}

        Friend Sub New(ByVal name As String, Optional ByVal id As Guid = Nothing)
            Me.Name = name : Me.ID = id
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
