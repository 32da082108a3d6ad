''' <summary>
''' The font of the details that the add-on writes, kept in Settings.ini (section Settings, key
''' DetailsFont) as the font converter's text, e.g. "Arial, 10pt, style=Bold".
''' </summary>
Public Class DetailsFont
    Public ReadOnly Property Font As Font

    ''' <summary>The saved font; the default font when none is saved.</summary>
    Public Sub New()
        Dim saved = iniSettings.GetKeyValue("Settings", "DetailsFont", "")
        Font = If(saved = "", SystemFonts.DefaultFont, CType(New FontConverter().ConvertFromInvariantString(saved), Font))
    End Sub

    Public Sub New(ByVal font As Font)
        Me.Font = font
    End Sub

    Public ReadOnly Property LabelString As String
        Get
            Return New FontConverter().ConvertToInvariantString(Font)
        End Get
    End Property

    Public Sub Save()
        iniSettings.SetKeyValue("Settings", "DetailsFont", LabelString)
    End Sub
End Class
