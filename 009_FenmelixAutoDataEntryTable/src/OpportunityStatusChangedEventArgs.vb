''' <summary>
''' Carries the status chosen by a clicked opportunity status radio button.
''' </summary>
Public Class OpportunityStatusChangedEventArgs
    Public Property NewStatus As StatusEnum
    Public Enum StatusEnum
        Open = 0
        Won = 1
        Lost = 2
        Inactive = 3
    End Enum
End Class
