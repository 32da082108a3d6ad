' Stand-in for the host's Act.Framework.Opportunities.Stage: a stage of a sales process, one row of
' TBL_STAGE in the stand-in database.
Namespace Act.Framework.Opportunities
    Public Class Stage
        Public ReadOnly Property ID As Guid
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal id As Guid, ByVal name As String)
            Me.ID = id : Me.Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>The probability (percent) an opportunity at this stage takes.</summary>
        Public Property Probability As Integer
    End Class
End Namespace
