' Bundles an opportunity, an external id string, a session date and BeyondTrust settings into one
' object.
Imports Fenmelix.AutomaticWebFormsV2.AutoForms
Imports Act.Framework.Opportunities

Public Class BeyondTrustMissingSurveyDetails

    Public Property Opp As Opportunity
    Public Property ExternalIdGuid As String
    Public Property SessionDate As Date
    Public Property Settings As BeyondTrustSettings
End Class
