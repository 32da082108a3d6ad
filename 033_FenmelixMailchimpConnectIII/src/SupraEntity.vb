''' <summary>
''' What every Supra wrapper shares: the Mailchimp object it wraps and the list it belongs to.
''' </summary>
Public Class SupraEntity(Of T)
    Public Property Entity As T
    Public Property SupraList As SupraList
End Class
