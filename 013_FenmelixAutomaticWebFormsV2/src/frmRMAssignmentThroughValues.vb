' 012's frmRMAssignmentThroughValues, in the second generation's namespace.
Imports Act.Framework.Users
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

''' <summary>
''' Maps each checkbox state or dropdown value to a record manager. ReturnedPairs is filled only by
''' OK, and the dialog closes only when it holds at least one pair.
''' </summary>
Public Class frmRMAssignmentThroughValues

#Region "Declarations"

    Dim _Pairs As List(Of ParameterNameValuePair)
    Dim _fds As FieldDetailsAndSchema

    ''' <summary>
    ''' Index of the listview column edited through cboFloating. MouseUp adds up the widths of the
    ''' columns before it to find where it starts.
    ''' </summary>
    Dim cColumnWithCombo As Integer = 1
    ''' <summary>
    ''' Row currently being edited. It is set on MouseUp and written to by the floating combo's
    ''' handlers.
    ''' </summary>
    Dim lvItem As ListViewItem
    Dim sOldText As String
    Dim oOldTag As Object

    Friend ReturnedPairs As List(Of ParameterNameValuePair)
    ''' <summary>
    ''' SelectedIndexChanged also fires while the combos are populated and no row is chosen yet, so
    ''' it must do nothing until loading ends.
    ''' </summary>
    Private bLoaded As Boolean

#End Region

#Region "Constructor & Load"

    Public Sub New(ByVal fds As FieldDetailsAndSchema, ByVal Pairs As List(Of ParameterNameValuePair))
        ' This call is required by the designer.
        InitializeComponent()

        _fds = fds
        _Pairs = Pairs
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub frmRecordManagerAssignmentThroughValues_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'First we populate the combobox, which will allow the user to pick a record manager for each field/value entered.
        cboFloating.Items.Add("")   'This is to avoid mandatory record manager assignments
        cboFloating.Populate(ACTAPPL)

        cboUserDefault.Items.Add("")   'This is to avoid mandatory record manager assignments
        cboUserDefault.Populate(ACTAPPL)

        'Check whether it's a checkbox or a dropdown with the record managers set
        If _fds.FieldType = TypeOfField.Checkbox Then
            'Checkbox
            Dim lviY As New ListViewItem("Checked/Yes")
            Dim lviN As New ListViewItem("Unchecked/No")
            lviY.SubItems.Add("")
            lviN.SubItems.Add("")

            'Set the values if any
            If _Pairs IsNot Nothing Then
                'Yes first
                For Each rmAssignmentPossibility As ParameterNameValuePair In _Pairs
                    ' Only the first pair with this name is used. A value that is not a valid
                    ' GUID, or that names no user, leaves the row blank and unassigned.
                    If rmAssignmentPossibility.ParameterName = "Checked/Yes" Then
                        Dim usr As User = Nothing
                        Try
                            usr = ACTAPPL.ActFramework.Users.GetUser(New Guid(rmAssignmentPossibility.Value))
                            If usr IsNot Nothing Then
                                lviY.SubItems(1).Text = usr.DisplayName
                                ' The Tag holds the user ID string, and OK returns only rows whose
                                ' Tag is set.
                                lviY.Tag = rmAssignmentPossibility.Value
                            End If
                        Catch ex As Exception

                        End Try
                        'Stop here
                        Exit For
                    End If
                Next

                'Then No
                For Each rmAssignmentPossibility As ParameterNameValuePair In _Pairs
                    If rmAssignmentPossibility.ParameterName = "Unchecked/No" Then
                        Dim usr As User = Nothing
                        Try
                            usr = ACTAPPL.ActFramework.Users.GetUser(New Guid(rmAssignmentPossibility.Value))
                            If usr IsNot Nothing Then
                                lviN.SubItems(1).Text = usr.DisplayName
                                lviN.Tag = rmAssignmentPossibility.Value
                            End If
                        Catch ex As Exception

                        End Try
                        'Stop here
                        Exit For
                    End If
                Next
            End If


            lvw.Items.Add(lviY)
            lvw.Items.Add(lviN)

            ' A checkbox has no default. OK skips the default pair when this combo is hidden.
            lbDefaultRM.Visible = False
            cboUserDefault.Visible = False

        Else
            'This is a dropdown
            If _fds.DropdownItems <> String.Empty Then
                'First break the dropdown list into items
                Dim DropdownItems As New List(Of String)
                ' Values are separated by "~". For example, "A~B~C" gives three rows, and an empty
                ' segment still becomes a row.
                DropdownItems.AddRange(_fds.DropdownItems.Split("~"c))

                'Parses the dropdown over setting the values if any
                For Each dItem As String In DropdownItems
                    Dim lvi As ListViewItem = New ListViewItem(dItem)
                    lvi.SubItems.Add("")
                    If _Pairs IsNot Nothing Then

                        For Each rmAssignmentPossibility As ParameterNameValuePair In _Pairs

                            If rmAssignmentPossibility.ParameterName = dItem Then
                                Dim usr As User = Nothing
                                Try
                                    usr = ACTAPPL.ActFramework.Users.GetUser(New Guid(rmAssignmentPossibility.Value))
                                    If usr IsNot Nothing Then
                                        lvi.SubItems(1).Text = usr.DisplayName
                                        lvi.Tag = rmAssignmentPossibility.Value
                                    End If
                                Catch ex As Exception

                                End Try
                                'Stop here
                                Exit For
                            End If
                        Next
                    End If
                    lvw.Items.Add(lvi)
                Next
            End If
            'Now check the defaults
            If _Pairs IsNot Nothing Then
                For Each rmAssignmentPossibility As ParameterNameValuePair In _Pairs
                    ' The reserved name "[Default]" stores the default manager beside the
                    ' per-value pairs.
                    If rmAssignmentPossibility.ParameterName = "[Default]" Then
                        If rmAssignmentPossibility.Value <> String.Empty Then
                            ' The saved ID is matched by its string form against the populated
                            ' users. If nothing matches, the selection stays blank.
                            For Each usr As Object In cboUserDefault.Items
                                If TypeOf (usr) Is Act.Framework.Users.User Then
                                    If usr.ID.ToString = rmAssignmentPossibility.Value Then
                                        cboUserDefault.SelectedItem = usr
                                        Exit For
                                    End If
                                End If

                            Next
                        End If

                        'Stop here
                        Exit For
                    End If
                Next
            End If
        End If

        bLoaded = True

    End Sub

#End Region

#Region "Buttons"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ReturnedPairs = New List(Of ParameterNameValuePair)

        'First the default user
        If cboUserDefault.Visible Then
            If cboUserDefault.SelectedItem IsNot Nothing Then
                If TypeOf (cboUserDefault.SelectedItem) Is Act.Framework.Users.User Then
                    Dim pair As ParameterNameValuePair = New ParameterNameValuePair
                    pair.ParameterName = "[Default]"
                    ' This string form is the same one the Load handler compares against and
                    ' passes to New Guid.
                    pair.Value = CType(cboUserDefault.SelectedItem, Act.Framework.Users.User).ID.ToString
                    ReturnedPairs.Add(pair)
                End If
            End If
        End If


        For Each item As ListViewItem In lvw.Items
            If Not item.Tag Is Nothing Then
                Dim pair As ParameterNameValuePair = New ParameterNameValuePair
                pair.ParameterName = item.Text
                pair.Value = CStr(item.Tag)
                ReturnedPairs.Add(pair)
            End If
        Next

        ' A default manager alone satisfies this rule. Leaving DialogResult unset keeps the dialog
        ' open.
        If ReturnedPairs.Count = 0 Then
            MessageBox.Show("You need to set at least one record manager!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

#End Region

#Region "Record managers assignment"

    Private Sub cboFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboFloating.KeyPress
        Select Case e.KeyChar
            Case Chr(Keys.Escape)   'Escape
                cboFloating.Text = sOldText
                lvItem.SubItems(cColumnWithCombo).Text = sOldText
                lvItem.Tag = oOldTag
                cboFloating.Visible = False
            ' The selection has already been written to the row by SelectedIndexChanged, so Enter
            ' only hides the combo.
            Case Chr(Keys.Return) 'Enter
                cboFloating.Visible = False
        End Select
    End Sub

    Private Sub lvwLayouts_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvw.MouseUp
        Dim iX, cLeft As Integer
        For iX = 0 To cColumnWithCombo - 1
            cLeft += lvw.Columns(iX).Width
        Next
        Dim hitItem As ListViewItem = lvw.GetItemAt(e.X, e.Y)
        If hitItem IsNot Nothing Then cLeft += hitItem.Bounds.X
        ' Clicks in the first column do not open the editor. With the designer widths and no
        ' scrolling, cLeft is 161.
        If e.X < cLeft Then Exit Sub
        Me.lvItem = hitItem
        If lvItem IsNot Nothing Then
            sOldText = lvItem.SubItems(cColumnWithCombo).Text
            oOldTag = lvItem.Tag
            Dim rec As Rectangle = Me.lvItem.Bounds
            Dim comboRec As New Rectangle(cLeft, rec.Y, lvw.Columns(cColumnWithCombo).Width, rec.Height)
            ' This clips the editor to the visible part of the column when the listview is
            ' scrolled sideways or the column is too wide.
            If (comboRec.Left + lvw.Columns(cColumnWithCombo).Width) < 0 Then Exit Sub  'The column is out of the view
            If comboRec.Left < 0 Then
                If (comboRec.Left + lvw.Columns(cColumnWithCombo).Width) > lvw.Width Then  'The column is wider than the listview width
                    comboRec.Width = lvw.Width
                    comboRec.X = 0  'Move to the start of the listview
                Else
                    comboRec.Width = lvw.Columns(cColumnWithCombo).Width + comboRec.Left
                    comboRec.X = 0
                End If
            ElseIf (cLeft + lvw.Columns(cColumnWithCombo).Width) > lvw.Width Then  'Column remains in the listview but is partially visible
                comboRec.Width = lvw.Columns(cColumnWithCombo).Width + (lvw.Width - cLeft - lvw.Columns(cColumnWithCombo).Width)
            Else
            End If
            ' Shifts from listview to form coordinates with a small inset. For example, a row at
            ' Y=20 puts the combo at Y=47 and X=191, with width 134.
            comboRec.Y += lvw.Top + 3
            comboRec.X += lvw.Left + 5
            comboRec.Width -= 4
            comboRec.Height -= 3
            cboFloating.Bounds = comboRec
            Try
                cboFloating.Text = lvItem.SubItems(cColumnWithCombo).Text
                cboFloating.Text = Trim(cboFloating.Text)
            Catch ex As Exception
                cboFloating.Text = ""
            End Try
            cboFloating.Visible = True
            ' The listview is added to Controls before cboFloating, so it sits above it. Without
            ' this call the combo would be hidden behind it.
            cboFloating.BringToFront()
            cboFloating.Focus()
        End If

    End Sub

    Private Sub lvwLayouts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvw.Click
        ' Any click, header click, or focus loss closes the editor. Nothing is lost, because
        ' changes were committed on selection.
        cboFloating.Visible = False
    End Sub

    Private Sub lvwLayouts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvw.ColumnClick
        cboFloating.Visible = False
    End Sub

    Private Sub cboFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.Leave
        cboFloating.Visible = False
    End Sub

    Private Sub cboFloating_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloating.SelectedIndexChanged
        If bLoaded Then
            lvItem.SubItems(cColumnWithCombo).Text = cboFloating.Text
            If TypeOf (cboFloating.SelectedItem) Is User Then
                lvItem.Tag = CType(cboFloating.SelectedItem, User).ID.ToString()
            Else
                lvItem.Tag = Nothing
            End If
        End If
    End Sub

#End Region

End Class
