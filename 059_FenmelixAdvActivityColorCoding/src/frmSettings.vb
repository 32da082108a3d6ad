' Settings dialog that lets the user pick a text color for each activity type, priority or user,
' depending on currentColorCodeType. On load it restores the form size and fills ListView1 from
' the framework, coloring each row from dicColors, which is keyed by the row's display text.
' Double-clicking a row opens a color picker, and HasChanged decides whether Cancel is enabled. OK
' rebuilds dicColors from the rows and rewrites the matching ini section, storing each color under
' the record's Id. Closing the form saves its size.
Imports Fenmelix.ACTExpo
Imports System.Windows.Forms
Imports Act.Framework.Activities
Public Class frmSettings

    Public Enum ColorCodeTypeEnum
        Inactive
        Priority
        User
        Activity_Type
    End Enum

    ''' <summary>
    ''' LoadDataInList must run before the labels are set. Underscores in the enum name become
    ''' spaces, so Activity_Type shows as "Activity Type". lbExplanation's designer text is used as
    ''' a format string with {0}.
    ''' </summary>
    Private Sub frmUserSchemes_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Width = ThisAddon.ApplicationSettings.GetSetting(AppSettings.FORMWIDTH, ApplicationSettings.Location.File)
        Me.Height = ThisAddon.ApplicationSettings.GetSetting(AppSettings.FORMHEIGHT, ApplicationSettings.Location.File)
        LoadDataInList()
        ListView1_Resize(Nothing, Nothing)
        lbList.Text = String.Format("{0}:", currentColorCodeType.ToString.Replace("_", " "))
        lbExplanation.Text = String.Format(lbExplanation.Text, currentColorCodeType.ToString.Replace("_", " "))
        btnReset.Visible = (currentColorCodeType = ColorCodeTypeEnum.Priority)
    End Sub
    ''' <summary>
    ''' Each row's text is also its key in dicColors. Rows with no stored color keep the list's
    ''' default color, except priorities, which get a default color.
    ''' </summary>
    Private Sub LoadDataInList()
        ListView1.Items.Clear()
        Select Case currentColorCodeType
            Case ColorCodeTypeEnum.Activity_Type

                For Each at As ActivityType In ACTAPPL.ActFramework.Activities.GetActivityTypes()
                    ' Only active activity types are listed, so colors saved for inactive types
                    ' are not shown.
                    If at.IsActive Then
                        Dim lvi As ListViewItem = ListView1.Items.Add(at.Name)
                        If dicColors.ContainsKey(at.Name) Then lvi.ForeColor = dicColors(at.Name)
                    End If
                Next

            Case ColorCodeTypeEnum.Priority

                Dim iCounter As Integer = -1
                Dim allPriorities As ActivityPriority() = ACTAPPL.ActFramework.Activities.GetActivityPriorities(True)

                For Each pr As ActivityPriority In allPriorities
                    iCounter += 1
                    Dim lvi As ListViewItem = ListView1.Items.Add(pr.Name)
                    If dicColors.ContainsKey(pr.Name) Then
                        lvi.ForeColor = dicColors(pr.Name)
                    Else
                        ' iCounter is the position in the priority array, not the priority Id, and
                        ' must stay below the length of DEFAULT_PRIORITY_COLORS.
                        lvi.ForeColor = System.Drawing.Color.FromArgb(DEFAULT_PRIORITY_COLORS(iCounter))
                    End If
                Next

            Case ColorCodeTypeEnum.User

                For Each u As Act.Framework.Users.User In ACTAPPL.ActFramework.Users.Users
                    ' Users whose role is named "Browse" are left out of the list.
                    If u.Role.Name <> "Browse" Then
                        Dim lvi As ListViewItem = ListView1.Items.Add(u.DisplayName)
                        If dicColors.ContainsKey(u.DisplayName) Then lvi.ForeColor = dicColors(u.DisplayName)
                    End If
                Next

        End Select

        ' With nothing stored, priority rows are recolored by priority Id, replacing the
        ' position-based colors set above.
        If dicColors.Count = 0 AndAlso currentColorCodeType = ColorCodeTypeEnum.Priority Then
            ApplyDefaultPriorityColors()
        End If

    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim selectedItem As ListViewItem = ListView1.GetItemAt(e.X, e.Y)

        If Not selectedItem Is Nothing Then
            Dim colorDialog As New System.Windows.Forms.ColorDialog
            ' Only colors outside the basic palette are offered as a custom color, so the user can
            ' pick the current shade again.
            If Not BASIC_COLORS_TOARGB.Contains(selectedItem.ForeColor.ToArgb) Then
                ' ColorDialog custom colors are packed as 0x00BBGGRR. For example, R=18, G=52,
                ' B=86 gives (86<<16) Or (52<<8) Or 18 = &H563412. Shifts bind tighter than Or.
                colorDialog.CustomColors = New Integer() {CInt(selectedItem.ForeColor.B) << 16 Or CInt(selectedItem.ForeColor.G) << 8 Or selectedItem.ForeColor.R}
            End If
            colorDialog.Color = selectedItem.ForeColor
            If colorDialog.ShowDialog() = DialogResult.OK Then
                selectedItem.ForeColor = colorDialog.Color
                ' Cancel is enabled only while some row differs from its stored color.
                btnCancel.Enabled = HasChanged()
            End If
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveColors()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK  ' Tell Act! this form was closed with the OK button
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel  ' Tell Act! this form was closed with the Cancel button
    End Sub

    Private Sub ListView1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Resize
        ' Keeps the single column just under the list width, e.g. a 300-pixel list gives a
        ' 276-pixel column. Load calls this with Nothing arguments.
        ListView1.Columns.Item(0).Width = ListView1.Width - 24
    End Sub

    Private Sub frmInterface_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.FORMWIDTH, Me.Width, ApplicationSettings.Location.File)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.FORMHEIGHT, Me.Height, ApplicationSettings.Location.File)
    End Sub
    ''' <summary>
    ''' Returns True at the first row whose color differs by ARGB from dicColors. A row with no
    ''' stored entry counts as changed unless it is black.
    ''' </summary>
    Private Function HasChanged() As Boolean
        For Each lvi As ListViewItem In ListView1.Items
            If dicColors.ContainsKey(lvi.Text) Then
                If dicColors(lvi.Text).ToArgb <> lvi.ForeColor.ToArgb Then Return True
            Else
                If lvi.ForeColor.ToArgb <> System.Drawing.Color.Black.ToArgb Then Return True
            End If
        Next
        Return False
    End Function
    Private Sub SaveColors()
        ' Items that share the same text, such as two users with one display name, keep the last
        ' color listed.
        dicColors.Clear()

        ' dicColors is replaced completely by what the list shows, so removed or missing keys
        ' disappear.
        For Each lvi As ListViewItem In ListView1.Items
            dicColors(lvi.Text) = lvi.ForeColor
        Next

        ' The whole section named after the current type is cleared before rewriting, so only the
        ' rows shown now are saved.
        ini.DeleteSection(currentColorCodeType.ToString)

        Select Case currentColorCodeType
            Case ColorCodeTypeEnum.Activity_Type
                For Each dicItem As KeyValuePair(Of String, System.Drawing.Color) In dicColors
                    Dim atItem As ActivityType = ACTAPPL.ActFramework.Activities.GetActivityType(dicItem.Key)
                    ' Keys are activity type Ids and values are HTML colors, a known name or
                    ' "#RRGGBB". A name that no longer resolves is skipped.
                    If atItem IsNot Nothing Then ini.SetKeyValue(currentColorCodeType.ToString, atItem.ActivityTypeId.ToString, System.Drawing.ColorTranslator.ToHtml(dicItem.Value))
                Next
            Case ColorCodeTypeEnum.Priority
                For Each dicItem As KeyValuePair(Of String, System.Drawing.Color) In dicColors
                    Dim apItem As ActivityPriority = ACTAPPL.ActFramework.Activities.GetActivityPriority(dicItem.Key)
                    If apItem IsNot Nothing Then ini.SetKeyValue(currentColorCodeType.ToString, apItem.Id.ToString, System.Drawing.ColorTranslator.ToHtml(dicItem.Value))
                Next
            Case ColorCodeTypeEnum.User
                ' The section "Users" is cleared as well as "User", and entries are written to
                ' "User".
                ini.DeleteSection("Users")
                For Each dicItem As KeyValuePair(Of String, System.Drawing.Color) In dicColors
                    Dim uItem As Act.Framework.Users.User = GetUserByDisplayName(dicItem.Key)
                    If uItem IsNot Nothing Then ini.SetKeyValue(currentColorCodeType.ToString, uItem.ID.ToString, System.Drawing.ColorTranslator.ToHtml(dicItem.Value))
                Next
        End Select
        ' After saving, the rows match dicColors again, so there is nothing left to cancel.
        btnCancel.Enabled = False
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        ApplyDefaultPriorityColors()
    End Sub

    Private Sub ApplyDefaultPriorityColors()
        For Each lvi As ListViewItem In ListView1.Items
            Dim apItem As ActivityPriority = ACTAPPL.ActFramework.Activities.GetActivityPriority(lvi.Text)
            ' Unlike LoadDataInList, the default color is chosen by the priority's Id, which is
            ' looked up from the row text.
            lvi.ForeColor = Drawing.Color.FromArgb(DEFAULT_PRIORITY_COLORS(apItem.Id))
        Next
    End Sub


End Class
