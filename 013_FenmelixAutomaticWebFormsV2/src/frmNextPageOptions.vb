' A dialog that chooses what follows a form submission: either a regular page with an optional
' timed redirect, or a form that posts selected values under POST variable names. Rows come from
' the given field list plus any saved parameters. Column 0 holds the value and column 1 holds the
' variable name, which is edited in a text box floated over the clicked cell. The last clicked row
' is kept in lvItem, and the text box handlers write back to it. OK builds ReturnedSettings for
' the caller to read once DialogResult is OK, and the window size and first column width are kept
' in user settings between openings.
Imports Fenmelix.ACTExpo

Public Class frmNextPageOptions

    Private _lstFields As List(Of MultiTableField)
    Private _Settings As AutoForms.ReturnURLSettings
    ''' <summary>
    ''' Read by the caller after OK; Nothing means a regular page without automatic redirection.
    ''' </summary>
    Friend ReturnedSettings As AutoForms.ReturnURLSettings
    ''' <summary>
    ''' Index of the column edited through txtFloating; the mouse-up geometry adds up the widths of
    ''' every column before it.
    ''' </summary>
    Private cColumnWithCombo As Integer = 1
    ''' <summary>
    ''' Row from the last mouse-up, shared with the Leave and KeyPress handlers of txtFloating,
    ''' which read and write its name cell.
    ''' </summary>
    Private lvItem As ListViewItem

    ''' <summary>
    ''' Saves size and column 0 width at user level so that Load can restore them the next time the
    ''' dialog opens.
    ''' </summary>
    Private Sub frmNextPageOptions_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_WIDTH, Me.Width, ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_HEIGHT, Me.Height, ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_COL0, lvw.Columns(0).Width, ACTExpo.ApplicationSettings.Location.User)
    End Sub

    ''' <summary>
    ''' Only stores the inputs; rows are built later in Load, and target is shown as the combo box
    ''' text.
    ''' </summary>
    Public Sub New(lst As List(Of MultiTableField), ByRef Settings As AutoForms.ReturnURLSettings, target As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _lstFields = lst
        _Settings = Settings
        cboTarget.Text = target

    End Sub

    Private Sub frmReturnURLOptions_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        PopulateListview()

        ' Without saved settings, the checkbox and interval keep their designer values.
        If Not _Settings Is Nothing Then
            chkAutomaticRedirection.Checked = _Settings.AutoRedirect
            udInterval.Value = _Settings.RedirectInterval
        End If

        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_WIDTH, ACTExpo.ApplicationSettings.Location.User)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_HEIGHT, ACTExpo.ApplicationSettings.Location.User)
        lvw.Columns(0).Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_COL0, ACTExpo.ApplicationSettings.Location.User)
        ' Called directly so that the name column fills the restored width; it must come after
        ' column 0 is restored, because Resize subtracts that width.
        frmNextPageOptions_Resize(Me, System.EventArgs.Empty)

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' In regular page mode, settings exist only when automatic redirection is on; the list
        ' rows are ignored.
        If rbRegularPage.Checked Then
            If chkAutomaticRedirection.Checked Then
                ReturnedSettings = New AutoForms.ReturnURLSettings()
                ReturnedSettings.AutoRedirect = True
                ReturnedSettings.RedirectInterval = udInterval.Value
            Else
                ReturnedSettings = Nothing
            End If

        Else
            ' Form mode needs at least one row with a non-blank name; the single-space placeholder
            ' set in PopulateListview counts as blank after Trim.
            Dim AtLeastOne As Boolean
            For Each I As ListViewItem In lvw.Items
                If Trim(I.SubItems(1).Text) <> String.Empty Then
                    AtLeastOne = True
                    Exit For
                End If
            Next

            If Not AtLeastOne Then
                MessageBox.Show("You need to enter at least one POST Variable Name or uncheck the Form checkbox.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ReturnedSettings = New AutoForms.ReturnURLSettings()
            ReturnedSettings.AutoRedirect = chkAutomaticRedirection.Checked
            ReturnedSettings.RedirectInterval = udInterval.Value

            ' Each named row becomes a pair, with column 0 text as the value and column 1 text,
            ' untrimmed, as the name; unnamed rows are dropped.
            ReturnedSettings.Parameters = New List(Of AutoForms.ParameterNameValuePair)
            For Each I As ListViewItem In lvw.Items
                If Trim(I.SubItems(1).Text) <> String.Empty Then
                    Dim pnvp As New AutoForms.ParameterNameValuePair
                    pnvp.Value = I.SubItems(0).Text
                    pnvp.ParameterName = I.SubItems(1).Text
                    ReturnedSettings.Parameters.Add(pnvp)

                End If
            Next

        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only form mode lets the user edit the list; regular page mode disables it below.
    ''' </summary>
    Private Sub rbForm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbForm.CheckedChanged
        If rbForm.Checked Then
            lvw.Enabled = True
        End If
    End Sub

    Private Sub rbRegularPage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbRegularPage.CheckedChanged
        If rbRegularPage.Checked Then
            lvw.Enabled = False
        End If
    End Sub

    Private Sub PopulateListview()

        lvw.Items.Clear()

        Dim lvi As ListViewItem
        ' Each field gives a row whose column 0 is its display name.
        For Each FLD As MultiTableField In _lstFields
            lvi = New ListViewItem(FLD.DisplayName)
            ' A single-space placeholder, so column 1 exists for the floating editor to read and
            ' write.
            lvi.SubItems.Add(" ")
            ' The Tag marks rows taken from the field list; MouseUp opens the value dialog only
            ' for rows without one.
            lvi.Tag = FLD
            lvw.Items.Add(lvi)
        Next

        If Not _Settings Is Nothing Then
            If Not _Settings.Parameters Is Nothing Then
                For Each S As AutoForms.ParameterNameValuePair In _Settings.Parameters
                    Dim bFound As Boolean = False
                    ' A saved pair is matched to a row by comparing its value with the row text;
                    ' the first match takes the name.
                    For Each LVI2 As ListViewItem In lvw.Items
                        If LVI2.Text = S.Value Then
                            LVI2.SubItems(1).Text = S.ParameterName
                            bFound = True
                            Exit For
                        End If
                    Next
                    ' A saved value that matches no field becomes an untagged row, like one added
                    ' by hand.
                    If Not bFound Then
                        Dim LVI2 As New ListViewItem(S.Value)
                        LVI2.SubItems.Add(S.ParameterName)
                        lvw.Items.Add(LVI2)
                    End If
                Next

                ' Reached only when saved parameters exist, so form mode is selected whenever a
                ' parameter list was saved, even an empty one.
                rbForm.Checked = Not _Settings Is Nothing
            End If
        End If

    End Sub

    Private Sub lvw_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseUp
        Dim J As Integer
        Dim iWidth As Integer
        ' This sums the widths of the columns left of the editable one, from the row's left edge,
        ' which a horizontal scroll moves. With cColumnWithCombo = 1, column 0 at 157 and no
        ' scroll, a click at X < 157 hits the value column.
        For J = 0 To cColumnWithCombo - 1
            iWidth = iWidth + lvw.Columns(J).Width
        Next
        ' Bounds.X is negative when the list is scrolled right, which shifts the boundary left;
        ' scrolled by 40, the 157 boundary becomes 117.
        If lvw.GetItemAt(e.X, e.Y) IsNot Nothing Then iWidth = iWidth + lvw.GetItemAt(e.X, e.Y).Bounds.X
        If e.X < iWidth Then
            lvItem = lvw.GetItemAt(e.X, e.Y)
            ' Only hand-added rows can have their value edited in a dialog, which is given the
            ' row.
            If Not lvItem Is Nothing AndAlso lvItem.Tag Is Nothing Then
                Using frm As New frmAddPostValue(lvItem)
                    frm.ShowDialog()
                End Using
            End If
        Else
            lvItem = lvw.GetItemAt(e.X, e.Y)
            If Not lvItem Is Nothing Then
                Dim lviBounds As Rectangle = lvItem.Bounds
                Dim iLeft As Integer = iWidth
                Dim boxBounds As Rectangle = New Rectangle(iLeft, _
                   lviBounds.Y, lvw.Columns(cColumnWithCombo).Width, lviBounds.Height)
                ' The whole name cell lies left of the visible area, so there is nothing to float
                ' a box over.
                If boxBounds.Left + lvw.Columns(cColumnWithCombo).Width < 0 Then
                    Exit Sub
                End If
                If boxBounds.Left < 0 Then
                    ' Left part of the box is outside the form's client area.
                    If boxBounds.Left + lvw.Columns(cColumnWithCombo).Width > lvw.Width Then
                        boxBounds.Width = lvw.Width
                        boxBounds.X = 0
                    Else
                        boxBounds.Width = lvw.Columns(cColumnWithCombo).Width + boxBounds.Left
                        boxBounds.X = 0
                    End If
                Else  ' Left part of the box is within the form's client area.
                    ' Clips the box at the right edge; with list width 400, iLeft 157 and column 1
                    ' at 300, the width becomes 243.
                    If iLeft + lvw.Columns(cColumnWithCombo).Width > lvw.Width Then
                        boxBounds.Width = lvw.Columns(cColumnWithCombo).Width + _
                           (lvw.Width - iLeft - lvw.Columns(cColumnWithCombo).Width)
                    Else
                    End If
                End If
                ' Moves from list-view coordinates to the parent's by adding the list's position
                ' and a fixed offset of 15, then shrinks the box by 4 in width and 3 in height.
                boxBounds.Y = boxBounds.Y + lvw.Top + 15
                boxBounds.X = boxBounds.X + lvw.Left + 15
                boxBounds.Width = boxBounds.Width - 4
                boxBounds.Height = boxBounds.Height - 3

                ' Float the text box over the subitem that was clicked.
                txtFloating.Bounds = boxBounds

                Try
                    ' Trim turns the placeholder space into an empty box; the Catch covers a row
                    ' that has no second subitem.
                    txtFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                    txtFloating.Text = Trim(txtFloating.Text)
                Catch ex As Exception
                    txtFloating.Text = ""
                End Try

                txtFloating.Visible = True
                txtFloating.BringToFront()
                txtFloating.Focus()
            End If
        End If

    End Sub

    Private Sub lvwLayouts_Click(sender As System.Object, e As System.EventArgs) Handles lvw.Click
        txtFloating.Visible = False
    End Sub

    Private Sub lvwLayouts_ColumnClick(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw.ColumnClick
        txtFloating.Visible = False
    End Sub

    ''' <summary>
    ''' Leaving the box commits its text to the clicked row's name cell.
    ''' </summary>
    Private Sub cboFloating_Leave(sender As Object, e As System.EventArgs) Handles txtFloating.Leave
        txtFloating.Visible = False
        lvItem.SubItems(cColumnWithCombo).Text = txtFloating.Text
    End Sub

    Private Sub cboFloating_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloating.KeyPress
        Select Case e.KeyChar
            ' Escape resets the text to the cell's current value before hiding, so a later
            ' write-back from Leave stores the unchanged name.
            Case ChrW(Keys.Escape)      ' ESC
                ' Reject the changes.
                txtFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                txtFloating.Visible = False
            ' Return only hides the box; the commit is done in the Leave handler.
            Case ChrW(Keys.Return)
                txtFloating.Visible = False
        End Select
    End Sub

    Private Sub mnuAddVariable_Click(sender As Object, e As System.EventArgs) Handles mnuAddVariable.Click
        Using frm As New frmAddPostValue()
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Rows added here have no Tag, so their value can be edited later by clicking
                ' column 0.
                Dim I As New ListViewItem(Trim(frm.txtValue.Text))
                I.SubItems.Add(Trim(frm.txtVariable.Text))
                lvw.Items.Add(I)
                I.EnsureVisible()
                lvw.SelectedItems.Clear()
                I.Selected = True
                lvw.Focus()
            End If
        End Using

    End Sub

    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        ' The handler ignores its arguments, so passing Nothing is enough.
        mnuAddVariable_Click(Nothing, Nothing)
    End Sub

    Private Sub frmNextPageOptions_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        ' The name column takes the remaining width less 24; with a list width of 500 and column 0
        ' at 157, it gets 319.
        lvw.Columns(1).Width = lvw.Width - lvw.Columns(0).Width - 24

    End Sub


End Class
