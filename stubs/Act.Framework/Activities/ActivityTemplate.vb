' Stand-in for the host's Act.Framework.Activities.ActivityTemplate: a new activity being filled in
' before it is scheduled (Update).
Namespace Act.Framework.Activities
    Public Class ActivityTemplate
        Public Property Organizer As Object
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Type As Object
        Public Property Regarding As String
        Public Property Priority As Object
        Public Property BannerColor As System.Drawing.Color
        Public Property IsAlarmed As Boolean
        Public Property IsTimeless As Boolean
        Public Property LeadMinutes As Integer
        Public Property ActivitySeriesAppliedId As Guid
        Public ReadOnly Property ActivityContacts As New List(Of Contacts.Contact)
        Public ReadOnly Property Companies As New List(Of Object)
        Public ReadOnly Property Groups As New List(Of Object)
        Public ReadOnly Property Opportunities As New List(Of Object)

        Public Sub SetCompanies(ByVal list As IEnumerable)
            Companies.Clear() : Companies.AddRange(list.Cast(Of Object)())
        End Sub

        Public Sub SetGroups(ByVal list As IEnumerable)
            Groups.Clear() : Groups.AddRange(list.Cast(Of Object)())
        End Sub

        Public Sub SetOpportunities(ByVal list As IEnumerable)
            Opportunities.Clear() : Opportunities.AddRange(list.Cast(Of Object)())
        End Sub
    End Class
End Namespace
