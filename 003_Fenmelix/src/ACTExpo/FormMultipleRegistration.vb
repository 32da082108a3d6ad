' Lets the user enter a registration code for each Act! user login and saves the codes that pass
' validation. Load fills lvwUsers with one row per login, taking codes from Registration.dat in
' the add-on's data folder. Editing works by laying txtFloating over the code cell of the clicked
' row. Whenever that box is hidden, its text is copied back into the row. On OK every non-empty
' code is checked with RegByRegistryCode.GetRegistrationInfo, and valid codes are written to the
' ini object. After DialogResult OK the caller can read the current user's accepted code from
' CurrentUserCode.
Imports System.Text
Imports Fenmelix.ACTExpo.Files
Imports Act.UI

Namespace ACTExpo
Public Class FormMultipleRegistration

    Inherits System.Windows.Forms.Form

    Private _ACTAPPL As ActApplication
    Private _Addon As FenmelixAddon
    ''' <summary>
    ''' Set only when the current user's code passes validation in btnOK_Click; otherwise it keeps
    ''' whatever value it had.
    ''' </summary>
    Friend CurrentUserCode As String
    ''' <summary>
    ''' Index of the editable code column. Column 0 holds the login, so MouseUp adds up the widths
    ''' of the columns before this one to find where the editor starts.
    ''' </summary>
    Private cColumnWithCombo As Integer = 1
    ''' <summary>
    ''' Row under edit, set by lvwUsers_MouseUp and read when the editor is hidden. Inside Load it
    ''' is shadowed by a local with the same name.
    ''' </summary>
    Private lvItem As ListViewItem
    ''' <summary>
    ''' Created in Load even when the file is absent, because btnOK_Click writes accepted codes to
    ''' it.
    ''' </summary>
    Private ini As OldIniFile

    ''' <summary>
    ''' Initialise a New Instance Of the Form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ACTAPPL As ActApplication, Addon As FenmelixAddon)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ACTAPPL = ACTAPPL
        _Addon = Addon

    End Sub

    Private Sub FormMultipleRegistration_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' The list's items are read back below as Act.Framework.Users.User objects.
        lstUsers.Populate(_ACTAPPL)

        Dim fi As New System.IO.FileInfo(_Addon.DataFolder & "\Registration.dat")

        ini = New OldIniFile(fi.FullName)

        Dim I As Integer

        For I = 0 To lstUsers.Items.Count - 1

            Dim u As Act.Framework.Users.User = lstUsers.Items.Item(I)

            Dim lvItem As New ListViewItem(u.UserLogOn)

            ' With no file, every row still gets an empty second subitem, so SubItems.Item(1)
            ' exists for btnOK_Click and btnCopyUsers_Click.
            If fi.Exists = True Then

                lvItem.SubItems.Add(ini.GetKeyValue("Registration", u.UserLogOn, ""))

            Else

                lvItem.SubItems.Add("")

            End If

            lvwUsers.Items.Add(lvItem)

        Next I

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        Dim l As New List(Of MultiRegistrationCodes)

        For I As Integer = 0 To lvwUsers.Items.Count - 1

            Dim i1 As ListViewItem = lvwUsers.Items(I)

            ' Rows with an empty code are neither validated nor written, so clearing a code leaves
            ' any earlier entry in the ini untouched.
            If Not i1.SubItems.Item(1).Text = String.Empty Then

                Dim User As String = i1.SubItems.Item(0).Text
                Dim Code As String = i1.SubItems.Item(1).Text

                Dim r As Registration.RegistrationInfo = Registration.RegByRegistryCode.GetRegistrationInfo(_Addon, _ACTAPPL, User, Code, False)

                ' The current user's result is pushed to the add-on before the validity check, so
                ' an invalid code still replaces the add-on's registration information.
                If User = _ACTAPPL.ActFramework.CurrentUser.UserLogOn Then

                    Me._Addon.Registration.Information = r
                    Me._Addon.Registration.RegCode = Code

                End If

                ' Only RegisteredByCode counts as valid. An invalid code shows a message and is
                ' skipped, but the remaining rows are still processed and the dialog still closes
                ' with OK.
                If Not r.Type = Registration.RegistrationInfo.RegistrationType.RegisteredByCode Then

                    If Not r.OldUsernameStillActive = String.Empty Then

                        MessageBox.Show("The following code is invalid: " & vbNewLine & vbNewLine & User & ": " & Code & _
                                        vbNewLine & vbNewLine & "Cause: " & r.OldUsernameStillActive & " need to be deactivated.", _
                                        "Multi-user Registration")

                    Else

                        MessageBox.Show("This following code is invalid: " & vbNewLine & vbNewLine & User & ": " & Code, _
                                        "Multi-user Registration")

                    End If
                Else

                    Dim MRC As New MultiRegistrationCodes

                    MRC.User = i1.SubItems.Item(0).Text
                    MRC.Code = i1.SubItems.Item(1).Text

                    l.Add(MRC)

                End If
            End If

        Next

        ' Writes happen only after every row has been checked, so all messages appear before
        ' anything is stored.
        For Each mrc As MultiRegistrationCodes In l

            ini.SetKeyValue("Registration", mrc.User, mrc.Code)

            If mrc.User = _ACTAPPL.ActFramework.CurrentUser.UserLogOn Then

                Me.CurrentUserCode = mrc.Code

            End If

        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCopyUsers_Click(sender As System.Object, e As System.EventArgs) Handles btnCopyUsers.Click

        Dim s As New StringBuilder

        For Each lvi As ListViewItem In lvwUsers.Items

            ' Produces one "login=code" line per row, with the code blank when none is entered.
            s.Append(lvi.SubItems.Item(0).Text & "=" & lvi.SubItems.Item(1).Text).AppendLine()

        Next

        Clipboard.SetText(s.ToString)

    End Sub

    Private Sub txtFloating_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFloating.KeyPress

        ' Escape first puts the row's current text back into the box and then hides it, so the
        ' VisibleChanged write-back restores the old value and the edit is discarded. Enter just
        ' hides the box, which commits the typed text.
        Select Case e.KeyChar

            Case Convert.ToChar(Keys.Escape)

                txtFloating.Text = lvItem.SubItems.Item(cColumnWithCombo).Text
                txtFloating.Visible = False

            Case Convert.ToChar(Keys.Enter)

                GoTo DO_GETLASTCOL

        End Select

        Exit Sub

DO_GETLASTCOL:

        txtFloating.Visible = False

    End Sub

    Private Sub lvwUsers_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwUsers.MouseUp

        Dim i As Integer
        Dim dWidth As Integer

        For i = 0 To cColumnWithCombo - 1
            dWidth = dWidth + lvwUsers.Columns(i).Width
        Next i

        ' Clicks left of the code column are ignored. For example, if column 0 is 120 wide, dWidth
        ' is 120 and a click at X = 80 exits here.
        If e.X < dWidth Then Exit Sub

        lvItem = lvwUsers.GetItemAt(e.X, e.Y)

        If lvItem IsNot Nothing Then

            Dim rct As Rectangle = lvItem.Bounds
            Dim rctFloating As New Rectangle(dWidth, rct.Y, lvwUsers.Columns(cColumnWithCombo).Width, rct.Height)

            If rctFloating.Left + lvwUsers.Columns(cColumnWithCombo).Width < 0 Then Exit Sub

            If rctFloating.Left < 0 Then

                If rctFloating.Left + lvwUsers.Columns(cColumnWithCombo).Width > lvwUsers.Width Then

                    rctFloating.Width = lvwUsers.Width
                    rctFloating.X = 0

                Else

                    rctFloating.Width = lvwUsers.Columns(cColumnWithCombo).Width + rctFloating.Left
                    rctFloating.X = dWidth

                End If
            Else

                ' Clips the editor to the control's right edge. Example: control width 300, dWidth
                ' 120, column width 250 gives 370 > 300, so Width becomes 250 + (300 - 120 - 250)
                ' = 180.
                If dWidth + lvwUsers.Columns(cColumnWithCombo).Width > lvwUsers.Width Then

                    rctFloating.Width = lvwUsers.Columns(cColumnWithCombo).Width + (lvwUsers.Width - dWidth - lvwUsers.Columns(cColumnWithCombo).Width)

                End If
            End If

            ' The text box sits on the form, not inside the list, so the list's Top and Left are
            ' added to move from list coordinates to form coordinates. The small insets keep the
            ' box inside the cell.
            rctFloating.Y = rctFloating.Y + lvwUsers.Top + 3
            rctFloating.X = rctFloating.X + lvwUsers.Left + 5
            rctFloating.Width = rctFloating.Width - 4
            rctFloating.Height = rctFloating.Height - 3

            txtFloating.Bounds = rctFloating

            ' If the row has no code subitem, the editor starts empty instead of throwing.
            Try

                txtFloating.Text = lvItem.SubItems.Item(cColumnWithCombo).Text
                txtFloating.Text = Trim(txtFloating.Text)

            Catch ex As Exception

                txtFloating.Text = ""

            End Try

            txtFloating.Visible = True
            txtFloating.BringToFront()
            ' Focus is needed so that clicking elsewhere raises Leave, which hides the box and
            ' commits the edit.
            txtFloating.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Hiding the box triggers txtFloating_VisibleChanged, which commits the text to the row under
    ''' edit.
    ''' </summary>
    Private Sub lvwUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwUsers.Click
        txtFloating.Visible = False
    End Sub

    Private Sub lvwUsers_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwUsers.ColumnClick
        txtFloating.Visible = False
    End Sub

    Private Sub txtFloating_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFloating.Leave
        txtFloating.Visible = False
    End Sub

    Private Sub txtFloating_VisibleChanged(sender As Object, e As System.EventArgs) Handles txtFloating.VisibleChanged

        ' Runs on every hide, including Escape, Enter, Leave and clicks on the list or its
        ' headers. This is the single place where edited text reaches the row.
        If txtFloating.Visible = False Then

            If Not lvItem Is Nothing Then

                If Not lvItem.SubItems.Item(cColumnWithCombo) Is Nothing Then

                    lvItem.SubItems.Item(cColumnWithCombo).Text = txtFloating.Text

                End If

            End If

        End If

    End Sub

End Class
End Namespace
