' Edits a grid colour scheme in a dialog, either creating one for the given view type or editing
' the scheme passed to the constructor. On load the controls are filled from that scheme or from
' fixed defaults, and each colour lives both in a picker and in an HTML text box that handlers
' keep in step in both directions. GetModifiedScheme builds a new GridScheme from the text boxes,
' not the pickers. Apply uses it to preview on the visible grid, while OK saves it, handles a
' rename and reapplies it to every grid that shows the old name. A right-click menu records its
' source control so that its items can copy a colour from another field or step that colour's
' brightness.
Imports Fenmelix.ACTExpo.ACTFunctions

Public Class frmScheme
    ''' <summary>
    ''' Nothing means the dialog creates a new scheme; otherwise it holds the scheme being edited,
    ''' whose Name is later used to find grids and the old file to delete.
    ''' </summary>
    Private _currentScheme As GridScheme = Nothing
    Private _currentViewType As Fenmelix.ACTExpo.ACTFunctions.ViewType

    ''' <summary>
    ''' Visible within the assembly and assigned only in btnOK_Click, just before Save, so it holds
    ''' the saved scheme once the dialog returns OK.
    ''' </summary>
    Friend newScheme As GridScheme
    ''' <summary>
    ''' Set by btnApply_Click after a preview reaches a grid; btnCancel_Click reads it to decide
    ''' whether the view must be reverted.
    ''' </summary>
    Friend appliedTempScheme As Boolean
    ''' <summary>
    ''' Filled when the context menu opens and reset to Nothing by every menu item handler, so a
    ''' later keyboard shortcut falls back to the active control.
    ''' </summary>
    Private rightClickedControl As Control = Nothing

    Public Sub New(ByVal currentViewtype As Fenmelix.ACTExpo.ACTFunctions.ViewType, Optional ByVal currentScheme As GridScheme = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _currentViewType = currentViewtype
        _currentScheme = currentScheme

    End Sub

    Private Sub frmScheme_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The combo must be filled before LoadScheme sets its SelectedIndex, otherwise that index
        ' would be out of range.
        PopulateBorderCombo()

        If _currentScheme Is Nothing Then
            Me.Text = "New Scheme"
            ' Only the pickers are set on this path; the text boxes are written only by the
            ' pickers' ColorChanged handlers further down.
            cpBackColor1Html.Color = Color.White
            cpBackColor2Html.Color = Color.White
            cpForeColor1Html.Color = Color.Black
            cpForeColor2Html.Color = Color.Black
            cpBorderColorHtml.Color = Color.Black
            cpLinkForeColor1Html.Color = Color.Blue
            cpLinkForeColor2Html.Color = Color.Blue
            cpHighlightBackHtml.Color = ColorTranslator.FromHtml("#3399FF")
            cpHighlightForecolorHtml.Color = Color.White
            txtFontDescription.Text = "Microsoft Sans Serif, 8.25pt"
        Else
            Me.Text = "Edit Scheme"
            LoadScheme()
        End If

    End Sub
    Private Sub LoadScheme()

        txtName.Text = _currentScheme.Name
        ' The combo holds style values 1 to 7 at indices 0 to 6, so the index is the value minus
        ' one; a stored style of 3 selects index 2, and 0 or 1 both fall back to index 0.
        cboBorderType.SelectedIndex = IIf(_currentScheme.BorderStyle > 1, _currentScheme.BorderStyle - 1, 0)

        txtBorderColorHtml.Text = _currentScheme.BorderColorHtml
        cpBorderColorHtml.HTMLColor = _currentScheme.BorderColorHtml
        ' A style of None takes priority, so the stored direction is ignored and only the None
        ' option is checked.
        If _currentScheme.BorderStyle = C1.Win.C1FlexGrid.BorderStyleEnum.None Then
            rbBorderNone.Checked = True
        Else
            If _currentScheme.BorderDirection = C1.Win.C1FlexGrid.BorderDirEnum.Both Then
                rbBorderBoth.Checked = True
            ElseIf _currentScheme.BorderDirection = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal Then
                rbBorderHorizontal.Checked = True
            Else
                rbBorderVertical.Checked = True
            End If
        End If

        cpHighlightBackHtml.HTMLColor = _currentScheme.HightlightBackColorHtml
        txtHighlightBackHtml.Text = _currentScheme.HightlightBackColorHtml

        cpHighlightForecolorHtml.HTMLColor = _currentScheme.HightLightForeColorHtml
        txtHighlightForecolorHtml.Text = _currentScheme.HightLightForeColorHtml

        ' With no Colors object the six colour fields and the direction keep whatever the designer
        ' gave them.
        If _currentScheme.Colors IsNot Nothing Then
            txtLinkForeColor1Html.Text = _currentScheme.Colors.LinkForeColorHtml
            cpLinkForeColor1Html.HTMLColor = _currentScheme.Colors.LinkForeColorHtml
            txtBackColor1Html.Text = _currentScheme.Colors.BackColorHtml
            cpBackColor1Html.HTMLColor = _currentScheme.Colors.BackColorHtml
            txtBackColor2Html.Text = _currentScheme.Colors.AlternateBackColorHtml
            cpBackColor2Html.HTMLColor = _currentScheme.Colors.AlternateBackColorHtml


            txtForeColor1Html.Text = _currentScheme.Colors.ForeColorHtml
            cpForeColor1Html.HTMLColor = _currentScheme.Colors.ForeColorHtml
            txtForeColor2Html.Text = _currentScheme.Colors.AlternateForeColorHtml
            cpForeColor2Html.HTMLColor = _currentScheme.Colors.AlternateForeColorHtml

            txtLinkForeColor2Html.Text = _currentScheme.Colors.AlternateLinkForeColorHtml
            cpLinkForeColor2Html.HTMLColor = _currentScheme.Colors.AlternateLinkForeColorHtml

            ' Anything other than Columns, including an unexpected value, is shown as Rows.
            If _currentScheme.Colors.Direction = SchemeColors.DirectionEnum.Columns Then
                rbColumns.Checked = True
            Else
                rbRows.Checked = True
            End If

        End If
        txtFontDescription.Text = _currentScheme.FontDescription

        ' Heights below 20 leave the up-down control at its current value rather than loading the
        ' stored one.
        If _currentScheme.MinimumRowHeight >= 20 Then
            NumericUpDown1.Value = _currentScheme.MinimumRowHeight
        End If

        chkSkipActivities.Checked = _currentScheme.SkipActivitiesForecolor
    End Sub
    Private Sub PopulateBorderCombo()
        Dim i As Integer
        ' The loop adds the names of enum values 1 through 7, so the text of each item matches the
        ' style it stands for and GetModifiedScheme can map back with index plus one.
        For i = 1 To 7
            cboBorderType.Items.Add(CType(i, C1.Win.C1FlexGrid.BorderStyleEnum).ToString)
        Next

        cboBorderType.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Builds a fresh scheme from the current control state, reading colours from the text boxes;
    ''' the name is trimmed so " Blue " and "Blue" give the same scheme.
    ''' </summary>
    Private Function GetModifiedScheme() As GridScheme
        Dim temp As New GridScheme(txtName.Text.Trim, _currentViewType)
        temp.BorderColorHtml = txtBorderColorHtml.Text

        ' When None is checked, BorderDirection is not assigned and keeps whatever GridScheme's
        ' constructor gives it.
        If rbBorderNone.Checked Then
            temp.BorderStyle = C1.Win.C1FlexGrid.BorderStyleEnum.None
        Else
            If rbBorderBoth.Checked Then
                temp.BorderDirection = C1.Win.C1FlexGrid.BorderDirEnum.Both
            ElseIf rbBorderHorizontal.Checked Then
                temp.BorderDirection = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            Else
                temp.BorderDirection = C1.Win.C1FlexGrid.BorderDirEnum.Vertical
            End If

            ' Inverse of the mapping in LoadScheme: index 2 becomes style 3.
            temp.BorderStyle = cboBorderType.SelectedIndex + 1
        End If

        ' Value is a Decimal and is converted implicitly to the property's type.
        temp.MinimumRowHeight = NumericUpDown1.Value
        temp.FontDescription = txtFontDescription.Text
        temp.HightlightBackColorHtml = txtHighlightBackHtml.Text
        temp.HightLightForeColorHtml = txtHighlightForecolorHtml.Text
        temp.SkipActivitiesForecolor = chkSkipActivities.Checked

        Dim schemeColors As New SchemeColors
        If rbRows.Checked Then
            schemeColors.Direction = SchemeColors.DirectionEnum.Rows
        Else
            schemeColors.Direction = SchemeColors.DirectionEnum.Columns
        End If


        schemeColors.BackColorHtml = txtBackColor1Html.Text
        schemeColors.AlternateBackColorHtml = txtBackColor2Html.Text

        schemeColors.ForeColorHtml = txtForeColor1Html.Text
        schemeColors.AlternateForeColorHtml = txtForeColor2Html.Text

        schemeColors.LinkForeColorHtml = txtLinkForeColor1Html.Text
        schemeColors.AlternateLinkForeColorHtml = txtLinkForeColor2Html.Text

        temp.Colors = schemeColors

        Return temp
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A name made only of spaces counts as empty, matching the trimming done in
        ' GetModifiedScheme.
        If txtName.Text.Trim = String.Empty Then
            MessageBox.Show("You must give a name to the scheme!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' The overwrite prompt appears only for new schemes; an edited scheme renamed onto an
            ' existing name is saved without asking.
            If _currentScheme Is Nothing Then
                If SchemeManager.SchemeExists(txtName.Text.Trim, _currentViewType) Then
                    ' No is the default button, so pressing Enter keeps the existing scheme and
                    ' returns focus to the name box.
                    If MessageBox.Show("A scheme with the same name already exists! Do you want overwrite it?", Plugin.ThisAddon.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        txtName.Focus()
                        Exit Sub
                    End If
                End If
            End If
        End If

        newScheme = GetModifiedScheme()
        ' On a failed save the dialog stays open and DialogResult is left unchanged, so the user
        ' can correct the problem and try again.
        If Not newScheme.Save() Then
            MessageBox.Show("Unable to save the scheme to the data folder. Please check that the data folder exists as set under Options>Preferences and that you have read/write permissions to it.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' The rename has to be handled before the reapply because both steps compare against
            ' the old name in _currentScheme.
            If _currentScheme IsNot Nothing Then
                ManagePotentialNameChange()
                ApplyToCurrentGridIfNecessary()
            End If
        End If

        ' Setting DialogResult closes a form shown modally, which is why every early Exit Sub
        ' above keeps the dialog open.
        Me.DialogResult = DialogResult.OK

    End Sub
    ''' <summary>
    ''' Walks every view slot and every grid group in it, replacing the scheme on any group whose
    ''' current scheme has the old name; Nothing is passed for the rule set, and the final flag is
    ''' False, unlike the True used for a preview.
    ''' </summary>
    Private Sub ApplyToCurrentGridIfNecessary()
        Dim i As Integer
        For i = 0 To Plugin.ViewsWithGrid.GetUpperBound(0)
            ' Slots may be empty, so Nothing entries are skipped.
            If Plugin.ViewsWithGrid(i) IsNot Nothing Then
                For Each pair As KeyValuePair(Of String, GridGroup) In Plugin.ViewsWithGrid(i).GridGroupDictionary
                    ' We could optimize this one, but since a view may have several grids and several filters, it gets complicated.
                    If pair.Value.CurrentScheme IsNot Nothing AndAlso pair.Value.CurrentScheme.Name = _currentScheme.Name Then
                        pair.Value.ApplySchemeAndRuleSet(newScheme, Nothing, False)
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs after the new scheme has been saved; the names are compared without regard to case, so
    ''' renaming "Blue" to "blue" neither notifies SchemeManager nor deletes anything.
    ''' </summary>
    Private Sub ManagePotentialNameChange()
        If _currentScheme IsNot Nothing Then
            If _currentScheme.Name.ToLower <> newScheme.Name.ToLower Then
                SchemeManager.HandleSchemeRenaming(_currentScheme.Name, newScheme.GetFileName)
                ' Delete the scheme with the old file name.
                SchemeManager.DeleteScheme(_currentScheme)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Revert only happens if a preview was actually applied; otherwise Cancel just closes.
        If appliedTempScheme Then
            ' Cancel is the default button and aborts the whole cancel, leaving both the dialog
            ' and the previewed grid as they are.
            If MessageBox.Show("You've applied changes to the current view. If you click OK, the view will revert to its previous state and the modification to the scheme will be lost.", Plugin.ThisAddon.Name, MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
            ' The view type is used directly as an index into ViewsWithGrid to reach the view that
            ' got the preview.
            Plugin.ViewsWithGrid(_currentViewType).ReverseTempScheme()
        End If

        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Each picker's ColorChanged handler copies the picker's HTML string into its paired text box;
    ''' sender is typed Object, so HTMLColor is resolved late-bound at run time.
    ''' </summary>
    Private Sub cpHighlightBackHtml_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHighlightBackHtml.ColorChanged
        txtHighlightBackHtml.Text = sender.HTMLColor
    End Sub
    Private Sub cpHighlightForeColorHtml_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpHighlightForecolorHtml.ColorChanged
        txtHighlightForecolorHtml.Text = sender.HTMLColor
    End Sub
    Private Sub cpBackColor1Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpBackColor1Html.ColorChanged
        txtBackColor1Html.Text = sender.HTMLColor
    End Sub
    Private Sub cpBackColor2Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpBackColor2Html.ColorChanged
        txtBackColor2Html.Text = sender.HTMLColor
    End Sub
    Private Sub cpForeColor1Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpForeColor1Html.ColorChanged
        txtForeColor1Html.Text = sender.HTMLColor
    End Sub
    Private Sub cpForeColor2Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpForeColor2Html.ColorChanged
        txtForeColor2Html.Text = sender.HTMLColor
    End Sub
    Private Sub cpBorderColorHtml_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpBorderColorHtml.ColorChanged
        txtBorderColorHtml.Text = sender.HTMLColor
    End Sub
    Private Sub cpLinkForeColor1Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpLinkForeColor1Html.ColorChanged
        txtLinkForeColor1Html.Text = sender.HTMLColor
    End Sub
    Private Sub cpLinkForeColor2Html_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cpLinkForeColor2Html.ColorChanged
        txtLinkForeColor2Html.Text = sender.HTMLColor
    End Sub

    ''' <summary>
    ''' Each Validated handler pairs a text box with its picker and passes both to Color_Validated,
    ''' so typed text reaches the picker once focus leaves the box.
    ''' </summary>
    Private Sub txtBackColor1Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackColor1Html.Validated
        Color_Validated(sender, cpBackColor1Html)
    End Sub
    Private Sub txtBackColor2Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackColor2Html.Validated
        Color_Validated(sender, cpBackColor2Html)
    End Sub
    Private Sub txtForeColor1Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtForeColor1Html.Validated
        Color_Validated(sender, cpForeColor1Html)
    End Sub
    Private Sub txtForeColor2Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtForeColor2Html.Validated
        Color_Validated(sender, cpForeColor2Html)
    End Sub
    Private Sub txtBorderColorHtml_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBorderColorHtml.Validated
        Color_Validated(sender, cpBorderColorHtml)
    End Sub
    Private Sub txtHighlightBackHtml_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHighlightBackHtml.Validated
        Color_Validated(sender, cpHighlightBackHtml)
    End Sub

    Private Sub txtHighlightForecolorHtml_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHighlightForecolorHtml.Validated
        Color_Validated(sender, cpHighlightForecolorHtml)
    End Sub

    Private Sub txtLinkForeColor1Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinkForeColor1Html.Validated
        Color_Validated(sender, cpLinkForeColor1Html)
    End Sub

    Private Sub txtLinkForeColor2Html_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinkForeColor2Html.Validated
        Color_Validated(sender, cpLinkForeColor2Html)
    End Sub

    ''' <summary>
    ''' Pushes a typed colour into the picker, adding a leading "#" when it is missing. Typing
    ''' "3399FF" sets the picker to "#3399FF" and rewrites the box with that text. If the picker
    ''' rejects the value, the error is shown, focus goes back to the box and the text is left
    ''' untouched. An empty box instead resets the picker to a per-field default.
    ''' </summary>
    Private Sub Color_Validated(ByVal txtbox As TextBox, ByVal cp As ColorPicker)
        If txtbox.Text <> "" Then
            If Not txtbox.Text.StartsWith("#") Then
                Try
                    ' The picker is set before the text so that a rejected value leaves the box
                    ' exactly as the user typed it.
                    cp.HTMLColor = String.Format("#{0}", txtbox.Text)
                    txtbox.Text = String.Format("#{0}", txtbox.Text)
                Catch ex As Exception
                    MessageBox.Show("Invalid color", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtbox.Focus()
                    Exit Sub
                End Try
            Else
                Try
                    cp.HTMLColor = txtbox.Text
                Catch ex As Exception
                    MessageBox.Show("Invalid color", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtbox.Focus()
                    Exit Sub
                End Try
            End If
        Else
            ' We reset it to default
            If cp Is cpBackColor1Html Then
                cp.HTMLColor = "LightGray"
            ElseIf cp Is cpBackColor2Html OrElse cp Is cpHighlightForecolorHtml Then
                cp.HTMLColor = "White"
            ElseIf cp Is cpBorderColorHtml OrElse cp Is cpForeColor1Html OrElse cp Is cpForeColor2Html Then
                cp.HTMLColor = "Black"
            ElseIf cp Is cpLinkForeColor1Html OrElse cp Is cpLinkForeColor2Html Then
                cp.HTMLColor = "Blue"
            ElseIf cp Is cpHighlightBackHtml Then
                cp.HTMLColor = "#3399FF"
            End If

        End If
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        ' The Font type converter turns a font into text such as "Microsoft Sans Serif, 8.25pt"
        ' and back, which is the format stored in txtFontDescription.
        Dim tp As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font))

        Dim fd As New FontDialog
        fd.FontMustExist = True

        ' An empty description leaves the dialog on its own default font instead of trying to
        ' parse it.
        If txtFontDescription.Text <> String.Empty Then fd.Font = tp.ConvertFromString(txtFontDescription.Text)

        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtFontDescription.Text = tp.ConvertToString(fd.Font)
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Previews the current settings without saving. GetVisibleGridGroup finds the grid group
        ' now shown for this view type, and the final True marks the scheme as temporary so Cancel
        ' can undo it.
        Dim tempScheme As GridScheme = GetModifiedScheme()
        Dim currentGroup As GridGroup = ViewWithGrid.GetVisibleGridGroup(_currentViewType, Nothing)

        If currentGroup IsNot Nothing Then
            currentGroup.ApplySchemeAndRuleSet(tempScheme, Nothing, True)
        Else
            MessageBox.Show("No list appears to be visible!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Reached only when the preview was applied; the no-list case exits before this line, so
        ' Cancel will not try to revert.
        appliedTempScheme = True

    End Sub
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' sender is late-bound here; SourceControl is the control that opened the menu, and the
        ' item handlers act on it.
        rightClickedControl = sender.SourceControl
    End Sub
    ''' <summary>
    ''' Writes the colour text and then runs the same validation as leaving the box, which adds "#"
    ''' and updates the matching picker. Only the five boxes listed are matched by name; for any
    ''' other box only the text is replaced here.
    ''' </summary>
    Private Sub ApplyNewColorToTextbox(ByVal textbox As TextBox, ByVal newColorHtml As String)
        textbox.Text = newColorHtml
        If textbox.Name = txtBackColor1Html.Name Then
            Color_Validated(textbox, cpBackColor1Html)
        ElseIf textbox.Name = txtBackColor2Html.Name Then
            Color_Validated(textbox, cpBackColor2Html)
        ElseIf textbox.Name = txtForeColor1Html.Name Then
            Color_Validated(textbox, cpForeColor1Html)
        ElseIf textbox.Name = txtForeColor2Html.Name Then
            Color_Validated(textbox, cpForeColor2Html)
        ElseIf textbox.Name = txtBorderColorHtml.Name Then
            Color_Validated(textbox, cpBorderColorHtml)
        End If
    End Sub

    Private Sub FromBorderColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromBorderColorToolStripMenuItem.Click
        ' A text box gets the source text, which is then validated; a picker gets the source
        ' picker's Color directly. Any other control is ignored.
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtBorderColorHtml.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpBorderColorHtml.Color
        End If
        rightClickedControl = Nothing
    End Sub

    Private Sub MakeItDarkerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeItDarkerToolStripMenuItem.Click
        ' With no right-clicked control the shortcut was used, so the focused control is adjusted
        ' instead; a control that holds no colour is left alone.
        If rightClickedControl IsNot Nothing Then
            ChangeColorBrightness(rightClickedControl, -0.1F)
        Else
            ChangeColorBrightness(Me.ActiveControl, -0.1F)
        End If
    End Sub

    Private Sub MakeItLighterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeItLighterToolStripMenuItem.Click
        If rightClickedControl IsNot Nothing Then
            ChangeColorBrightness(rightClickedControl, 0.1F)
        Else
            ChangeColorBrightness(Me.ActiveControl, 0.1F)
        End If
    End Sub
    Private Sub ChangeColorBrightness(ByVal control As Control, ByVal brightnessCorrectionFactor As Single)
        ' Text boxes count only if they use this dialog's context menu, which limits the change to
        ' colour fields. The text is parsed with ColorTranslator.FromHtml, the brightness is
        ' changed by the shared helper, and the result goes back through ApplyNewColorToTextbox as
        ' an HTML string.
        If TypeOf (control) Is TextBox AndAlso control.ContextMenuStrip Is ContextMenuStrip1 Then
            Dim initialColor As Color = ColorTranslator.FromHtml(CType(control, TextBox).Text)
            Dim newColor As Color = Fenmelix.ACTExpo.Windows.Windows.ChangeColorBrightness(initialColor, brightnessCorrectionFactor)
            ApplyNewColorToTextbox(CType(control, TextBox), ColorTranslator.ToHtml(newColor))
        ElseIf TypeOf (control) Is ColorPicker Then
            ' Pickers are adjusted through their Color property, with no HTML round trip.
            Dim newColor As Color = Fenmelix.ACTExpo.Windows.Windows.ChangeColorBrightness(CType(control, ColorPicker).Color, brightnessCorrectionFactor)
            CType(control, ColorPicker).Color = newColor
        End If

        ' Cleared here too because both the menu path and the shortcut path arrive through this
        ' method.
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as FromBorderColorToolStripMenuItem_Click, using back colour 1 as the source.
    ''' </summary>
    Private Sub BackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackColorToolStripMenuItem.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtBackColor1Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpBackColor1Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Copies text colour 1 into the right-clicked field.
    ''' </summary>
    Private Sub TextColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextColorToolStripMenuItem.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtForeColor1Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpForeColor1Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Copies link colour 1 into the right-clicked field.
    ''' </summary>
    Private Sub LinkColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkColorToolStripMenuItem.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtLinkForeColor1Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpLinkForeColor1Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for the second set of colours, using back colour 2 as the source.
    ''' </summary>
    Private Sub BackColorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackColorToolStripMenuItem1.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtBackColor2Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpBackColor2Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Copies text colour 2 into the right-clicked field.
    ''' </summary>
    Private Sub TextColorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextColorToolStripMenuItem1.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtForeColor2Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpForeColor2Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    ''' <summary>
    ''' Copies link colour 2 into the right-clicked field.
    ''' </summary>
    Private Sub LinkColorToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkColorToolStripMenuItem1.Click
        If TypeOf (rightClickedControl) Is TextBox Then
            ApplyNewColorToTextbox(rightClickedControl, txtLinkForeColor2Html.Text)
        ElseIf TypeOf (rightClickedControl) Is ColorPicker Then
            CType(rightClickedControl, ColorPicker).Color = cpLinkForeColor2Html.Color
        End If
        rightClickedControl = Nothing
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Process.Start on a web address hands it to the shell, which opens it in the default
        ' browser.
        System.Diagnostics.Process.Start("http://www.addon-vendor.example/cclv_knownissues")
    End Sub

    Private Sub rbColumns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbColumns.CheckedChanged
        ' Only the labels change; the chosen direction is read from rbRows when the scheme is
        ' built.
        If rbColumns.Checked Then
            lbEven.Text = "Even Column"
            lbUneven.Text = "Uneven Column"
        Else
            lbEven.Text = "Even Row"
            lbUneven.Text = "Uneven Row"
        End If
    End Sub
End Class
