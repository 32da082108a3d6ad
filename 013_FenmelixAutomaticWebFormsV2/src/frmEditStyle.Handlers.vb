' Lets the user edit a web form's style, loading it into check boxes, numeric boxes, colour texts
' and pickers, and writing it back into the form before sending it to the server. LoadControls
' fills the controls from an AutoFormDataV2 and ReadControls writes them back into one; a 0 size
' or empty text means the default style. Save, revert, export and import all pass through this
' pair. The style loaded at Load is kept as a deep copy for Revert. The custom style sheet is held
' in TempCustomStyleSheetContent until a save.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

' The style window's handlers: the form's style read into the controls, colours typed or picked, sizes switched on by
' their values, the style saved on the server (Apply, OK) or reverted, exported to and imported from
' a style file or the gallery, and the custom style sheet.
Partial Public Class frmEditStyle
    Inherits System.Windows.Forms.Form

    ''' <summary>Each colour: its check box (set or left to the default style), its text and its picker.</summary>
    Private ReadOnly Property Colors As List(Of Tuple(Of CheckBox, TextBox, Fenmelix.ColorPicker))
        Get
            ' Built anew on each access. The order must match ColorValues and the indices in
            ' ReadControls, because entry i is paired with value i. Entries 0–1 and 2–3 are the
            ' two gradient colours that share one check box.
            Return New List(Of Tuple(Of CheckBox, TextBox, Fenmelix.ColorPicker)) From {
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
                Tuple.Create(chkTextboxErrorHighlightForeColor, txtTextboxErrorHighlightForeColor, cpTextboxErrorHighlightForeColor),
                Tuple.Create(chkGroupBackgroundColor, txtGroupBackgroundColor, cpGroupBackgroundColor),
                Tuple.Create(chkGroupBorderColor, txtGroupBorderColor, cpGroupBorderColor),
                Tuple.Create(chkFormBorderColor, txtFormBorderColor, cpFormBorderColor),
                Tuple.Create(chkButtonBackgroundColor, txtButtonBackgroundColor, cpButtonBackgroundColor),
                Tuple.Create(chkButtonTextColor, txtButtonTextColor, cpButtonTextColor)}
        End Get
    End Property

    ''' <summary>Each size: its check box and its box, as the style holds them (0: the default style).</summary>
    Private ReadOnly Property Sizes As Dictionary(Of NumericUpDown, CheckBox)
        Get
            ' Keyed by box so ud_ValueChanged can find the check box of the box that raised the
            ' event.
            Return New Dictionary(Of NumericUpDown, CheckBox) From {
                {udWidth, chkWidth}, {udDropShadowLength, chkDropShadow}, {udFormBorderThickness, chkFormBorder},
                {udFormRoundCornerRadius, chkFormRoundCornerRadius}, {udGroupRoundCornerRadius, chkGroupRoundCornerRadius}, {udFieldRoundCornerRadius, chkFieldRoundCornerRadius},
                {udTitleFontSize, chkTitleFontSize}, {udIntroTextFontSize, chkIntroTextFontSize}, {udLabelFontSize, chkLabelFontSize},
                {udFieldFontSize, chkFieldFontSize}, {udGroupTitleFontSize, chkGroupTitleFontSize}}
        End Get
    End Property

    ''' <summary>
    ''' A form with no style yet starts with only the width set, to 6. Every other size is 0 and
    ''' every text is empty, so all other check boxes start cleared.
    ''' </summary>
    Private Sub frmEditStyle_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _currentForm.Data Is Nothing Then _currentForm.Data = New AutoFormDataV2 With {.FormColumnSpan = 6}
        ' ReadControls changes _currentForm.Data in place, so Revert needs a separate deep copy
        ' rather than a reference.
        Original_Data = Copy(_currentForm.Data)
        Original_StyleID = _currentForm.StyleID
        Original_CustomStyleSheetContent = _currentForm.CustomStyleSheetContent
        TempCustomStyleSheetContent = _currentForm.CustomStyleSheetContent
        lnkForm.Text = _currentForm.Name
        LoadControls(_currentForm.Data)
    End Sub

    Private Shared Function Copy(ByVal data As AutoFormDataV2) As AutoFormDataV2
        Dim serializer As New Runtime.Serialization.DataContractSerializer(GetType(AutoFormDataV2))
        Using stream As New IO.MemoryStream()
            serializer.WriteObject(stream, data)
            ' The stream must be rewound to its start before ReadObject can read back what
            ' WriteObject just wrote.
            stream.Position = 0
            Return CType(serializer.ReadObject(stream), AutoFormDataV2)
        End Using
    End Function

    ''' <summary>
    ''' A value above 0 checks the box and is clamped into the box's range, so 200 with a maximum of
    ''' 100 shows 100. A value of 0 or less clears the check box and leaves the box's old value.
    ''' </summary>
    Private Shared Sub SetSize(ByVal ud As NumericUpDown, ByVal chk As CheckBox, ByVal value As Integer)
        chk.Checked = value > 0
        If value > 0 Then ud.Value = Math.Max(ud.Minimum, Math.Min(ud.Maximum, value))
    End Sub

    ''' <summary>
    ''' The inverse of SetSize: an unchecked size is written as 0, whatever the box shows.
    ''' </summary>
    Private Shared Function SizeOf(ByVal ud As NumericUpDown, ByVal chk As CheckBox) As Integer
        Return If(chk.Checked, CInt(ud.Value), 0)
    End Function

    ''' <summary>
    ''' Same order as Colors, so value i belongs to Colors(i).
    ''' </summary>
    Private Function ColorValues(ByVal d As AutoFormDataV2) As String()
        Return {d.FormBackColor, d.FormBackColor2, d.FormColor, d.FormColor2, d.TextColor, d.TextInGroupColor, d.TextboxBackColor, d.TextboxForeColor, d.TextboxBorderColor,
                d.ErrorHighlightBackColor, d.ErrorHighlightForeColor, d.GroupBackgroundColor, d.GroupBorderColor, d.FormBorderColor, d.ButtonBackColor, d.ButtonForeColor}
    End Function

    Private Sub LoadControls(ByVal d As AutoFormDataV2)
        ' While bLoading is set, the change handlers leave the check boxes alone, so loaded values
        ' do not check boxes on their own.
        bLoading = True
        chkHideLogo.Checked = d.HideLogo
        chkDoNotCenter.Checked = d.DoNotCenter
        SetSize(udWidth, chkWidth, d.FormColumnSpan)
        SetSize(udDropShadowLength, chkDropShadow, d.DropShadowLength)
        SetSize(udFormBorderThickness, chkFormBorder, d.FormBorderThickness)
        ' Picks the item whose first word matches the stored type, ignoring case. A null type, an
        ' empty type or no match gives -1, which Math.Max turns into index 0.
        cboFormBorderType.SelectedIndex = Math.Max(0, cboFormBorderType.Items.Cast(Of String)().ToList().FindIndex(Function(t) t.Split(" "c)(0).ToLower = If(d.FormBorderType, "").ToLower))
        SetSize(udFormRoundCornerRadius, chkFormRoundCornerRadius, d.FormRoundCornerRadius)
        SetSize(udGroupRoundCornerRadius, chkGroupRoundCornerRadius, d.GroupRoundCornerRadius)
        SetSize(udFieldRoundCornerRadius, chkFieldRoundCornerRadius, d.FieldRoundCornerRadius)
        SetSize(udTitleFontSize, chkTitleFontSize, d.TitleFontSize)
        SetSize(udIntroTextFontSize, chkIntroTextFontSize, d.IntroductoryTextFontSize)
        SetSize(udLabelFontSize, chkLabelFontSize, d.LabelFontSize)
        SetSize(udFieldFontSize, chkFieldFontSize, d.FieldFontSize)
        SetSize(udGroupTitleFontSize, chkGroupTitleFontSize, d.GroupTitleFontSize)
        txtFontFamily.Text = d.FontFamily
        ' In Visual Basic, Nothing compares equal to String.Empty, so a null font family also
        ' clears the check box.
        chkFontFamily.Checked = d.FontFamily <> String.Empty
        txtGoogleFontParameters.Text = d.GoogleParameters
        Dim values = ColorValues(d)
        For i = 0 To Colors.Count - 1
            Dim c = Colors(i)
            c.Item2.Text = values(i)
            ' The shared gradient check box is set only from the first colour. For example,
            ' FormColor "#fff" with an empty FormColor2 leaves the form background checked.
            If i <> 1 AndAlso i <> 3 Then c.Item1.Checked = values(i) <> String.Empty
            ShowColor(c.Item2, c.Item3)
        Next
        ' The sheet in TempCustomStyleSheetContent counts as used whenever it is not empty.
        chkUseCustomStyleSheet.Checked = TempCustomStyleSheetContent <> String.Empty
        bLoading = False
    End Sub

    ''' <summary>
    ''' Writes into the object given. That object is _currentForm.Data when saving, and a fresh
    ''' object when exporting or importing, so that the form stays untouched there.
    ''' </summary>
    Private Sub ReadControls(ByVal d As AutoFormDataV2)
        d.HideLogo = chkHideLogo.Checked
        d.DoNotCenter = chkDoNotCenter.Checked
        d.FormColumnSpan = SizeOf(udWidth, chkWidth)
        d.DropShadowLength = SizeOf(udDropShadowLength, chkDropShadow)
        d.FormBorderThickness = SizeOf(udFormBorderThickness, chkFormBorder)
        ' Kept only when the border is on and an item other than the first is chosen. The item's
        ' whole text is stored in lower case; index 0 stores an empty type.
        d.FormBorderType = If(chkFormBorder.Checked AndAlso cboFormBorderType.SelectedIndex > 0, CStr(cboFormBorderType.SelectedItem).ToLower, "")
        d.FormRoundCornerRadius = SizeOf(udFormRoundCornerRadius, chkFormRoundCornerRadius)
        d.GroupRoundCornerRadius = SizeOf(udGroupRoundCornerRadius, chkGroupRoundCornerRadius)
        d.FieldRoundCornerRadius = SizeOf(udFieldRoundCornerRadius, chkFieldRoundCornerRadius)
        d.TitleFontSize = SizeOf(udTitleFontSize, chkTitleFontSize)
        d.IntroductoryTextFontSize = SizeOf(udIntroTextFontSize, chkIntroTextFontSize)
        d.LabelFontSize = SizeOf(udLabelFontSize, chkLabelFontSize)
        d.FieldFontSize = SizeOf(udFieldFontSize, chkFieldFontSize)
        d.GroupTitleFontSize = SizeOf(udGroupTitleFontSize, chkGroupTitleFontSize)
        d.FontFamily = If(chkFontFamily.Checked, txtFontFamily.Text, "")
        d.GoogleParameters = txtGoogleFontParameters.Text
        ' An unchecked colour is written as empty. Clearing a gradient's shared check box
        ' therefore empties both of its colours.
        Dim v = Colors.Select(Function(c) If(c.Item1.Checked, c.Item2.Text, "")).ToArray()
        d.FormBackColor = v(0) : d.FormBackColor2 = v(1) : d.FormColor = v(2) : d.FormColor2 = v(3)
        d.TextColor = v(4) : d.TextInGroupColor = v(5) : d.TextboxBackColor = v(6) : d.TextboxForeColor = v(7)
        d.TextboxBorderColor = v(8) : d.ErrorHighlightBackColor = v(9) : d.ErrorHighlightForeColor = v(10)
        d.GroupBackgroundColor = v(11) : d.GroupBorderColor = v(12) : d.FormBorderColor = v(13)
        d.ButtonBackColor = v(14) : d.ButtonForeColor = v(15)
    End Sub

    ''' <summary>
    ''' Empty text leaves the picker as it was. Text the picker rejects is ignored, and the picker
    ''' keeps its previous colour.
    ''' </summary>
    Private Shared Sub ShowColor(ByVal txt As TextBox, ByVal cp As Fenmelix.ColorPicker)
        If txt.Text = String.Empty Then Exit Sub
        Try
            cp.HTMLColor = txt.Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>A colour typed: the picker shows it and the colour is set.</summary>
    Private Sub txtColor_Validated(sender As Object, e As EventArgs) Handles txtPageBackgroundColor1.Validated, txtPageBackgroundColor2.Validated, txtFormBackgroundColor1.Validated, txtFormBackgroundColor2.Validated,
        txtTextColor.Validated, txtTextInGroupColor.Validated, txtTextboxBackgroundColor.Validated, txtTextboxTextColor.Validated, txtTextboxBorderColor.Validated, txtTextboxErrorHighlightColor.Validated,
        txtTextboxErrorHighlightForeColor.Validated, txtGroupBackgroundColor.Validated, txtGroupBorderColor.Validated, txtFormBorderColor.Validated, txtButtonBackgroundColor.Validated, txtButtonTextColor.Validated
        ' The sender is the text box of exactly one entry, found by reference.
        Dim c = Colors.First(Function(x) x.Item2 Is sender)
        ' Emptying the text never clears the check box; only unchecking it does.
        If c.Item2.Text <> String.Empty Then c.Item1.Checked = True
        ShowColor(c.Item2, c.Item3)
    End Sub

    ''' <summary>A colour picked: its text follows and the colour is set.</summary>
    Private Sub cpColor_ColorChanged(sender As Object, e As EventArgs) Handles cpPageBackgroundColor1.ColorChanged, cpPageBackgroundColor2.ColorChanged, cpFormBackgroundColor1.ColorChanged, cpFormBackgroundColor2.ColorChanged,
        cpTextColor.ColorChanged, cpTextInGroupColor.ColorChanged, cpTextboxBackgroundColor.ColorChanged, cpTextboxTextColor.ColorChanged, cpTextboxBorderColor.ColorChanged, cpTextboxErrorHighlightColor.ColorChanged,
        cpTextboxErrorHighlightForeColor.ColorChanged, cpGroupBackgroundColor.ColorChanged, cpGroupBorderColor.ColorChanged, cpFormBorderColor.ColorChanged, cpButtonBackgroundColor.ColorChanged, cpButtonTextColor.ColorChanged
        ' Ignored while loading, so a picker changed during LoadControls does not rewrite the
        ' loaded text or check its box.
        If bLoading Then Exit Sub
        Dim c = Colors.First(Function(x) x.Item3 Is sender)
        c.Item2.Text = c.Item3.HTMLColor
        c.Item1.Checked = True
    End Sub

    ''' <summary>The two colours of a gradient change places.</summary>
    Private Sub btnSwitchColors_Click(sender As Object, e As EventArgs) Handles btnSwitchColors1.Click, btnSwitchColors2.Click
        ' btnSwitchColors1 swaps the page background pair; any other sender swaps the form
        ' background pair.
        Dim a = If(sender Is btnSwitchColors1, txtPageBackgroundColor1, txtFormBackgroundColor1)
        Dim b = If(sender Is btnSwitchColors1, txtPageBackgroundColor2, txtFormBackgroundColor2)
        Dim first = a.Text
        a.Text = b.Text
        b.Text = first
        ' The check box is not touched. An empty text leaves its picker on its previous colour,
        ' because ShowColor skips empty text.
        For Each c In Colors.Where(Function(x) x.Item2 Is a OrElse x.Item2 Is b)
            ShowColor(c.Item2, c.Item3)
        Next
    End Sub

    Private Sub ud_ValueChanged(sender As Object, e As EventArgs) Handles udWidth.ValueChanged, udDropShadowLength.ValueChanged, udFormBorderThickness.ValueChanged, udFormRoundCornerRadius.ValueChanged,
        udGroupRoundCornerRadius.ValueChanged, udFieldRoundCornerRadius.ValueChanged, udTitleFontSize.ValueChanged, udIntroTextFontSize.ValueChanged, udLabelFontSize.ValueChanged, udFieldFontSize.ValueChanged, udGroupTitleFontSize.ValueChanged
        ' Editing a size turns it on. Without this, ReadControls would write 0 for a changed but
        ' unchecked size.
        If Not bLoading Then Sizes(CType(sender, NumericUpDown)).Checked = True
    End Sub

    Private Sub txtFontFamily_TextChanged(sender As Object, e As EventArgs) Handles txtFontFamily.TextChanged
        ' The font family check box follows the text: typing sets it, and emptying the text clears
        ' it.
        If Not bLoading Then chkFontFamily.Checked = txtFontFamily.Text <> String.Empty
    End Sub

    ''' <summary>
    ''' Returns True only when the server returned the updated form. On failure, _currentForm.Data
    ''' still holds the values read from the controls.
    ''' </summary>
    Private Function SaveOnServer() As Boolean
        ReadControls(_currentForm.Data)
        ' An unchecked sheet is sent as empty, but TempCustomStyleSheetContent keeps its text so
        ' it can be checked again.
        _currentForm.CustomStyleSheetContent = If(chkUseCustomStyleSheet.Checked, TempCustomStyleSheetContent, "")
        Dim saved As AutoFormV2 = Nothing
        Try
            saved = Plugin.ServiceClient.UpdateFormV2(_currentForm)
        Catch ex As Exception
            ' A connection error is handed to the plugin, and the error message below is then
            ' shown, because saved stays Nothing.
            Plugin.TreatConnectionIssues(ex)
        End Try
        If saved Is Nothing Then
            MessageBox.Show("An error occurred: unable to save the style on the Automatic Web Forms server!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        SaveOnServer()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The window stays open when the save fails, so no edit is lost.
        If SaveOnServer() Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Nothing is sent here. Anything already saved with Apply or Revert stays on the server.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Back to the style the window opened with, saved again.</summary>
    Private Sub btnRevert_Click(sender As Object, e As EventArgs) Handles btnRevert.Click
        ' A fresh copy is used so that Original_Data stays intact for a later revert.
        _currentForm.Data = Copy(Original_Data)
        _currentForm.StyleID = Original_StyleID
        TempCustomStyleSheetContent = Original_CustomStyleSheetContent
        ' This must come before the save, because SaveOnServer reads the controls back into the
        ' data. Without it, the current controls would overwrite the restored style.
        LoadControls(_currentForm.Data)
        SaveOnServer()
    End Sub

    Private Sub btnCustomStyleSheet_Click(sender As Object, e As EventArgs) Handles btnCustomStyleSheet.Click
        ' The editor works on the temporary content; the form gets it only on the next save.
        Dim f As New frmCustomStyleSheet(TempCustomStyleSheetContent, _currentForm)
        If f.ShowDialog() = DialogResult.OK Then
            TempCustomStyleSheetContent = f.ReturnedStyleSheetContent
            ' A sheet returned empty turns the custom sheet off.
            chkUseCustomStyleSheet.Checked = TempCustomStyleSheetContent <> String.Empty
        End If
    End Sub

    Private Sub btnQuickAddGoogleFont_Click(sender As Object, e As EventArgs) Handles btnQuickAddGoogleFont.Click
        If txtFontFamily.Text = String.Empty Then
            MessageBox.Show("Enter the name of the font first.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Only the outer spaces are trimmed; the inner ones become '+'. For example, " Roboto Slab
        ' " gives "family=Roboto+Slab".
        txtGoogleFontParameters.Text = "family=" & txtFontFamily.Text.Trim.Replace(" ", "+")
    End Sub

    Private Sub lnkForm_Click(sender As Object, e As EventArgs) Handles lnkForm.Click
        Try
            ' Builds the form's page address from the current server and the form ID. A failure to
            ' open it is ignored.
            Process.Start(String.Format("{0}/formv2.aspx?ID={1}", Plugin.ServerAddress(Plugin.CurrentServer), _currentForm.ID))
        Catch ex As Exception
        End Try
    End Sub

#Region "Style files"

    ''' <summary>The window's style in the style file's groups (general, colours, fonts, round corners).</summary>
    Private Function GetStyleInfo() As StyleInfo
        ' Read from the controls, not from _currentForm.Data, so unsaved edits are exported too.
        Dim d As New AutoFormDataV2()
        ReadControls(d)
        Dim s As New StyleInfo()
        ' Every value is stored as a string. Unchecked sizes become "0", and the centring flag
        ' becomes "True" or "False", which ImportStyle compares in lower case to "true".
        s.GeneralInfo.StyleSheetContent = If(chkUseCustomStyleSheet.Checked, TempCustomStyleSheetContent, "")
        s.GeneralInfo.FormWidth = d.FormColumnSpan.ToString
        s.GeneralInfo.DropShadowLength = d.DropShadowLength.ToString
        s.GeneralInfo.DoNotCenterForm = d.DoNotCenter.ToString
        s.GeneralInfo.FormBorderThickness = d.FormBorderThickness.ToString
        s.GeneralInfo.FormBorderType = d.FormBorderType
        With s.ColorInfo
            .PageBackgroundColor1 = d.FormBackColor : .PageBackgroundColor2 = d.FormBackColor2 : .FormBackgroundColor1 = d.FormColor : .FormBackgroundColor2 = d.FormColor2
            .TextColor = d.TextColor : .TextInGroupColor = d.TextInGroupColor : .TextboxBackgroundColor = d.TextboxBackColor : .TextboxTextColor = d.TextboxForeColor
            .TextboxBorderColor = d.TextboxBorderColor : .TextboxErrorHighlightColor = d.ErrorHighlightBackColor : .TextboxErrorHighlightForeColor = d.ErrorHighlightForeColor
            .GroupBackgroundColor = d.GroupBackgroundColor : .GroupBorderColor = d.GroupBorderColor : .FormBorderColor = d.FormBorderColor
            .ButtonBackgroundColor = d.ButtonBackColor : .ButtonTextColor = d.ButtonForeColor
        End With
        With s.FontInfo
            .FontFamily = d.FontFamily : .GoogleFontParameters = d.GoogleParameters : .TitleFontSize = d.TitleFontSize.ToString : .IntroTextFontSize = d.IntroductoryTextFontSize.ToString
            .LabelFontSize = d.LabelFontSize.ToString : .FieldFontSize = d.FieldFontSize.ToString : .GroupTitleFontSize = d.GroupTitleFontSize.ToString
        End With
        s.RoundCornerInfo.FormRoundCornerRadius = d.FormRoundCornerRadius.ToString
        s.RoundCornerInfo.GroupRoundCornerRadius = d.GroupRoundCornerRadius.ToString
        s.RoundCornerInfo.FieldRoundCornerRadius = d.FieldRoundCornerRadius.ToString
        Return s
    End Function

    Private Function StyleFolder() As String
        ' A locally stored setting, used only as the starting folder of the open and save dialogs.
        Return Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.STYLE_FOLDER, ApplicationSettings.Location.Local)
    End Function

    ''' <summary>Saves the groups chosen of the window's style to a style file (XML).</summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        dlgSave.Filter = "Style files (*.style)|*.style"
        dlgSave.InitialDirectory = StyleFolder()
        If dlgSave.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim options As New frmStyleOptions()
        If options.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim s = GetStyleInfo()
        ' XmlSerializer leaves out a group set to Nothing, so the file holds only the chosen
        ' groups. ImportStyle detects them by those elements.
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.GeneralInfo) Then s.GeneralInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.ColorInfo) Then s.ColorInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.FontInfo) Then s.FontInfo = Nothing
        If Not options.ReturnedSections.Contains(frmStyleOptions.Sections.RoundCornerInfo) Then s.RoundCornerInfo = Nothing
        ' Writing happens only after both dialogs were confirmed; an existing file is overwritten.
        Using w As New IO.StreamWriter(dlgSave.FileName)
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(StyleInfo))
            serializer.Serialize(w, s)
        End Using
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        dlgOpen.Filter = "Style files (*.style)|*.style|All files (*.*)|*.*"
        dlgOpen.InitialDirectory = StyleFolder()
        If dlgOpen.ShowDialog() = DialogResult.OK Then ImportStyle(dlgOpen.FileName)
    End Sub

    Private Sub btnGallery_Click(sender As Object, e As EventArgs) Handles btnGallery.Click
        Dim f As New frmGallery()
        ' A gallery closed with OK but without a file does nothing.
        If f.ShowDialog() = DialogResult.OK AndAlso f.returnedFileName <> String.Empty Then ImportStyle(f.returnedFileName)
    End Sub

    ''' <summary>Reads a style file and takes the groups chosen of it into the window (saved with Apply or OK).</summary>
    Private Sub ImportStyle(ByVal fileName As String)
        ' The XML is loaded once, then used both to deserialize the style and to see which group
        ' elements the file holds.
        Dim s As StyleInfo, groups As XDocument
        Try
            groups = XDocument.Load(fileName)
            s = CType(New Xml.Serialization.XmlSerializer(GetType(StyleInfo)).Deserialize(groups.CreateReader()), StyleInfo)
        Catch ex As Exception
            MessageBox.Show(String.Format("Unable to read the style file {0}!", fileName), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The groups the file holds (a new StyleInfo has them all, so the ones left out of an export are read from the file).
        Dim available = [Enum].GetValues(GetType(frmStyleOptions.Sections)).Cast(Of frmStyleOptions.Sections)().Where(Function(x) groups.Root.Element(x.ToString()) IsNot Nothing).ToList()
        Dim options As New frmStyleOptions(available, IO.Path.GetFileNameWithoutExtension(fileName))
        If options.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Starts from the window's current values, so the groups not chosen stay as they are.
        Dim d As New AutoFormDataV2()
        ReadControls(d)
        ' n turns a missing text into empty. i turns a non-numeric text into 0, so "abc" gives 0
        ' and "12" gives 12. LoadControls then reads 0 as the default style.
        Dim n = Function(v As String) If(v, "")
        Dim i = Function(v As String) If(IsNumeric(v), CInt(v), 0)
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.GeneralInfo) Then
            d.FormColumnSpan = i(s.GeneralInfo.FormWidth) : d.DropShadowLength = i(s.GeneralInfo.DropShadowLength) : d.DoNotCenter = n(s.GeneralInfo.DoNotCenterForm).ToLower = "true"
            d.FormBorderThickness = i(s.GeneralInfo.FormBorderThickness) : d.FormBorderType = n(s.GeneralInfo.FormBorderType)
            ' Only the general group replaces the custom sheet; LoadControls then sets its check
            ' box from the new content.
            TempCustomStyleSheetContent = n(s.GeneralInfo.StyleSheetContent)
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.ColorInfo) Then
            With s.ColorInfo
                d.FormBackColor = n(.PageBackgroundColor1) : d.FormBackColor2 = n(.PageBackgroundColor2) : d.FormColor = n(.FormBackgroundColor1) : d.FormColor2 = n(.FormBackgroundColor2)
                d.TextColor = n(.TextColor) : d.TextInGroupColor = n(.TextInGroupColor) : d.TextboxBackColor = n(.TextboxBackgroundColor) : d.TextboxForeColor = n(.TextboxTextColor)
                d.TextboxBorderColor = n(.TextboxBorderColor) : d.ErrorHighlightBackColor = n(.TextboxErrorHighlightColor) : d.ErrorHighlightForeColor = n(.TextboxErrorHighlightForeColor)
                d.GroupBackgroundColor = n(.GroupBackgroundColor) : d.GroupBorderColor = n(.GroupBorderColor) : d.FormBorderColor = n(.FormBorderColor)
                d.ButtonBackColor = n(.ButtonBackgroundColor) : d.ButtonForeColor = n(.ButtonTextColor)
            End With
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.FontInfo) Then
            With s.FontInfo
                d.FontFamily = n(.FontFamily) : d.GoogleParameters = n(.GoogleFontParameters) : d.TitleFontSize = i(.TitleFontSize) : d.IntroductoryTextFontSize = i(.IntroTextFontSize)
                d.LabelFontSize = i(.LabelFontSize) : d.FieldFontSize = i(.FieldFontSize) : d.GroupTitleFontSize = i(.GroupTitleFontSize)
            End With
        End If
        If options.ReturnedSections.Contains(frmStyleOptions.Sections.RoundCornerInfo) Then
            d.FormRoundCornerRadius = i(s.RoundCornerInfo.FormRoundCornerRadius) : d.GroupRoundCornerRadius = i(s.RoundCornerInfo.GroupRoundCornerRadius) : d.FieldRoundCornerRadius = i(s.RoundCornerInfo.FieldRoundCornerRadius)
        End If
        ' Only the controls change; the style reaches the server with Apply, OK or Revert. Sizes
        ' outside a box's range are clamped by SetSize.
        LoadControls(d)
    End Sub

#End Region

End Class
