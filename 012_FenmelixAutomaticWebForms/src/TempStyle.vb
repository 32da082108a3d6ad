''' <summary>
''' A temporary copy of the form's style attributes (used to check hasChanges)
''' </summary>
Public Class TempStyle
    ''' <summary>
    ''' Stops at the first differing property. A style property left out here is never seen as a
    ''' change, so a new one must be added both here and in UpdateTempStyle. Both arguments must
    ''' be non-null.
    ''' </summary>
    Public Shared Function AreTempStyleIdenticals(tempStyle As TempStyle, data As AutoForms.AutoFormData) As Boolean
        ' Each Not x = y check is True only when the two values differ, so any mismatch returns
        ' False at once. The order of the checks decides only which property stops the scan, never
        ' the result.
        If Not tempStyle.DoNotCenter = data.DoNotCenter Then Return False
        If Not tempStyle.DropShadowLength = data.DropShadowLength Then Return False
        If Not tempStyle.FieldPadding = data.FieldPadding Then Return False
        If Not tempStyle.FormWidth = data.FormWidth Then Return False
        If Not tempStyle.HideLogo = data.HideLogo Then Return False
        If Not tempStyle.FormRoundCornerRadius = data.FormRoundCornerRadius Then Return False
        If Not tempStyle.FormBorderThickness = data.FormBorderThickness Then Return False
        If Not tempStyle.FormBorderType = data.FormBorderType Then Return False
        ' String properties are compared as text with VB's =, under which Nothing equals an
        ' empty string; two different spellings of one colour count as a change.
        If Not tempStyle.FormBorderColor = data.FormBorderColor Then Return False

        If Not tempStyle.ErrorHighlightBackColor = data.ErrorHighlightBackColor Then Return False

        If Not tempStyle.ErrorHighlightBorderColor = data.ErrorHighlightBorderColor Then Return False

        If Not tempStyle.FormBackColor = data.FormBackColor Then Return False
        If Not tempStyle.FormBackColor2 = data.FormBackColor2 Then Return False
        If Not tempStyle.FormColor = data.FormColor Then Return False
        If Not tempStyle.FormColor2 = data.FormColor2 Then Return False
        If Not tempStyle.GroupBackgroundColor = data.GroupBackgroundColor Then Return False
        If Not tempStyle.TextboxBackColor = data.TextboxBackColor Then Return False
        If Not tempStyle.TextboxBorderColor = data.TextboxBorderColor Then Return False
        If Not tempStyle.TextboxForeColor = data.TextboxForeColor Then Return False
        If Not tempStyle.TextColor = data.TextColor Then Return False
        If Not tempStyle.TextInGroupColor = data.TextInGroupColor Then Return False
        ' Font sizes are plain integers compared exactly, so 14 against 16 is a change, while any
        ' value equal on both sides passes whatever its unit.
        If Not tempStyle.FieldFontSize = data.FieldFontSize Then Return False
        If Not tempStyle.FontFamily = data.FontFamily Then Return False
        ' GoogleParameters is compared as one whole string. Any textual difference, even the same
        ' settings written in another order, counts as a change.
        If Not tempStyle.GoogleParameters = data.GoogleParameters Then Return False
        If Not tempStyle.GroupTitleFontSize = data.GroupTitleFontSize Then Return False
        If Not tempStyle.IntroductoryTextFontSize = data.IntroductoryTextFontSize Then Return False
        If Not tempStyle.LabelFontSize = data.LabelFontSize Then Return False
        If Not tempStyle.TitleFontSize = data.TitleFontSize Then Return False
        If Not tempStyle.FieldPadding = data.FieldPadding Then Return False
        If Not tempStyle.FieldRoundCornerRadius = data.FieldRoundCornerRadius Then Return False

        ' Reached only when every listed check matched. For example, a snapshot whose
        ' TitleFontSize is 14 while data holds 16 never gets here, because it returns False at the
        ' TitleFontSize check.
        Return True
    End Function

    ''' <summary>
    ''' Writes every snapshot value onto data, overwriting the form's current style with the one
    ''' held here. data is ByRef, so the assignments reach the caller's variable even if
    ''' AutoFormData is a value type.
    ''' </summary>
    Public Sub UpdateTempStyle(ByRef data As AutoForms.AutoFormData)
        ' Each assignment is independent, so their order does not matter. Any member of data that
        ' is not assigned here keeps whatever value it already had.
        data.DoNotCenter = DoNotCenter
        data.DropShadowLength = DropShadowLength
        data.FieldPadding = FieldPadding
        data.HideLogo = HideLogo
        data.FormRoundCornerRadius = FormRoundCornerRadius
        data.FormWidth = FormWidth
        data.FormBorderThickness = FormBorderThickness
        data.FormBorderType = FormBorderType
        ' .NET strings are immutable, so later edits to the strings in data replace the value
        ' rather than change it. Those edits cannot alter what this snapshot holds.
        data.FormBorderColor = FormBorderColor
        data.TextboxBackColor = TextboxBackColor
        data.TextboxBorderColor = TextboxBorderColor
        data.ErrorHighlightBackColor = ErrorHighlightBackColor
        data.ErrorHighlightBorderColor = ErrorHighlightBorderColor
        data.FormBackColor = FormBackColor
        data.FormBackColor2 = FormBackColor2
        data.FormColor = FormColor
        data.FormColor2 = FormColor2
        data.GroupBackgroundColor = GroupBackgroundColor
        data.TextboxForeColor = TextboxForeColor
        data.TextColor = TextColor
        data.TextInGroupColor = TextInGroupColor
        data.FontFamily = FontFamily
        data.FieldFontSize = FieldFontSize
        data.TitleFontSize = TitleFontSize
        data.GoogleParameters = GoogleParameters
        data.LabelFontSize = LabelFontSize
        data.GroupTitleFontSize = GroupTitleFontSize
        data.IntroductoryTextFontSize = IntroductoryTextFontSize
        data.FieldPadding = FieldPadding
        data.FieldRoundCornerRadius = FieldRoundCornerRadius
    End Sub

    ''' <summary>
    ''' Each property mirrors the AutoFormData member of the same name. Until they are set, they
    ''' hold 0, False or Nothing. A fresh snapshot with Nothing strings still compares equal to data
    ''' whose strings are empty.
    ''' </summary>
    Public Property FormBorderThickness As Integer
    Public Property DoNotCenter As Boolean


      Public Property FormRoundCornerRadius As Integer


      Public Property DropShadowLength As Integer


      Public Property HideLogo As Boolean


      Public Property FormWidth As Integer


      ''' <summary>
      ''' Colours are held as free text, and nothing here checks their format. Whatever data holds
      ''' is stored, copied back and compared verbatim.
      ''' </summary>
      Public Property ErrorHighlightBorderColor As String

      Public Property ErrorHighlightBackColor As String

      Public Property TextboxBorderColor As String


      Public Property FormBackColor2 As String


      Public Property FormBorderColor As String


      Public Property FormColor2 As String


      Public Property FormColor As String


      Public Property FormBackColor As String


      ''' <summary>
      ''' FormBorderType is text rather than a number, so it is compared like the colour strings and
      ''' not by value.
      ''' </summary>
      Public Property FormBorderType As String


      Public Property GroupBackgroundColor As String


      Public Property TextInGroupColor As String


      Public Property TextColor As String


      Public Property TextboxForeColor As String


      Public Property TextboxBackColor As String


      ''' <summary>
      ''' FontFamily is compared as one whole string. A list of fallback fonts therefore counts as
      ''' changed if any name or separator differs.
      ''' </summary>
      Public Property FontFamily As String


      Public Property TitleFontSize As Integer


      Public Property IntroductoryTextFontSize As Integer


      Public Property LabelFontSize As Integer


      Public Property FieldFontSize As Integer


      Public Property GroupTitleFontSize As Integer


      Public Property GoogleParameters As String


      ''' <summary>
      ''' Integer measures are stored without units or range checks. Zero or a negative value is
      ''' kept and compared like any other number.
      ''' </summary>
      Public Property FieldPadding As Integer


      Public Property FieldRoundCornerRadius As Integer

  End Class
