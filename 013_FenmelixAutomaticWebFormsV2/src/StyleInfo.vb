''' <summary>
''' Bundles general, color, font and rounded-corner style settings; the constructor creates each
''' part, so a new instance starts with none set to Nothing.
''' </summary>
Public Class StyleInfo
    Public Property GeneralInfo As BasicStyleInfo
    Public Property ColorInfo As ColorInfo
    Public Property FontInfo As FontInfo
    Public Property RoundCornerInfo As RoundCornerInfo
    Public Sub New()
        GeneralInfo = New BasicStyleInfo
        ColorInfo = New ColorInfo
        FontInfo = New FontInfo
        RoundCornerInfo = New RoundCornerInfo
    End Sub
End Class
