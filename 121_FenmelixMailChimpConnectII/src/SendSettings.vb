''' <summary>
''' Holds the choices for one send: an optional time, the target members (all, a static or saved
''' segment, or a group) and condition text.
''' </summary>
Public Class SendSettings

    Public Property SendTime As Nullable(Of Date)
    Public Property StaticSegment As MailingStaticSegment
    Public Property SavedSegment As MailingSavedSegment
    Public Property IsAllMembers As Boolean
    Public Property MailingGroup As MailingGroup
    Public Property IsUnknownSegment As Boolean
    Public Property ConditionSyntaxes As New List(Of String)

End Class
