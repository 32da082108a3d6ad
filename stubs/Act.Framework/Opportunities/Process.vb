' Stand-in for the host's Act.Framework.Opportunities.Process: a sales process, one row of
' TBL_PROCESS in the stand-in database. It derives from System.Diagnostics.Process only so that
' parts importing this namespace still reach the system's processes by that name
' (Process.GetCurrentProcess, Process.Start).
Namespace Act.Framework.Opportunities
    Public Class Process
        Inherits System.Diagnostics.Process

        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Namespace
