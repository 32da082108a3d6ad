' Edits a web form's style. On load, the form's style data is snapshotted and read into the
' controls by LoadControls. ReadControls writes the controls back into an AutoFormData, turning
' each switched-off setting into 0 or an empty string. Apply, OK and Revert all go through
' SaveOnServer, which reads the controls into the form's own data and sends the whole form to the
' server. Export and import use the same pair: GetStyleInfo reads the controls into a scratch
' AutoFormData and copies it into the sections of a style file, and ImportStyle lays the chosen
' sections of a file over a scratch copy of the controls and loads that back. While LoadControls
' fills the controls, the bLoading flag stops the value-changed handlers from switching settings
' on, and TempCustomStyleSheetContent carries the style sheet text between the editor and
' ReadControls.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebForms.AutoForms

' The style window's handlers: the
' form's style read into the controls, colours typed or picked, sizes switched on by their
' values, the style saved on the server (Apply, OK), reverted, exported to and imported from a
' style file or the gallery, and the custom style sheet.
Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>Each colour's check box, text box and colour box.</summary>
    Private ReadOnly Property Colors As List(Of Tuple(Of CheckBox, TextBox, ColorPicker))
        Get
            ' Each read builds a new list over the same controls. The order is a contract with the
            ' values array in LoadControls and the v array in ReadControls: index 0 and 1 are the
            ' two page background colours, 2 and 3 the two form background colours, and each pair
            ' shares one check box.
            Return New List(Of Tuple(Of CheckBox, TextBox, ColorPicker)) From {
                Tuple.Create(chkPageBackgroundColor, txtPageBackgroundColor1, cpPageBackgroundColor1),
                Tuple.Create(chkPageBackgroundColor, txtPageBackgroundColor2, cpPageBackgroundColor2),
                Tuple.Create(chkFormBackgroundColor, txtFormBackgroundColor1, cpFormBackgroundColor1),
                Tuple.Create(chkFormBackgroundColor, txtFormBackgroundColor2, cpFormBackgroundColor2),
                Tuple.Create(chkTextColor, txtTextColor, cpTextColor),
                Tuple.Create(chkTextInGroupColor, txtTextInGroupColor, cpTextInGroupColor),
                Tuple.Create(chkTextboxBackgroundColor, txtTextboxBackgroundColor, cpTextboxBackgroundColor),
                Tuple.Create(chkTextboxTextColor, txtTextboxTextColor, cpTextboxTextColor),
                Tuple.Create(chkTextboxBorderColor, txtTextboxBorderColor, cpTextboxBorderColor),
                Tuple.Create(chkTextboxErrorHighlightColor, txtTextboxErrorHighlightColor, cpTextboxErrorHighlightColor),
                Tuple.Create(chkTextboxErrorHighlightBorderColor, txtTextboxErrorHighlightBorderColor, cpTextboxErrorHighlightBorderColor),
                Tuple.Create(chkGroupBackgroundColor, txtGroupBackgroundColor, cpGroupBackgroundColor),
                Tuple.Create(chkFormBorderColor, txtFormBorderColor, cpFormBorderColor)}
        End Get
    End Property

    ''' <summary>
    ''' Snapshots the form's style before any control is touched, so that Revert can put it back
    ''' later.
    ''' </summary>
    Private Sub frmEditStyle_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A form without style data gets an empty one, because LoadControls and ReadControls both
        ' dereference it.
        If _curForm.Data Is Nothing Then _curForm.Data = New AutoFormData()
        ' A deep copy is needed here: ReadControls writes into _curForm.Data itself, and a shared
        ' reference would carry every edit into the snapshot.
        Original_Data = Copy(_curForm.Data)
        ' The style ID and the custom style sheet text are strings kept as they are, and Revert
        ' restores them from here.
        Original_StyleID = _curForm.StyleID
        Original_CustomStyleSheetContent = _curForm.CustomStyleSheetContent
        Original_ValidatorsOffset = _curForm.ValidatorsOffset
        ' TempCustomStyleSheetContent is the working text of the custom style sheet. It reaches
        ' the form only through ReadControls, and only while chkUseCustomStyleSheet is checked.
        TempCustomStyleSheetContent = _curForm.CustomStyleSheetContent
        lnkForm.Text = _curForm.Name
        LoadControls(_curForm.Data)
        bLoading = False
    End Sub

    ''' <summary>A copy of the style data (through its data contract).</summary>
    Private Shared Function Copy(ByVal data As AutoFormData) As AutoFormData
        ' Copies by serialising the object through its data contract into memory and reading it
        ' back, so the result shares no references with data.
        Dim serializer As New Runtime.Serialization.DataContractSerializer(GetType(AutoFormData))
        Using stream As New IO.MemoryStream()
            serializer.WriteObject(stream, data)
            ' The stream must be rewound after writing, otherwise ReadObject would start at the
            ' end and find nothing to read.
            stream.Position = 0
            Return CType(serializer.ReadObject(stream), AutoFormData)
        End Using
    End Function

    ''' <summary>
    ''' Clamps the value into the control's range before assigning, so a stored value outside it
    ''' cannot make the assignment throw. For example, 150 in a control whose Maximum is 100 shows
    ''' as 100.
    ''' </summary>
    Private Shared Sub SetValue(ByVal ud As NumericUpDown, ByVal value As Decimal)
        ud.Value = Math.Max(ud.Minimum, Math.Min(ud.Maximum, value))
    End Sub

    ''' <summary>
    ''' Fills every control from d. Setting bLoading first keeps ud_ValueChanged and
    ''' txtFontFamily_TextChanged from switching check boxes on as values arrive; the check boxes
    ''' are set from the data instead.
    ''' </summary>
    Private Sub LoadControls(ByVal d As AutoFormData)
        bLoading = True
        chkHideLogo.Checked = d.HideLogo
        chkDoNotCenter.Checked = d.DoNotCenter
        ' A setting is on exactly when its stored size is above 0. A width of 0 leaves chkWidth
        ' off and puts udWidth at the larger of its Minimum and 0.
        chkWidth.Checked = d.FormWidth > 0 : SetValue(udWidth, d.FormWidth)
        chkRoundCorners.Checked = d.FormRoundCornerRadius > 0 : SetValue(udRoundCornerRadius, d.FormRoundCornerRadius)
        chkDropShadow.Checked = d.DropShadowLength > 0 : SetValue(udDropShadowLength, d.DropShadowLength)
        chkFormBorder.Checked = d.FormBorderThickness > 0 : SetValue(udFormBorderThickness, d.FormBorderThickness)
        ' A border type of Nothing is treated as an empty string and passed lowercased.
        SetFormBorderType(If(d.FormBorderType, "").ToLower)
        chkFieldPadding.Checked = d.FieldPadding > 0 : SetValue(udFieldPadding, d.FieldPadding)
        chkFieldRoundCornerRadius.Checked = d.FieldRoundCornerRadius > 0 : SetValue(udFieldRoundCornerRadius, d.FieldRoundCornerRadius)
        ' In VB's string comparison, Nothing equals String.Empty, so a font family of Nothing
        ' leaves the box unchecked.
        chkFontFamily.Checked = d.FontFamily <> String.Empty : txtFontFamily.Text = d.FontFamily
        txtGoogleFontParameters.Text = d.GoogleParameters
        SetFont(chkTitleFontSize, udTitleFontSize, d.TitleFontSize)
        SetFont(chkIntroTextFontSize, udIntroTextFontSize, d.IntroductoryTextFontSize)
        SetFont(chkLabelFontSize, udLabelFontSize, d.LabelFontSize)
        SetFont(chkFieldFontSize, udFieldFontSize, d.FieldFontSize)
        SetFont(chkGroupTitleFontSize, udGroupTitleFontSize, d.GroupTitleFontSize)
        ' These colours are listed in the same order as the Colors property, so values(i) belongs
        ' to Colors(i).
        Dim values = {d.FormBackColor, d.FormBackColor2, d.FormColor, d.FormColor2, d.TextColor, d.TextInGroupColor, d.TextboxBackColor, d.TextboxForeColor, d.TextboxBorderColor, d.ErrorHighlightBackColor, d.ErrorHighlightBorderColor, d.GroupBackgroundColor, d.FormBorderColor}
        For i = 0 To Colors.Count - 1
            Dim c = Colors(i)
            c.Item2.Text = values(i)
            ' Entries 1 and 3 are the second page and form background colours. They share their
            ' check box with entries 0 and 2, so only the first colour of each pair decides it.
            ' For example, page colours "#FFFFFF" and "" check the box.
            If i <> 1 AndAlso i <> 3 Then c.Item1.Checked = values(i) <> String.Empty
            ShowColor(c.Item2, c.Item3)
        Next
        ' The check box follows the working text, not the form, so after an import or a Revert it
        ' reflects the text that was just set.
        chkUseCustomStyleSheet.Checked = TempCustomStyleSheetContent <> String.Empty
        ' When the form has no callout offset, the two offset controls keep whatever they already
        ' show.
        If _curForm.ValidatorsOffset IsNot Nothing Then
            SetValue(udCalloutOffsetTowardRight, _curForm.ValidatorsOffset.Left)
            SetValue(udCalloutOffsetTowardBottom, _curForm.ValidatorsOffset.Top)
        End If
        bLoading = False
    End Sub

    ''' <summary>The controls' style written into the form's data (a switched-off value is empty).</summary>
    Private Sub ReadControls(ByVal d As AutoFormData)
        ' HideLogo and DoNotCenter are plain flags. Every other setting below is written as 0 or
        ' "" when its check box is off, whatever its control still shows.
        d.HideLogo = chkHideLogo.Checked
        d.DoNotCenter = chkDoNotCenter.Checked
        ' For example, with chkWidth off and udWidth at 600, FormWidth is saved as 0. LoadControls
        ' will then show the setting as off.
        d.FormWidth = If(chkWidth.Checked, CInt(udWidth.Value), 0)
        d.FormRoundCornerRadius = If(chkRoundCorners.Checked, CInt(udRoundCornerRadius.Value), 0)
        ' DoNotRoundCorners is always the inverse of the round-corners check box, even when the
        ' radius is 0.
        d.DoNotRoundCorners = Not chkRoundCorners.Checked
        d.DropShadowLength = If(chkDropShadow.Checked, CInt(udDropShadowLength.Value), 0)
        d.FormBorderThickness = If(chkFormBorder.Checked, CInt(udFormBorderThickness.Value), 0)
        ' A border type is stored only when the border is switched on.
        d.FormBorderType = If(chkFormBorder.Checked, GetFormBorderType(), "")
        d.FieldPadding = If(chkFieldPadding.Checked, CInt(udFieldPadding.Value), 0)
        d.FieldRoundCornerRadius = If(chkFieldRoundCornerRadius.Checked, CInt(udFieldRoundCornerRadius.Value), 0)
        d.FontFamily = If(chkFontFamily.Checked, txtFontFamily.Text, "")
        ' The font service parameters are written whatever the font family check box says.
        d.GoogleParameters = txtGoogleFontParameters.Text
        d.TitleFontSize = If(chkTitleFontSize.Checked, CInt(udTitleFontSize.Value), 0)
        d.IntroductoryTextFontSize = If(chkIntroTextFontSize.Checked, CInt(udIntroTextFontSize.Value), 0)
        d.LabelFontSize = If(chkLabelFontSize.Checked, CInt(udLabelFontSize.Value), 0)
        d.FieldFontSize = If(chkFieldFontSize.Checked, CInt(udFieldFontSize.Value), 0)
        d.GroupTitleFontSize = If(chkGroupTitleFontSize.Checked, CInt(udGroupTitleFontSize.Value), 0)
        ' Each text is taken only if its check box is on. Because the pairs share a check box,
        ' turning off the page background empties both page colours, and the same holds for the
        ' two form colours.
        Dim v = Colors.Select(Function(c) If(c.Item1.Checked, c.Item2.Text, "")).ToArray()
        d.FormBackColor = v(0) : d.FormBackColor2 = v(1) : d.FormColor = v(2) : d.FormColor2 = v(3)
        d.TextColor = v(4) : d.TextInGroupColor = v(5) : d.TextboxBackColor = v(6) : d.TextboxForeColor = v(7)
        d.TextboxBorderColor = v(8) : d.ErrorHighlightBackColor = v(9) : d.ErrorHighlightBorderColor = v(10)
        d.GroupBackgroundColor = v(11) : d.FormBorderColor = v(12)
        ' These last lines write into _curForm, not d. They take effect even when d is a scratch
        ' object, as in GetStyleInfo and ImportStyle.
        _curForm.CustomStyleSheetContent = If(chkUseCustomStyleSheet.Checked, TempCustomStyleSheetContent, "")
        ' An offset object is created on first use, so Left and Top always have a target.
        If _curForm.ValidatorsOffset Is Nothing Then _curForm.ValidatorsOffset = New Offset()
        _curForm.ValidatorsOffset.Left = CInt(udCalloutOffsetTowardRight.Value)
        _curForm.ValidatorsOffset.Top = CInt(udCalloutOffsetTowardBottom.Value)
    End Sub

    ''' <summary>A colour typed as HTML text ("#FF0000", "Red") shown in its colour box; other text is left as typed.</summary>
    Private Sub ShowColor(ByVal txt As TextBox, ByVal cp As ColorPicker)
        ' Empty text leaves the colour box showing its previous colour rather than clearing it.
        If txt.Text = String.Empty Then Exit Sub
        Try
            ' Text the colour box cannot take makes this assignment throw. The exception is
            ' swallowed, so the text box keeps the text as typed and the box keeps its old colour.
            cp.HTMLColor = txt.Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finds the colour's entry by the identity of the text box. Typing a colour switches its
    ''' setting on; clearing the text does not switch it off.
    ''' </summary>
    Private Sub txtColor_Validated(ByVal sender As Object, ByVal e As EventArgs)
        Dim c = Colors.First(Function(x) x.Item2 Is sender)
        If c.Item2.Text <> String.Empty Then c.Item1.Checked = True
        ShowColor(c.Item2, c.Item3)
    End Sub

    ''' <summary>
    ''' The four background colour handlers pass their own text box. The shared handler below passes
    ''' sender, which is the text box that raised Validated.
    ''' </summary>
    Private Sub txtPageBackgroundColor1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtPageBackgroundColor1.Validated
        txtColor_Validated(txtPageBackgroundColor1, e)
    End Sub

    Private Sub txtPageBackgroundColor2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtPageBackgroundColor2.Validated
        txtColor_Validated(txtPageBackgroundColor2, e)
    End Sub

    Private Sub txtFormBackgroundColor1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtFormBackgroundColor1.Validated
        txtColor_Validated(txtFormBackgroundColor1, e)
    End Sub

    Private Sub txtFormBackgroundColor2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtFormBackgroundColor2.Validated
        txtColor_Validated(txtFormBackgroundColor2, e)
    End Sub

    Private Sub txtOtherColor_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextColor.Validated, txtTextInGroupColor.Validated, txtTextboxBackgroundColor.Validated, txtTextboxTextColor.Validated, txtTextboxBorderColor.Validated, txtTextboxErrorHighlightColor.Validated, txtTextboxErrorHighlightBorderColor.Validated, txtGroupBackgroundColor.Validated, txtFormBorderColor.Validated
        txtColor_Validated(sender, e)
    End Sub

    ''' <summary>A size changed by hand switches its setting on.</summary>
    Private Sub ud_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles udWidth.ValueChanged, udRoundCornerRadius.ValueChanged, udDropShadowLength.ValueChanged, udFieldPadding.ValueChanged, udFieldRoundCornerRadius.ValueChanged, udTitleFontSize.ValueChanged, udIntroTextFontSize.ValueChanged, udLabelFontSize.ValueChanged, udFieldFontSize.ValueChanged, udGroupTitleFontSize.ValueChanged
        ' Skipped while LoadControls is filling the controls, whose SetValue calls raise
        ' ValueChanged.
        If bLoading Then Exit Sub
        ' Maps each size control, by reference, to the check box that switches it on. The
        ' dictionary is rebuilt on every call.
        Dim pairs As New Dictionary(Of Object, CheckBox) From {{udWidth, chkWidth}, {udRoundCornerRadius, chkRoundCorners}, {udDropShadowLength, chkDropShadow}, {udFieldPadding, chkFieldPadding}, {udFieldRoundCornerRadius, chkFieldRoundCornerRadius},
            {udTitleFontSize, chkTitleFontSize}, {udIntroTextFontSize, chkIntroTextFontSize}, {udLabelFontSize, chkLabelFontSize}, {udFieldFontSize, chkFieldFontSize}, {udGroupTitleFontSize, chkGroupTitleFontSize}}
        pairs(sender).Checked = True
    End Sub

    Private Sub txtFontFamily_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFontFamily.TextChanged
        ' The font family setting is on exactly when the text box is not empty, except while
        ' controls are loading.
        If Not bLoading Then chkFontFamily.Checked = txtFontFamily.Text <> String.Empty
    End Sub

    ''' <summary>Saves the style on the server; False (with a message) when it could not.</summary>
    Private Function SaveOnServer() As Boolean
        ' The controls are read into the form's own data before the call, so the in-memory form
        ' holds the edits whether or not the server accepts them.
        ReadControls(_curForm.Data)
        Dim saved As AutoForm = Nothing
        Try
            ' A Nothing reply counts as a failure, as does an exception. After
            ' TreatConnectionIssues, saved is still Nothing, so the message below is shown as
            ' well.
            saved = Plugin.ServiceClient.UpdateForm(_curForm)
        Catch ex As Exception
            Plugin.TreatConnectionIssues(ex)
        End Try
        If saved Is Nothing Then
            MessageBox.Show("An error occurred: unable to save the style on the Automatic Web Forms server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        ' Apply saves and leaves the window open; its result is ignored because SaveOnServer has
        ' already shown any error.
        SaveOnServer()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The window closes only after a successful save; on failure it stays open with the edits
        ' intact.
        If SaveOnServer() Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel closes without saving or reverting, so anything an earlier Apply saved stays on
        ' the server.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Puts back the style the form had when the window opened, on the server too.</summary>
    Private Sub btnRevert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRevert.Click
        ' The snapshot is copied again, so it stays untouched and Revert can be used more than
        ' once.
        _curForm.Data = Copy(Original_Data)
        _curForm.StyleID = Original_StyleID
        TempCustomStyleSheetContent = Original_CustomStyleSheetContent
        _curForm.ValidatorsOffset = Original_ValidatorsOffset
        ' LoadControls runs after TempCustomStyleSheetContent is restored, so the style sheet
        ' check box follows the original text.
        LoadControls(_curForm.Data)
        ' The reverted style is saved at once; a failure shows SaveOnServer's message.
        SaveOnServer()
    End Sub

    Private Sub btnCustomStyleSheet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCustomStyleSheet.Click
        ' The editor works on the working text. Only OK replaces it, and the check box then
        ' follows whether the new text is empty.
        Dim f As New frmHTMLEditor(TempCustomStyleSheetContent, "Custom Style Sheet")
        If f.ShowDialog() = DialogResult.OK Then
            TempCustomStyleSheetContent = f.ReturnedText
            chkUseCustomStyleSheet.Checked = TempCustomStyleSheetContent <> String.Empty
        End If
    End Sub

    Private Sub btnQuickAddGoogleFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnQuickAddGoogleFont.Click
        ' The parameters are built from the font family, so an empty name would give no family.
        If txtFontFamily.Text = String.Empty Then
            MessageBox.Show("Enter the name of the font first.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Trims the name and replaces its spaces with plus signs. For example, " Open Sans "
        ' becomes "family=Open Sans" and then "family=Open+Sans".
        txtGoogleFontParameters.Text = "family=" & txtFontFamily.Text.Trim.Replace(" ", "+")
    End Sub

    Private Sub lnkForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkForm.Click
        Try
            ' Opens the form's page from the current server's address and the form's ID. Any
            ' failure to start it is ignored.
            Process.Start(String.Format("{0}/form.aspx?ID={1}", Plugin.ServerAddress(Plugin.CurrentServer), _curForm.ID))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The controls' style as the sections of a style file.</summary>
    Private Function GetStyleInfo() As StyleInfo
        ' A scratch AutoFormData receives the controls' values, with switched-off settings as 0 or
        ' "". ReadControls also writes the style sheet and callout offset into _curForm.
        Dim d As New AutoFormData()
        ReadControls(d)
        Dim s As New StyleInfo()
        ' The style sheet goes into the file only when its check box is on.
        s.GeneralInfo.StyleSheetContent = If(chkUseCustomStyleSheet.Checked, TempCustomStyleSheetContent, "")
        ' Numbers are written as text, so a switched-off size is exported as "0" and comes back
        ' switched off on import.
        s.GeneralInfo.FormWidth = d.FormWidth.ToString
        s.GeneralInfo.RoundCornerRadius = d.FormRoundCornerRadius.ToString
        s.GeneralInfo.DropShadowLength = d.DropShadowLength.ToString
        ' Written as "True" or "False", which ImportStyle compares in lowercase.
        s.GeneralInfo.DoNotCenterForm = d.DoNotCenter.ToString
        s.GeneralInfo.FormBorderThickness = d.FormBorderThickness.ToString
        s.GeneralInfo.FormBorderType = d.FormBorderType
        s.ColorInfo.PageBackgroundColor1 = d.FormBackColor : s.ColorInfo.PageBackgroundColor2 = d.FormBackColor2
        s.ColorInfo.FormBackgroundColor1 = d.FormColor : s.ColorInfo.FormBackgroundColor2 = d.FormColor2
        s.ColorInfo.TextColor = d.TextColor : s.ColorInfo.TextInGroupColor = d.TextInGroupColor
        s.ColorInfo.TextboxBackgroundColor = d.TextboxBackColor : s.ColorInfo.TextboxTextColor = d.TextboxForeColor
        s.ColorInfo.TextboxBorderColor = d.TextboxBorderColor : s.ColorInfo.TextboxErrorHighlightColor = d.ErrorHighlightBackColor
        s.ColorInfo.TextboxErrorHighlightBorderColor = d.ErrorHighlightBorderColor : s.ColorInfo.GroupBackgroundColor = d.GroupBackgroundColor
        s.ColorInfo.FormBorderColor = d.FormBorderColor
        s.FontInfo.FontFamily = d.FontFamily : s.FontInfo.GoogleFontParameters = d.GoogleParameters
        s.FontInfo.TitleFontSize = d.TitleFontSize.ToString : s.FontInfo.IntroTextFontSize = d.IntroductoryTextFontSize.ToString
        s.FontInfo.LabelFontSize = d.LabelFontSize.ToString : s.FontInfo.FieldFontSize = d.FieldFontSize.ToString
        s.FontInfo.GroupTitleFontSize = d.GroupTitleFontSize.ToString
        s.FieldInfo.FieldPadding = d.FieldPadding.ToString : s.FieldInfo.FieldRoundCornerRadius = d.FieldRoundCornerRadius.ToString
        ' The callout offsets come straight from the controls, as decimal text.
        s.CalloutInfo.OffsetTowardRight = udCalloutOffsetTowardRight.Value.ToString : s.CalloutInfo.OffsetTowardBottom = udCalloutOffsetTowardBottom.Value.ToString
        Return s
    End Function

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        ' Both dialogs must be confirmed, the file first and then the sections; cancelling either
        ' writes nothing.
        dlgSave.Filter = "Style files (*.style)|*.style"
        dlgSave.InitialDirectory = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.UserApp)
        If dlgSave.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim options As New frmStyleOptions()
        If options.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim s = GetStyleInfo()
        ' Each section left unchosen is set to Nothing, so the saved StyleInfo carries only the
        ' chosen ones.
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.GeneralInfo) Then s.GeneralInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.ColorInfo) Then s.ColorInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.FontInfo) Then s.FontInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.FieldInfo) Then s.FieldInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.CalloutInfo) Then s.CalloutInfo = Nothing
        StyleIO.SaveStyle(dlgSave.FileName, s)
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnImport.Click
        ' Unlike export, import also offers all files.
        dlgOpen.Filter = "Style files (*.style)|*.style|All files (*.*)|*.*"
        dlgOpen.InitialDirectory = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.UserApp)
        If dlgOpen.ShowDialog() = DialogResult.OK Then ImportStyle(dlgOpen.FileName)
    End Sub

    Private Sub btnGallery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGallery.Click
        Dim f As New frmGallery()
        ' An OK from the gallery that returns no file name imports nothing.
        If f.ShowDialog() = DialogResult.OK AndAlso f.returnedFileName <> String.Empty Then ImportStyle(f.returnedFileName)
    End Sub

    ''' <summary>Reads the chosen sections of a style file into the controls ("Null" clears a value).</summary>
    Private Sub ImportStyle(ByVal fileName As String)
        ' A file that gives no StyleInfo imports nothing, without a message.
        Dim s = StyleIO.GetStyle(fileName)
        If s Is Nothing Then Exit Sub
        ' Only sections present in the file are offered. The file name without its extension is
        ' passed to the options window along with them.
        Dim available As New List(Of frmStyleOptions.Sections)
        If s.GeneralInfo IsNot Nothing Then available.Add(frmStyleOptions.Sections.GeneralInfo)
        If s.ColorInfo IsNot Nothing Then available.Add(frmStyleOptions.Sections.ColorInfo)
        If s.FontInfo IsNot Nothing Then available.Add(frmStyleOptions.Sections.FontInfo)
        If s.FieldInfo IsNot Nothing Then available.Add(frmStyleOptions.Sections.FieldInfo)
        If s.CalloutInfo IsNot Nothing Then available.Add(frmStyleOptions.Sections.CalloutInfo)
        Dim options As New frmStyleOptions(available, IO.Path.GetFileNameWithoutExtension(fileName))
        If options.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Starts from the current controls, so every section not chosen, and values no section
        ' carries such as HideLogo and the font service parameters outside the font section, keep
        ' what the window shows.
        Dim d As New AutoFormData()
        ReadControls(d)
        ' n maps "Null" and Nothing to an empty string. i gives the number for numeric text and 0
        ' otherwise: "14" gives 14, while "Null" and "abc" give 0.
        Dim n = Function(v As String) If(v = "Null" OrElse v Is Nothing, "", v)
        Dim i = Function(v As String) If(IsNumeric(n(v)), CInt(n(v)), 0)
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.GeneralInfo) Then
            d.FormWidth = i(s.GeneralInfo.FormWidth) : d.FormRoundCornerRadius = i(s.GeneralInfo.RoundCornerRadius)
            ' For example, a file value of "True" becomes "true" and sets DoNotCenter; "Null"
            ' becomes "" and clears it.
            d.DropShadowLength = i(s.GeneralInfo.DropShadowLength) : d.DoNotCenter = n(s.GeneralInfo.DoNotCenterForm).ToLower = "true"
            d.FormBorderThickness = i(s.GeneralInfo.FormBorderThickness) : d.FormBorderType = n(s.GeneralInfo.FormBorderType)
            ' The style sheet text is replaced even when the file's is empty. LoadControls then
            ' sets the style sheet check box from it.
            TempCustomStyleSheetContent = n(s.GeneralInfo.StyleSheetContent)
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.ColorInfo) Then
            Dim c = s.ColorInfo
            d.FormBackColor = n(c.PageBackgroundColor1) : d.FormBackColor2 = n(c.PageBackgroundColor2) : d.FormColor = n(c.FormBackgroundColor1) : d.FormColor2 = n(c.FormBackgroundColor2)
            d.TextColor = n(c.TextColor) : d.TextInGroupColor = n(c.TextInGroupColor) : d.TextboxBackColor = n(c.TextboxBackgroundColor) : d.TextboxForeColor = n(c.TextboxTextColor)
            d.TextboxBorderColor = n(c.TextboxBorderColor) : d.ErrorHighlightBackColor = n(c.TextboxErrorHighlightColor) : d.ErrorHighlightBorderColor = n(c.TextboxErrorHighlightBorderColor)
            d.GroupBackgroundColor = n(c.GroupBackgroundColor) : d.FormBorderColor = n(c.FormBorderColor)
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.FontInfo) Then
            Dim f = s.FontInfo
            d.FontFamily = n(f.FontFamily) : d.GoogleParameters = n(f.GoogleFontParameters) : d.TitleFontSize = i(f.TitleFontSize)
            d.IntroductoryTextFontSize = i(f.IntroTextFontSize) : d.LabelFontSize = i(f.LabelFontSize) : d.FieldFontSize = i(f.FieldFontSize) : d.GroupTitleFontSize = i(f.GroupTitleFontSize)
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.FieldInfo) Then
            d.FieldPadding = i(s.FieldInfo.FieldPadding) : d.FieldRoundCornerRadius = i(s.FieldInfo.FieldRoundCornerRadius)
        End If
        ' Loading d shows the merged style. None of it reaches the server until Apply or OK.
        LoadControls(d)
        ' The offsets are set after LoadControls, because LoadControls sets them from
        ' _curForm.ValidatorsOffset and would overwrite them.
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.CalloutInfo) Then
            SetValue(udCalloutOffsetTowardRight, i(s.CalloutInfo.OffsetTowardRight))
            SetValue(udCalloutOffsetTowardBottom, i(s.CalloutInfo.OffsetTowardBottom))
        End If
    End Sub
End Class
