''' <summary>
''' Pairs an interest grouping's ID and name with one group name and its InnerGroup object; the
''' parameterless constructor leaves all four properties Nothing.
''' </summary>
Public Class MailingGroup

    Public Property GroupingID As String
    Public Property GroupingName As String
    Public Property Name As String
    Public Property InnerGroup As Lists.InterestGrouping.InnerGroup

    Public Sub New()

    End Sub

    Public Sub New(GroupingID As String _
                   , GroupingName As String _
                   , Name As String _
                   , InnerGroup As Lists.InterestGrouping.InnerGroup)

            Me.GroupingID = GroupingID
            Me.GroupingName = GroupingName
            Me.Name = Name
            Me.InnerGroup = InnerGroup

    End Sub

End Class
