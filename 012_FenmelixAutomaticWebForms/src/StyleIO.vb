' Saves a form style to an INI-style file through OldIniFile and reads it back into a StyleInfo
' object graph. SaveStyle first tries to delete any existing file. It then writes one section for
' each sub-object of StyleInfo that is not Nothing, storing the literal text "Null" for blank
' values and for some zero-valued sizes. GetStyle uses the same section and key names: each
' section it finds fills the matching sub-object, and each absent section leaves that sub-object
' as Nothing. The key strings in the two methods must stay in step, since several keys differ from
' the property names they hold.
Imports Fenmelix.ACTExpo
Imports Fenmelix.ACTExpo.Files

''' <summary>
''' Holds only Shared methods and no state, so callers use it without creating an instance.
''' </summary>
Public Class StyleIO

  ''' <summary>
  ''' A sub-object that is Nothing produces no section, and GetStyle turns a missing section back
  ''' into Nothing. styleInfo itself must not be Nothing, because its members are read without a
  ''' check.
  ''' </summary>
  Public Shared Sub SaveStyle(ByVal fileName As String, ByVal styleInfo As StyleInfo)
    Dim OIF As New OldIniFile(fileName)
    Dim currentFile As New System.IO.FileInfo(fileName)
    ' The delete runs before any key is written. Any exception from it is caught and ignored, so
    ' saving continues even when the file could not be removed.
    If currentFile.Exists Then
      Try
        currentFile.Delete()
      Catch ex As Exception
      End Try
    End If

    If styleInfo.GeneralInfo IsNot Nothing Then
      ' VB string comparison treats Nothing as equal to String.Empty, so both an unset and an
      ' empty property are saved as the literal "Null". For example, a Nothing RoundCornerRadius
      ' is stored under RoundCornerRadius as "Null".
      If styleInfo.GeneralInfo.StyleSheetContent <> String.Empty Then OIF.SetKeyValue("GeneralInfo", "StyleSheetContent", styleInfo.GeneralInfo.StyleSheetContent) Else OIF.SetKeyValue("GeneralInfo", "StyleSheetContent", "Null")
      If styleInfo.GeneralInfo.RoundCornerRadius <> String.Empty Then OIF.SetKeyValue("GeneralInfo", "RoundCornerRadius", styleInfo.GeneralInfo.RoundCornerRadius) Else OIF.SetKeyValue("GeneralInfo", "RoundCornerRadius", "Null")
      If styleInfo.GeneralInfo.DropShadowLength <> String.Empty Then OIF.SetKeyValue("GeneralInfo", "DropShadowLength", styleInfo.GeneralInfo.DropShadowLength) Else OIF.SetKeyValue("GeneralInfo", "DropShadowLength", "Null")
      ' FormWidth and DoNotCenterForm get no "Null" substitution and are passed to SetKeyValue
      ' exactly as held, even when empty or Nothing.
      OIF.SetKeyValue("GeneralInfo", "FormWidth", styleInfo.GeneralInfo.FormWidth)
      OIF.SetKeyValue("GeneralInfo", "DoNotCenterForm", styleInfo.GeneralInfo.DoNotCenterForm)
      ' OrElse keeps CDbl from ever seeing the "Null" marker. A thickness of "0" or "0.0" converts
      ' to 0, so both thickness and border type are stored as "Null" even when a type is set,
      ' while "2" keeps both values. CDbl parses with the current culture and throws on text it
      ' cannot read as a number, such as an empty string; a Nothing thickness converts to 0.
      If styleInfo.GeneralInfo.FormBorderThickness = "Null" OrElse CDbl(styleInfo.GeneralInfo.FormBorderThickness) = 0 Then
        OIF.SetKeyValue("GeneralInfo", "FormBorderThickness", "Null")
        OIF.SetKeyValue("GeneralInfo", "FormBorderType", "Null")
      Else
        OIF.SetKeyValue("GeneralInfo", "FormBorderThickness", styleInfo.GeneralInfo.FormBorderThickness)
        OIF.SetKeyValue("GeneralInfo", "FormBorderType", styleInfo.GeneralInfo.FormBorderType)
      End If
      If styleInfo.GeneralInfo.FormBorderThickness = "Null" OrElse CDbl(styleInfo.GeneralInfo.FormBorderThickness) = 0 Then
        OIF.SetKeyValue("GeneralInfo", "FormBorderThickness", "Null")
        OIF.SetKeyValue("GeneralInfo", "FormBorderType", "Null")
      Else
        OIF.SetKeyValue("GeneralInfo", "FormBorderThickness", styleInfo.GeneralInfo.FormBorderThickness)
        OIF.SetKeyValue("GeneralInfo", "FormBorderType", styleInfo.GeneralInfo.FormBorderType)
      End If
    End If
    If styleInfo.ColorInfo IsNot Nothing Then
      ' Properties ending in 1 are stored under keys without the suffix, so PageBackgroundColor1
      ' goes under PageBackgroundColor, while the second colors keep their 2. GetStyle reads the
      ' same keys back.
      If styleInfo.ColorInfo.PageBackgroundColor1 <> String.Empty Then OIF.SetKeyValue("ColorInfo", "PageBackgroundColor", styleInfo.ColorInfo.PageBackgroundColor1) Else OIF.SetKeyValue("ColorInfo", "PageBackgroundColor", "Null")
      If styleInfo.ColorInfo.PageBackgroundColor2 <> String.Empty Then OIF.SetKeyValue("ColorInfo", "PageBackgroundColor2", styleInfo.ColorInfo.PageBackgroundColor2) Else OIF.SetKeyValue("ColorInfo", "PageBackgroundColor2", "Null")
      If styleInfo.ColorInfo.FormBackgroundColor1 <> String.Empty Then OIF.SetKeyValue("ColorInfo", "FormBackgroundColor", styleInfo.ColorInfo.FormBackgroundColor1) Else OIF.SetKeyValue("ColorInfo", "FormBackgroundColor", "Null")
      If styleInfo.ColorInfo.FormBackgroundColor2 <> String.Empty Then OIF.SetKeyValue("ColorInfo", "FormBackgroundColor2", styleInfo.ColorInfo.FormBackgroundColor2) Else OIF.SetKeyValue("ColorInfo", "FormBackgroundColor2", "Null")
      If styleInfo.ColorInfo.TextColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextColor", styleInfo.ColorInfo.TextColor) Else OIF.SetKeyValue("ColorInfo", "TextColor", "Null")
      If styleInfo.ColorInfo.TextInGroupColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextInGroupColor", styleInfo.ColorInfo.TextInGroupColor) Else OIF.SetKeyValue("ColorInfo", "TextInGroupColor", "Null")
      If styleInfo.ColorInfo.TextboxBackgroundColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextboxBackgroundColor", styleInfo.ColorInfo.TextboxBackgroundColor) Else OIF.SetKeyValue("ColorInfo", "TextboxBackgroundColor", "Null")
      If styleInfo.ColorInfo.TextboxTextColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextboxTextColor", styleInfo.ColorInfo.TextboxTextColor) Else OIF.SetKeyValue("ColorInfo", "TextboxTextColor", "Null")
      If styleInfo.ColorInfo.TextboxBorderColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextboxBorderColor", styleInfo.ColorInfo.TextboxBorderColor) Else OIF.SetKeyValue("ColorInfo", "TextboxBorderColor", "Null")
      ' The key here is TextboxErrorHighlightingColor rather than the property name, and GetStyle
      ' must use this exact spelling.
      If styleInfo.ColorInfo.TextboxErrorHighlightColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextboxErrorHighlightingColor", styleInfo.ColorInfo.TextboxErrorHighlightColor) Else OIF.SetKeyValue("ColorInfo", "TextboxErrorHighlightingColor", "Null")
      If styleInfo.ColorInfo.TextboxErrorHighlightBorderColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "TextboxErrorHighlightBorderColor", styleInfo.ColorInfo.TextboxErrorHighlightBorderColor) Else OIF.SetKeyValue("ColorInfo", "TextboxErrorHighlightBorderColor", "Null")
      If styleInfo.ColorInfo.GroupBackgroundColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "GroupBackgroundColor", styleInfo.ColorInfo.GroupBackgroundColor) Else OIF.SetKeyValue("ColorInfo", "GroupBackgroundColor", "Null")
      If styleInfo.ColorInfo.FormBorderColor <> String.Empty Then OIF.SetKeyValue("ColorInfo", "FormBorderColor", styleInfo.ColorInfo.FormBorderColor) Else OIF.SetKeyValue("ColorInfo", "FormBorderColor", "Null")
    End If
    If styleInfo.FontInfo IsNot Nothing Then
      ' Font sizes follow the same blank-to-"Null" rule as the colors. They are kept as text, so
      ' no numeric check or zero test applies in this section.
      If styleInfo.FontInfo.FontFamily <> String.Empty Then OIF.SetKeyValue("FontInfo", "FontFamily", styleInfo.FontInfo.FontFamily) Else OIF.SetKeyValue("FontInfo", "FontFamily", "Null")
      If styleInfo.FontInfo.TitleFontSize <> String.Empty Then OIF.SetKeyValue("FontInfo", "TitleFontSize", styleInfo.FontInfo.TitleFontSize) Else OIF.SetKeyValue("FontInfo", "TitleFontSize", "Null")
      If styleInfo.FontInfo.IntroTextFontSize <> String.Empty Then OIF.SetKeyValue("FontInfo", "IntroTextFontSize", styleInfo.FontInfo.IntroTextFontSize) Else OIF.SetKeyValue("FontInfo", "IntroTextFontSize", "Null")
      If styleInfo.FontInfo.LabelFontSize <> String.Empty Then OIF.SetKeyValue("FontInfo", "LabelFontSize", styleInfo.FontInfo.LabelFontSize) Else OIF.SetKeyValue("FontInfo", "LabelFontSize", "Null")
      If styleInfo.FontInfo.FieldFontSize <> String.Empty Then OIF.SetKeyValue("FontInfo", "FieldFontSize", styleInfo.FontInfo.FieldFontSize) Else OIF.SetKeyValue("FontInfo", "FieldFontSize", "Null")
      If styleInfo.FontInfo.GroupTitleFontSize <> String.Empty Then OIF.SetKeyValue("FontInfo", "GroupTitleFontSize", styleInfo.FontInfo.GroupTitleFontSize) Else OIF.SetKeyValue("FontInfo", "GroupTitleFontSize", "Null")
      If styleInfo.FontInfo.GoogleFontParameters <> String.Empty Then OIF.SetKeyValue("FontInfo", "GoogleFontParameters", styleInfo.FontInfo.GoogleFontParameters) Else OIF.SetKeyValue("FontInfo", "GoogleFontParameters", "Null")
    End If
    If styleInfo.FieldInfo IsNot Nothing Then
      ' Unlike the font and color values, padding and corner radius also turn a zero into "Null":
      ' "0" is saved as "Null" and "4" as "4". The CDbl rules described for FormBorderThickness
      ' apply here too.
      If styleInfo.FieldInfo.FieldPadding = "Null" OrElse CDbl(styleInfo.FieldInfo.FieldPadding) = 0 Then
        OIF.SetKeyValue("FieldInfo", "FieldPadding", "Null")
      Else
        OIF.SetKeyValue("FieldInfo", "FieldPadding", styleInfo.FieldInfo.FieldPadding)
      End If
      If styleInfo.FieldInfo.FieldRoundCornerRadius = "Null" OrElse CDbl(styleInfo.FieldInfo.FieldRoundCornerRadius) = 0 Then
        OIF.SetKeyValue("FieldInfo", "FieldRoundCornerRadius", "Null")
      Else
        OIF.SetKeyValue("FieldInfo", "FieldRoundCornerRadius", styleInfo.FieldInfo.FieldRoundCornerRadius)
      End If
    End If
    If styleInfo.CalloutInfo IsNot Nothing Then
      ' Callout offsets are written without any blank or zero check. OffsetTowardBottom is stored
      ' under the key LeftOffset, and GetStyle reads LeftOffset back into OffsetTowardBottom, so
      ' the pair round-trips only while both methods keep that key.
      OIF.SetKeyValue("CalloutInfo", "RightOffset", styleInfo.CalloutInfo.OffsetTowardRight)
      OIF.SetKeyValue("CalloutInfo", "LeftOffset", styleInfo.CalloutInfo.OffsetTowardBottom)
    End If
  End Sub

  ''' <summary>
  ''' Returns Nothing when the file does not exist. Otherwise it starts from a StyleInfo whose five
  ''' sub-objects already exist through its property initialisers, fills each one whose section is
  ''' listed, and sets the rest to Nothing. Values are assigned exactly as GetKeyValue returns them,
  ''' so this method does not turn a "Null" saved by SaveStyle back into an empty value.
  ''' </summary>
  Public Shared Function GetStyle(ByVal fileName As String) As StyleInfo
    Dim currentFile As New System.IO.FileInfo(fileName)
    If currentFile.Exists = False Then Return Nothing
    Dim styleInfo As New StyleInfo
    Dim OIF As New OldIniFile(fileName)
    ' ArrayList.Contains compares each element with Equals, so for string entries a section name
    ' must match these literals exactly, including case.
    Dim sectionNames As ArrayList = OIF.GetSectionNames
    If sectionNames.Contains("GeneralInfo") Then
      ' Keys are read in a different order from SaveStyle, which does not matter because each one
      ' is fetched by section and key name.
      styleInfo.GeneralInfo.StyleSheetContent = OIF.GetKeyValue("GeneralInfo", "StyleSheetContent")
      styleInfo.GeneralInfo.FormWidth = OIF.GetKeyValue("GeneralInfo", "FormWidth")
      styleInfo.GeneralInfo.DropShadowLength = OIF.GetKeyValue("GeneralInfo", "DropShadowLength")
      styleInfo.GeneralInfo.RoundCornerRadius = OIF.GetKeyValue("GeneralInfo", "RoundCornerRadius")
      styleInfo.GeneralInfo.DoNotCenterForm = OIF.GetKeyValue("GeneralInfo", "DoNotCenterForm")
      styleInfo.GeneralInfo.FormBorderThickness = OIF.GetKeyValue("GeneralInfo", "FormBorderThickness")
      styleInfo.GeneralInfo.FormBorderType = OIF.GetKeyValue("GeneralInfo", "FormBorderType")
    Else
      ' Leaving GeneralInfo as Nothing tells callers that no such section existed, and makes a
      ' later SaveStyle of the same object skip it again.
      styleInfo.GeneralInfo = Nothing
    End If
    If sectionNames.Contains("ColorInfo") Then
      styleInfo.ColorInfo.PageBackgroundColor1 = OIF.GetKeyValue("ColorInfo", "PageBackgroundColor")
      styleInfo.ColorInfo.PageBackgroundColor2 = OIF.GetKeyValue("ColorInfo", "PageBackgroundColor2")
      styleInfo.ColorInfo.FormBackgroundColor1 = OIF.GetKeyValue("ColorInfo", "FormBackgroundColor")
      styleInfo.ColorInfo.FormBackgroundColor2 = OIF.GetKeyValue("ColorInfo", "FormBackgroundColor2")
      styleInfo.ColorInfo.TextColor = OIF.GetKeyValue("ColorInfo", "TextColor")
      styleInfo.ColorInfo.TextInGroupColor = OIF.GetKeyValue("ColorInfo", "TextInGroupColor")
      styleInfo.ColorInfo.TextboxBackgroundColor = OIF.GetKeyValue("ColorInfo", "TextboxBackgroundColor")
      styleInfo.ColorInfo.TextboxTextColor = OIF.GetKeyValue("ColorInfo", "TextboxTextColor")
      styleInfo.ColorInfo.TextboxBorderColor = OIF.GetKeyValue("ColorInfo", "TextboxBorderColor")
      styleInfo.ColorInfo.TextboxErrorHighlightColor = OIF.GetKeyValue("ColorInfo", "TextboxErrorHighlightingColor")
      styleInfo.ColorInfo.TextboxErrorHighlightBorderColor = OIF.GetKeyValue("ColorInfo", "TextboxErrorHighlightBorderColor")
      styleInfo.ColorInfo.GroupBackgroundColor = OIF.GetKeyValue("ColorInfo", "GroupBackgroundColor")
      styleInfo.ColorInfo.FormBorderColor = OIF.GetKeyValue("ColorInfo", "FormBorderColor")
    Else
      styleInfo.ColorInfo = Nothing
    End If
    If sectionNames.Contains("FontInfo") Then
      styleInfo.FontInfo.FontFamily = OIF.GetKeyValue("FontInfo", "FontFamily")
      styleInfo.FontInfo.TitleFontSize = OIF.GetKeyValue("FontInfo", "TitleFontSize")
      styleInfo.FontInfo.IntroTextFontSize = OIF.GetKeyValue("FontInfo", "IntroTextFontSize")
      styleInfo.FontInfo.LabelFontSize = OIF.GetKeyValue("FontInfo", "LabelFontSize")
      styleInfo.FontInfo.FieldFontSize = OIF.GetKeyValue("FontInfo", "FieldFontSize")
      styleInfo.FontInfo.GroupTitleFontSize = OIF.GetKeyValue("FontInfo", "GroupTitleFontSize")
      styleInfo.FontInfo.GoogleFontParameters = OIF.GetKeyValue("FontInfo", "GoogleFontParameters")
    Else
      styleInfo.FontInfo = Nothing
    End If
    If sectionNames.Contains("FieldInfo") Then
      styleInfo.FieldInfo.FieldPadding = OIF.GetKeyValue("FieldInfo", "FieldPadding")
      styleInfo.FieldInfo.FieldRoundCornerRadius = OIF.GetKeyValue("FieldInfo", "FieldRoundCornerRadius")
    Else
      styleInfo.FieldInfo = Nothing
    End If
    If sectionNames.Contains("CalloutInfo") Then
      styleInfo.CalloutInfo.OffsetTowardRight = OIF.GetKeyValue("CalloutInfo", "RightOffset")
      styleInfo.CalloutInfo.OffsetTowardBottom = OIF.GetKeyValue("CalloutInfo", "LeftOffset")
    Else
      styleInfo.CalloutInfo = Nothing
    End If
    Return styleInfo
  End Function

End Class

''' <summary>
''' Each property starts as a new instance. SaveStyle skips a section only when GetStyle or the
''' caller has set that property to Nothing.
''' </summary>
Public Class StyleInfo
  Public Property GeneralInfo As New BasicStyleInfo
  Public Property ColorInfo As New ColorInfo
  Public Property FontInfo As New FontInfo
  Public Property FieldInfo As New FieldInfo
  Public Property CalloutInfo As New CallOutInfo
End Class

''' <summary>
''' All values, including numbers and the DoNotCenterForm flag, are held as text and pass to and
''' from the file unchanged. SaveStyle parses only FormBorderThickness, using CDbl.
''' </summary>
Public Class BasicStyleInfo
  Public Property StyleSheetContent As String
  Public Property FormWidth As String
  Public Property RoundCornerRadius As String
  Public Property DropShadowLength As String
  Public Property DoNotCenterForm As String
  Public Property FormBorderThickness As String
  Public Property FormBorderType As String
End Class

''' <summary>
''' Each color is kept as a string exactly as supplied, and nothing here or in StyleIO checks its
''' format. SaveStyle saves a blank or Nothing color as "Null".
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
End Class
