' Shows a dialog for choosing what follows a web form submission: either a regular page,
' optionally with automatic redirection after an interval, or a form whose rows pair a field's
' display name with a POST variable name. The constructor stores the field list and the existing
' settings. Load fills the list view, then overlays the saved parameters, then restores the window
' size and column width that FormClosing saved. Second-column cells are edited through a floating
' text box placed over the clicked cell. OK builds ReturnedSettings for the caller to read once
' DialogResult is OK.
Option Strict On
Option Explicit On
Imports Act.Framework.ComponentModel
Imports System.ComponentModel
Imports Act.Framework.Extensions

Public Class frmNextPageOptions
    Private _lstFields As List(Of DBFieldDescriptor)
    Private _Settings As AutoForms.ReturnURLSettings
    ''' <summary>
    ''' After OK this is Nothing only for a regular page without automatic redirection; otherwise it
    ''' is a newly built settings object. Cancel leaves it unassigned.
    ''' </summary>
    Friend ReturnedSettings As AutoForms.ReturnURLSettings
    ''' <summary>
    ''' Settings is passed ByRef but only stored here and never assigned back; results reach the
    ''' caller through ReturnedSettings.
    ''' </summary>
    Public Sub New(ByVal lst As List(Of DBFieldDescriptor), ByRef Settings As AutoForms.ReturnURLSettings, target As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _lstFields = lst
        _Settings = Settings
        txtTarget.Text = target
    End Sub


    ''' <summary>
    ''' Saves the sizes per user as strings, which Load reads back with CInt.
    ''' </summary>
    Private Sub frmNextPageOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_WIDTH, CStr(Me.Width), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_HEIGHT, CStr(Me.Height), Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.NEXTPAGE_COL0, CStr(Me.lvw.Columns(0).Width), Fenmelix.ACTExpo.ApplicationSettings.Location.User)

    End Sub

    ''' <summary>
    ''' The list is populated before the saved settings are applied, because PopulateListview reads
    ''' _Settings to fill the second column.
    ''' </summary>
    Private Sub frmReturnURLOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateListview()
        If _Settings IsNot Nothing Then
            chkAutomaticRedirection.Checked = _Settings.AutoRedirect
            udInterval.Value = CDec(_Settings.RedirectInterval)
        End If
        Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_WIDTH, Fenmelix.ACTExpo.ApplicationSettings.Location.User))
        Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_HEIGHT, Fenmelix.ACTExpo.ApplicationSettings.Location.User))
        Me.lvw.Columns(0).Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.NEXTPAGE_COL0, Fenmelix.ACTExpo.ApplicationSettings.Location.User))
        ' Setting Width above runs Resize before column 0 has its restored width, so the handler
        ' is called again to size column 1 from the final column 0 width.
        frmNextPageOptions_Resize(Me, System.EventArgs.Empty)

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbRegularPage.Checked Then
            If chkAutomaticRedirection.Checked Then
                ReturnedSettings = New AutoForms.ReturnURLSettings
                ReturnedSettings.AutoRedirect = True
                ReturnedSettings.RedirectInterval = Convert.ToInt32(udInterval.Value)
            Else
                ReturnedSettings = Nothing
            End If
        Else
            'Check to see if the user entered at least one data entry
            Dim bValid As Boolean

            For Each lvi As ListViewItem In Me.lvw.Items
                ' Trim is needed because PopulateListview puts a single space in each unfilled
                ' second column.
                If Trim(lvi.SubItems(1).Text) <> String.Empty Then
                    bValid = True
                    Exit For
                End If
            Next

            If bValid = False Then
                MessageBox.Show("You need to enter at least one POST Variable Name or uncheck the Form checkbox.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Each row with a non-blank second column becomes one pair: the first column text is
            ' the Value and the second is the ParameterName.
            ReturnedSettings = New AutoForms.ReturnURLSettings
            ReturnedSettings.AutoRedirect = chkAutomaticRedirection.Checked
            ReturnedSettings.RedirectInterval = Convert.ToInt32(udInterval.Value)
            ReturnedSettings.Parameters = New List(Of AutoForms.ParameterNameValuePair)
            For Each lvi As ListViewItem In Me.lvw.Items
                If Trim(lvi.SubItems(1).Text) <> String.Empty Then
                    Dim p As New AutoForms.ParameterNameValuePair
                    p.Value = lvi.SubItems(0).Text
                    p.ParameterName = lvi.SubItems(1).Text
                    ReturnedSettings.Parameters.Add(p)
                End If
            Next
        End If
        ' Setting DialogResult closes the modal dialog. The validation failure above returns
        ' before this line, so the dialog stays open.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub rbForm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbForm.CheckedChanged
        If rbForm.Checked Then
            Me.lvw.Enabled = True
        End If
    End Sub

    Private Sub rbRegularPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRegularPage.CheckedChanged
        If rbRegularPage.Checked Then
            Me.lvw.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Adds one row per field, tagged with its descriptor, with a blank second column. Each saved
    ''' parameter is then matched by first-column text, and the first match receives the variable
    ''' name. Saved parameters with no matching field are added as untagged rows.
    ''' </summary>
    Private Sub PopulateListview()
        lvw.Items.Clear()
        For Each p In _lstFields
            Dim lv As New ListViewItem(p.DisplayName)
            lv.SubItems.Add(" ")
            lv.Tag = p
            lvw.Items.Add(lv)
        Next

        If _Settings IsNot Nothing AndAlso _Settings.Parameters IsNot Nothing Then
            For Each p As AutoForms.ParameterNameValuePair In _Settings.Parameters
                'Check to see if the field was already added
                Dim bFound As Boolean = False
                For Each lvi As ListViewItem In lvw.Items
                    If lvi.Text = p.Value Then
                        lvi.SubItems(1).Text = p.ParameterName
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    'The item was not found, this could happen if things were deleted from the Expression.
                    Dim lvi As New ListViewItem(p.Value)
                    lvi.SubItems.Add(p.ParameterName)
                    lvw.Items.Add(lvi)
                End If
            Next
            ' Inside this block _Settings is never Nothing, so this always checks rbForm. It runs
            ' only when saved parameters exist; otherwise the radio buttons keep their designer
            ' state.
            rbForm.Checked = (_Settings IsNot Nothing)
        End If


    End Sub
    Private cColumnWithCombo As Integer = 1
    Private lvItem As ListViewItem
    ''' <summary>
    ''' Finds the editable column's left edge by summing the widths of the columns before it and
    ''' adding the item's Bounds.X, which is negative when the list is scrolled sideways. Example:
    ''' column 0 is 150 wide and Bounds.X is -40, so the edge is 110, and a click at X=80 counts as
    ''' a first-column click.
    ''' </summary>
    Private Sub lvw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseUp

        'Count all of the columns that will not display a combo box.
        'Loop from column 0 until the one that will be displayed.
        Dim dWidthOfNoncomboColumns As Integer
        For i As Integer = 0 To cColumnWithCombo - 1
            dWidthOfNoncomboColumns += lvw.Columns(i).Width
        Next
        If lvw.GetItemAt(e.X, e.Y) IsNot Nothing Then dWidthOfNoncomboColumns += lvw.GetItemAt(e.X, e.Y).Bounds.X

        ' mouse coordinates are relative to the list view, not the screen
        If e.X < dWidthOfNoncomboColumns Then
            lvItem = lvw.GetItemAt(e.X, e.Y)
            ' Only untagged rows open frmAddPostValue. These are rows added from saved settings or
            ' through the add menu.
            If lvItem IsNot Nothing AndAlso lvItem.Tag Is Nothing Then
                Using frm As New frmAddPostValue(lvItem)
                    frm.ShowDialog()
                End Using
            End If
        Else
            lvItem = lvw.GetItemAt(e.X, e.Y)
            If lvItem IsNot Nothing Then
                Dim ItemRect As Rectangle = lvItem.Bounds
                Dim ComboRect As New Rectangle(dWidthOfNoncomboColumns, ItemRect.Y, lvw.Columns(cColumnWithCombo).Width, ItemRect.Height)
                ' Clips the box to the visible part of the column. Example: Left is -30, the
                ' column is 200 wide and the list view is 400 wide. The right edge is 170, which
                ' is not beyond 400, so the width becomes 170 and X becomes 0.
                If ComboRect.Left + lvw.Columns(cColumnWithCombo).Width < 0 Then
                    'Combo is not VISIBLE.  Do not display it.
                    Return
                ElseIf ComboRect.Left < 0 Then
                    'Is the right border of the combo way to the right? then assign the whole listview width.
                    If ComboRect.Left + lvw.Columns(cColumnWithCombo).Width > lvw.Width Then
                        'Width should be the WHOLE listview because column is no longer visible
                        ComboRect.Width = lvw.Width
                        ComboRect.X = 0
                    Else
                        'Need cropping
                        ComboRect.Width = lvw.Columns(cColumnWithCombo).Width + ComboRect.Left
                        ComboRect.X = 0
                    End If
                Else    'Is the ROW CLICKED to the RIGHT of the maximum width shown by the listview?
                    If dWidthOfNoncomboColumns + lvw.Columns(cColumnWithCombo).Width > lvw.Width Then
                        ' This reduces to lvw.Width minus the column's left edge. Example: the
                        ' edge is at 300, the column is 200 wide and the list view is 400 wide, so
                        ' the width becomes 100.
                        ComboRect.Width = lvw.Columns(cColumnWithCombo).Width + (lvw.Width - dWidthOfNoncomboColumns - lvw.Columns(cColumnWithCombo).Width)
                    Else
                    End If
                End If
                ' The rectangle is still in list view coordinates. Adding lvw.Top and lvw.Left,
                ' plus a fixed 15 pixels, moves it onto the form. Shrinking it by 4 and 3 keeps
                ' the box inside the cell.
                ComboRect.Y += lvw.Top + 15
                ComboRect.X += lvw.Left + 15
                ComboRect.Width -= 4
                ComboRect.Height -= 3
                txtFloating.Bounds = ComboRect
                ' If the row has no subitem at this index, the box starts empty instead of
                ' throwing.
                Try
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

    Private Sub lvwLayouts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw.Click
        txtFloating.Visible = False      'Don't save.
    End Sub

    Private Sub lvwLayouts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw.ColumnClick
        txtFloating.Visible = False      'Don't save.
    End Sub

    ''' <summary>
    ''' Writes the box's text into the cell that the last mouse-up selected.
    ''' </summary>
    Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFloating.Leave
        txtFloating.Visible = False     'Save the change.
        lvItem.SubItems(cColumnWithCombo).Text = txtFloating.Text
    End Sub

    Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloating.KeyPress
        ' Escape copies the cell's current text back into the box before hiding it, so a later
        ' write by the Leave handler stores the unchanged value.
        If e.KeyChar = Chr(27) Then
            txtFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
            txtFloating.Visible = False     'Don't save because value was restored
        ElseIf e.KeyChar = Chr(13) Then
            txtFloating.Visible = False     ' Save
        End If
    End Sub

    ''' <summary>
    ''' The new row has no Tag, so clicking its first column later reopens frmAddPostValue for it.
    ''' The new row is selected and focused so the user can see where it went.
    ''' </summary>
    Private Sub mnuAddVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddVariable.Click
        Using frm As New frmAddPostValue
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim lv As New ListViewItem(Trim(frm.txtValue.Text))
                lv.SubItems.Add(Trim(frm.txtVariable.Text))
                lvw.Items.Add(lv)
                lv.EnsureVisible()
                lvw.SelectedItems.Clear()
                lv.Selected = True
                lvw.Focus()

            End If
        End Using
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The handler ignores its arguments, so Nothing is passed for both.
        mnuAddVariable_Click(Nothing, Nothing)
    End Sub

    Private Sub frmNextPageOptions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Column 1 fills the list view width left after column 0, minus 24 pixels. Example: a list
        ' view 500 wide with column 0 at 200 gives column 1 a width of 276.
        lvw.Columns(1).Width = lvw.Width - lvw.Columns(0).Width - 24
    End Sub
End Class
