''' <summary>
''' A return value class that returns an instance of an object with a reporting status value.
''' </summary>
''' <typeparam name="T">Any type.</typeparam>
Public Class AsyncResponse(Of T As New)

    ''' <summary>
    ''' Fills OutputObject with a new T, so it is never Nothing after construction. This needs the
    ''' New constraint.
    ''' </summary>
    Sub New()
        OutputObject = New T
    End Sub

    Public Property OutputObject As T

    Public Property Status As ProgressReporting.OperationStatusEnum

End Class

''' <summary>
''' Has no New constraint, so OutputObject starts as the default of T until set.
''' </summary>
Public Class AsyncResponse1(Of T)
    Public Property OutputObject As T
    Public Property Status As ProgressReporting.OperationStatusEnum
End Class
