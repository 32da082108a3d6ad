' The groups of a saved style (StyleInfo): 012's BasicStyleInfo, ColorInfo and FontInfo, and the round corners
' that the second generation keeps apart.

Public Class BasicStyleInfo
  ''' <summary>
  ''' Every setting in this group, widths and thicknesses included, is held as a String, so numeric
  ''' values are stored as text and nothing here checks their format.
  ''' </summary>
  Public Property StyleSheetContent As String
  Public Property FormWidth As String
  Public Property RoundCornerRadius As String
  Public Property DropShadowLength As String
  Public Property DoNotCenterForm As String
  Public Property FormBorderThickness As String
  Public Property FormBorderType As String
End Class
''' <summary>
''' Each colour is kept as a String, with no conversion or check in this class; an unset colour
''' stays Nothing.
''' </summary>
Public Class ColorInfo
  Public Property PageBackgroundColor1 As String
  Public Property PageBackgroundColor2 As String
  Public Property FormBackgroundColor1 As String
  Public Property FormBackgroundColor2 As String
  Public Property TextColor As String
  Public Property TextboxBackgroundColor As String
  Public Property TextboxTextColor As String
  Public Property TextboxBorderColor As String
  Public Property TextboxErrorHighlightColor As String
  Public Property TextboxErrorHighlightBorderColor As String
  Public Property GroupBackgroundColor As String
  Public Property TextInGroupColor As String
  Public Property FormBorderColor As String
  ' The colours the second generation's forms add.
  Public Property GroupBorderColor As String
  Public Property TextboxErrorHighlightForeColor As String
  Public Property ButtonBackgroundColor As String
  Public Property ButtonTextColor As String
End Class

''' <summary>
''' The font family and every size are Strings as well, so a size keeps whatever text was stored.
''' </summary>
Public Class FontInfo

    Public Property FontFamily As String

    Public Property TitleFontSize As String

    Public Property IntroTextFontSize As String

    Public Property LabelFontSize As String

    Public Property FieldFontSize As String

    Public Property GroupTitleFontSize As String

    Public Property GoogleFontParameters As String

End Class

Public Class RoundCornerInfo
  ''' <summary>
  ''' Three separate radii, one each for the form, its groups and its fields, all held as Strings.
  ''' </summary>
  Public Property FormRoundCornerRadius As String
  Public Property GroupRoundCornerRadius As String
  Public Property FieldRoundCornerRadius As String
End Class
