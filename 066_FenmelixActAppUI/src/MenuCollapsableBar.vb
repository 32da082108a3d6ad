''' <summary>
''' Keeps the DotNetBar Bar passed to the constructor in a private field.
''' </summary>
Public Class MenuCollapsableBar
    Dim _Bar As DevComponents.DotNetBar.Bar

    Public Sub New(ByVal bar As DevComponents.DotNetBar.Bar)
        _Bar = bar
    End Sub
End Class
