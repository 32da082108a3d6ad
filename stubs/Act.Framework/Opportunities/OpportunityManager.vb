' Stand-in for the host's Act.Framework.Opportunities.OpportunityManager: reads the opportunity records of the stand-in
' database (TBL_OPPORTUNITY).
Namespace Act.Framework.Opportunities
    Public Class OpportunityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetOpportunities(ByVal sortCriteria As Object) As OpportunityList
            Return New OpportunityList(From r In Framework.Store.Table("TBL_OPPORTUNITY").Rows.Cast(Of DataRow)() Select New Opportunity(Framework, r))
        End Function
    End Class
End Namespace
