''' <summary>
''' The registration elements whose validity Plugin.ShowInterface asks the add-on's registration to
''' clear before the window opens.
''' </summary>
Public Class ctlRegistration
    Public Enum ValidityElements
        Component = 0
    End Enum
End Class
