' Holds send options: a nullable send time, audience selectors (tag, saved segment, interest,
' category and two flags) and a condition list that starts empty.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Models

Public Class SendSettings

    Public Property SendTime As DateTime?
    Public Property Tag As SupraTag
    Public Property Segment As SupraSavedSegment
    Public Property IsAllMembers As Boolean
    Public Property Interest As SupraInterest
    Public Property InterestCategory As InterestCategory
    Public Property IsUnknownSegment As Boolean
    Public Property ConditionSyntaxes As List(Of String) = New List(Of String)

End Class
