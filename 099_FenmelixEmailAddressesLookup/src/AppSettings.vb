' Module-level setting objects pair a stored key name with a default value for window width,
' height, window state and an OLE flag.
Imports Fenmelix.ACTExpo.ApplicationSettings

' *************************************************************************
' This module defines accessors for gathering settings values
' *************************************************************************
Module AppSettings
    ''' <summary>
    ''' The width, height and window state defaults are strings, not numbers.
    ''' </summary>
    Public WIDTH As New StringSetting("Width", "323")
    Public HEIGHT As New StringSetting("Height", "307")
    Public WINDOWSTATE As New StringSetting("WindowState", "0")
    Public USEOLE As New BooleanSetting("UseOle", False)
End Module
