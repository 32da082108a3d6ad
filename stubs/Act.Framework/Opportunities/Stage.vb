' Stand-in for the host's Act.Framework.Opportunities.Stage: a stage of a sales process, one row of
' TBL_STAGE in the stand-in database, with its process and its number in it (from 1).
Namespace Act.Framework.Opportunities
    Public Class Stage
        Public ReadOnly Property ID As Guid
        Public ReadOnly Property Name As String
        Public ReadOnly Property Process As Process
        Public ReadOnly Property Number As Integer

        Friend Sub New(ByVal id As Guid, ByVal name As String, Optional ByVal process As Process = Nothing, Optional ByVal number As Integer = 0)
            Me.ID = id : Me.Name = name : Me.Process = process : Me.Number = number
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>The probability (percent) an opportunity at this stage takes.</summary>
        Public Property Probability As Integer
    End Class
End Namespace
