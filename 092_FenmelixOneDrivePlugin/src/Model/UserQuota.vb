' Holds two Long values, Available and Quota, with no logic attached.
Namespace Model
Public Class UserQuota
    Public Property Available As Long
    Public Property Quota As Long
End Class
End Namespace
