''' <summary>
''' Carries the newly chosen opportunity status to StatusChanged handlers.
''' </summary>
Public Class OpportunityStatusChangedEventArgs
    Public Enum StatusEnum
        Open
        Won
        Lost
        Inactive
    End Enum
    Public Property NewStatus As StatusEnum

End Class
