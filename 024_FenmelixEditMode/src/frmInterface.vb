''' <summary>
''' Options dialog for the add-on. On load it sets the window title and passes the two colour
''' swatches and the double-click checkbox to Plugin.GetSettings. Clicking a swatch or toggling the
''' checkbox sets bChanged, and OK writes all three values to Plugin.DataFile only when that flag is
''' set. Menu items show the registration dialog, run an update check, or open the PDF manual.
''' </summary>
Public Class frmInterface
    Inherits Windows.Forms.Form

    Private Sub frmInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = Plugin.ThisAddon.Name
        Plugin.GetSettings(picEdit.BackColor, picLock.BackColor, chkDoubleClick.Checked)
    End Sub


    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim fAbout As FormAboutReg
        ' Registration state is read before the dialog opens, so a change made inside FormAboutReg
        ' can be detected afterwards.
        Dim bRegistered As Boolean = Plugin.ThisAddon.RegistrationInfo.Registered

        fAbout = New FormAboutReg
        If fAbout.ShowDialog() = DialogResult.OK Then
            If Not bRegistered Then
                ' Only a move from unregistered to registered records the code; users who were
                ' already registered see nothing further.
                If Plugin.ThisAddon.RegistrationInfo.Registered Then    'So , just registered
                    Plugin.ThisAddon.RegistrationInfo.RecordCode()
                Else
                    Windows.Forms.MessageBox.Show("Sorry. This is not a valid registration code!", _
                                                  Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim cu As New Common.Update(Plugin.ThisAddon.UpdateCode, "10.0", Plugin.ThisAddon.Version)

        ' Each status shows its own message, and any status not listed here falls through
        ' silently.
        Select Case cu.GetUpdateStatus
            Case Common.Update.UpdateStatus.NotFoundError
                MessageBox.Show("Unable to connect to the server. Please check again later.", "Check for update", _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Common.Update.UpdateStatus.NotConnectedError
                MessageBox.Show("Unable to connect to the server. Please check that you are connected to the Internet.", "Check for update", _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Common.Update.UpdateStatus.UpToDate
                MessageBox.Show("You already have the latest version of " + Plugin.ThisAddon.Name + ".", "Check for update", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case Common.Update.UpdateStatus.Obsolete
                If MessageBox.Show("There is a newer version of " + Plugin.ThisAddon.Name + _
                                " available from www.fenmelix.com. Do you wish to download it now?" + vbCr + _
                                "(NOTE: You can download and install later).", _
                                "v. " + cu.MostRecentVersion + " is available", MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Try
                        ' Process.Start hands the address to the system's default handler, and any
                        ' failure to launch it ends in the error box.
                        Process.Start(cu.DownloadURL)
                    Catch exc As Exception
                        MessageBox.Show("Unable to open the download page. Please try again later.", "Check for update", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
        End Select
    End Sub

    Private Sub mnuManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManual.Click
        Try
            ' A missing file and a missing PDF viewer both raise here, so one message covers both
            ' cases.
            Process.Start(Plugin.ThisAddon.PDFPath)
        Catch exc As Exception
            MessageBox.Show("Either you don't have a viewer for PDF files, like Adobe Reader, installed on your machine " & _
                              "or the user's manual is missing.", _
                              Plugin.ThisAddon.Name, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Set by a colour pick or a checkbox toggle, and checked by btnOK_Click to decide whether to
    ''' save anything.
    ''' </summary>
    Public bChanged As Boolean
    Private Sub picEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles picEdit.Click, picLock.Click
        Dim pct As PictureBox

        ' Both swatches share this handler, so the sender decides which colour is replaced;
        ' cancelling the colour dialog leaves the colour and the flag unchanged.
        pct = CType(sender, PictureBox)
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pct.BackColor = ColorDialog1.Color
            bChanged = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If bChanged Then
            ' ToArgb stores the colour, alpha included, as one signed 32-bit integer.
            Plugin.DataFile.SetKeyValue("Colors", "Edit", picEdit.BackColor.ToArgb)
            Plugin.DataFile.SetKeyValue("Colors", "Lock", picLock.BackColor.ToArgb)
            ' In VB, CInt(True) is -1 and Math.Abs turns it into 1, while False gives 0, so the
            ' stored value is 1 or 0.
            Plugin.DataFile.SetKeyValue("Command", "DoubleClick", Math.Abs(CInt(chkDoubleClick.Checked)))
        End If
        ' The result is OK even when nothing was saved, and setting it closes the form when it is
        ' shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub chkDoubleClick_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoubleClick.CheckedChanged
        bChanged = True
    End Sub
End Class
