''' <summary>
''' Holds a separate copy of a form's appearance settings (layout flags, borders, colors, fonts and
''' corner radii) that can be compared with, and written back to, an AutoForms.AutoFormDataV2.
''' AreTempStyleIdenticals checks the same 32 settings one by one to tell whether a stored copy
''' still matches the form data. UpdateTempStyle copies all 32 from this instance onto the form
''' data. Both methods pair ButtonTextColor here with ButtonForeColor on the form data, and every
''' other setting keeps its name. A new instance holds 0, False or Nothing in each property until
''' the caller fills it.
''' </summary>
Public Class TempStyle

    ''' <summary>
    ''' Every property is a plain auto-property with no validation, so any integer, negative ones
    ''' included, and any string is kept exactly as given.
    ''' </summary>
    Public Property FormColumnSpan As Integer

    Public Property DoNotCenter As Boolean

    Public Property DropShadowLength As Integer

    Public Property HideLogo As Boolean

    Public Property FormBorderThickness As Integer

    Public Property FormBorderType As String

    Public Property FormBorderColor As String

    Public Property GroupBorderColor As String

    Public Property FormBackColor As String

    Public Property FormBackColor2 As String

    Public Property FormColor As String

    Public Property FormColor2 As String

    Public Property TextColor As String

    Public Property TextboxBackColor As String

    Public Property TextboxForeColor As String

    Public Property TextboxBorderColor As String

    Public Property ErrorHighlightBackColor As String

    Public Property ErrorHighlightForeColor As String

    Public Property GroupBackgroundColor As String

    Public Property TextInGroupColor As String

    Public Property ButtonBackColor As String

    Public Property ButtonTextColor As String

    Public Property FontFamily As String

    Public Property TitleFontSize As Integer

    Public Property IntroductoryTextFontSize As Integer

    Public Property LabelFontSize As Integer

    Public Property FieldFontSize As Integer

    Public Property GroupTitleFontSize As Integer

    Public Property GoogleParameters As String

    Public Property FieldRoundCornerRadius As Integer

    Public Property FormRoundCornerRadius As Integer

    Public Property GroupRoundCornerRadius As Integer

    ''' <summary>
    ''' Walks the settings in a fixed order and returns False at the first one that differs, so
    ''' later settings are not read once a mismatch is found. Neither argument is checked for
    ''' Nothing, so passing Nothing for either one throws on the first property access.
    ''' </summary>
    Public Shared Function AreTempStyleIdenticals(tempStyle As TempStyle, data As AutoForms.AutoFormDataV2) As Boolean

        If Not tempStyle.DoNotCenter = data.DoNotCenter Then
            Return False
        End If

        If Not tempStyle.DropShadowLength = data.DropShadowLength Then
            Return False
        End If

        If Not tempStyle.FormColumnSpan = data.FormColumnSpan Then
            Return False
        End If

        If Not tempStyle.HideLogo = data.HideLogo Then
            Return False
        End If

        If Not tempStyle.FormBorderThickness = data.FormBorderThickness Then
            Return False
        End If

        ' String settings use the Visual Basic = operator, which treats Nothing and an empty
        ' string as equal. Under the default Option Compare Binary it is also case-sensitive, so
        ' "Red" and "red" count as different.
        If Not tempStyle.FormBorderType = data.FormBorderType Then
            Return False
        End If

        If Not tempStyle.FormBorderColor = data.FormBorderColor Then
            Return False
        End If

        If Not tempStyle.GroupBorderColor = data.GroupBorderColor Then
            Return False
        End If

        If Not tempStyle.ErrorHighlightBackColor = data.ErrorHighlightBackColor Then
            Return False
        End If

        If Not tempStyle.ErrorHighlightForeColor = data.ErrorHighlightForeColor Then
            Return False
        End If

        If Not tempStyle.FormBackColor = data.FormBackColor Then
            Return False
        End If

        If Not tempStyle.FormBackColor2 = data.FormBackColor2 Then
            Return False
        End If

        If Not tempStyle.FormColor = data.FormColor Then
            Return False
        End If

        If Not tempStyle.FormColor2 = data.FormColor2 Then
            Return False
        End If

        If Not tempStyle.GroupBackgroundColor = data.GroupBackgroundColor Then
            Return False
        End If

        If Not tempStyle.TextboxBackColor = data.TextboxBackColor Then
            Return False
        End If

        If Not tempStyle.TextboxBorderColor = data.TextboxBorderColor Then
            Return False
        End If

        If Not tempStyle.TextboxForeColor = data.TextboxForeColor Then
            Return False
        End If

        If Not tempStyle.TextColor = data.TextColor Then
            Return False
        End If

        If Not tempStyle.TextInGroupColor = data.TextInGroupColor Then
            Return False
        End If

        If Not tempStyle.ButtonBackColor = data.ButtonBackColor Then
            Return False
        End If

        ' The names differ across the two types: ButtonTextColor here pairs with ButtonForeColor
        ' on the form data, the same pairing that UpdateTempStyle uses.
        If Not tempStyle.ButtonTextColor = data.ButtonForeColor Then
            Return False
        End If

        If Not tempStyle.FieldFontSize = data.FieldFontSize Then
            Return False
        End If

        If Not tempStyle.FontFamily = data.FontFamily Then
            Return False
        End If

        ' GoogleParameters is compared as a whole string, so any change in its text, even in
        ' ordering, counts as a different style.
        If Not tempStyle.GoogleParameters = data.GoogleParameters Then
            Return False
        End If

        If Not tempStyle.GroupTitleFontSize = data.GroupTitleFontSize Then
            Return False
        End If

        If Not tempStyle.IntroductoryTextFontSize = data.IntroductoryTextFontSize Then
            Return False
        End If

        If Not tempStyle.LabelFontSize = data.LabelFontSize Then
            Return False
        End If

        If Not tempStyle.TitleFontSize = data.TitleFontSize Then
            Return False
        End If

        If Not tempStyle.FormRoundCornerRadius = data.FormRoundCornerRadius Then
            Return False
        End If

        If Not tempStyle.GroupRoundCornerRadius = data.GroupRoundCornerRadius Then
            Return False
        End If

        If Not tempStyle.FieldRoundCornerRadius = data.FieldRoundCornerRadius Then
            Return False
        End If

        ' Reached only after all 32 comparisons pass. A new setting therefore needs a check here
        ' and a copy in UpdateTempStyle, or the two methods stop covering the same set.
        Return True

    End Function

    ''' <summary>
    ''' Overwrites the 32 style settings on data with this instance's values and leaves every other
    ''' member of data untouched. ByRef lets the changes reach the caller's variable even if
    ''' AutoFormDataV2 is a value type. When data's properties store what they are given,
    ''' AreTempStyleIdenticals(Me, data) returns True afterwards.
    ''' </summary>
    Public Sub UpdateTempStyle(ByRef data As AutoForms.AutoFormDataV2)
        data.DoNotCenter = Me.DoNotCenter
        data.DropShadowLength = Me.DropShadowLength
        data.HideLogo = Me.HideLogo
        data.FormColumnSpan = Me.FormColumnSpan
        data.FormBorderThickness = Me.FormBorderThickness
        data.FormBorderType = Me.FormBorderType
        data.FormBorderColor = Me.FormBorderColor
        data.GroupBorderColor = Me.GroupBorderColor

        ' Copy order has no effect here, since each assignment sets a separate property of data
        ' and reads only from this instance.
        data.TextboxBackColor = Me.TextboxBackColor
        data.TextboxBorderColor = Me.TextboxBorderColor
        data.ErrorHighlightBackColor = Me.ErrorHighlightBackColor
        data.ErrorHighlightForeColor = Me.ErrorHighlightForeColor

        data.FormBackColor = Me.FormBackColor
        data.FormBackColor2 = Me.FormBackColor2
        data.FormColor = Me.FormColor
        data.FormColor2 = Me.FormColor2

        data.GroupBackgroundColor = Me.GroupBackgroundColor
        data.TextboxForeColor = Me.TextboxForeColor
        data.TextColor = Me.TextColor
        data.TextInGroupColor = Me.TextInGroupColor

        data.ButtonBackColor = Me.ButtonBackColor
        ' This cross-named copy is what lets the ButtonTextColor check in AreTempStyleIdenticals
        ' pass after an update.
        data.ButtonForeColor = Me.ButtonTextColor

        data.FontFamily = Me.FontFamily
        data.FieldFontSize = Me.FieldFontSize
        data.TitleFontSize = Me.TitleFontSize
        ' GoogleParameters is copied as an unparsed string next to FontFamily, and nothing here
        ' checks that the two agree.
        data.GoogleParameters = Me.GoogleParameters
        data.LabelFontSize = Me.LabelFontSize
        data.GroupTitleFontSize = Me.GroupTitleFontSize
        data.IntroductoryTextFontSize = Me.IntroductoryTextFontSize
        data.FormRoundCornerRadius = Me.FormRoundCornerRadius
        data.GroupRoundCornerRadius = Me.GroupRoundCornerRadius
        data.FieldRoundCornerRadius = Me.FieldRoundCornerRadius

    End Sub

End Class
