' Collects an Act database path and username, saves them to the registry key that DatabaseLogon
' reads, and uses the typed password to test an administrator logon before opening frmPB. Load
' fills the shared prog, log and key values and tries to load Settings.ini from the data folder.
' OK stays disabled until a settings file has been loaded, either at startup or through the menu.
' OK saves the fields, calls TestLogon without logging off so the session stays open, and turns
' each result into a message. On success it refuses subscriber databases, shows frmPB modally,
' then logs off and closes.
Imports Act.Framework
Imports Microsoft.Win32
Imports System.IO
Imports Fenmelix

Public Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' prog, log and key are shared values used elsewhere, and DatabaseLogon reads key, so this
        ' handler must run before any logon is attempted.
        prog = New Fenmelix.ACTExpo.FenmelixAddon("MailChimp Table Manager III", 0, Fenmelix.ACTExpo.FenmelixAddon.ActVersion.Act17, "", "")
        log = New TraceLog(prog, "Log.txt", True)
        ' CreateSubKey opens the key for writing and creates it if it is absent, so the SetValue
        ' calls here and in SaveToRegistry can write to it.
        key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\MailChimp Table Manager III")
        key.SetValue("AppLocation", Reflection.Assembly.GetExecutingAssembly.Location)
        Dim inifile As String = Path.Combine(prog.DataFolder, "Settings.ini")

        Dim inf As New FileInfo(inifile)
        If inf.Exists Then
            ini = New IniFile(inf.FullName)
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False

        End If


        ' GetValue returns Nothing for a value that was never saved, which leaves the text box
        ' empty.
        Me.txtDBPath.Text = key.GetValue("DBPath")
        Me.txtUsername.Text = key.GetValue("Username")
        ' Focus goes to the first thing still needed: Browse if there is no path, the username if
        ' only the path is known, and the password when both are filled in.
        If Me.txtDBPath.Text <> String.Empty Then
            Me.txtDBPath.SelectionStart = Me.txtDBPath.Text.Length
            If Me.txtUsername.Text <> String.Empty Then
                Me.txtPassword.Select()
            Else
                Me.txtUsername.Select()
            End If

        Else
            Me.btnBrowse.Select()
        End If


    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel still stores whatever path and username are typed, even empty ones, because
            ' it bypasses the checks in SaveSettings.
            SaveToRegistry()

            If ActFM IsNot Nothing Then
                Try
                    ActFM.LogOff()
                Catch ex As Exception

                End Try
                ' Clearing ActFM makes the next Logon call create a new framework instead of
                ' reusing this one.
                ActFM = Nothing
            End If
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Function SaveSettings() As Boolean
        ' The checks use trimmed text, but SaveToRegistry stores the text as typed, spaces
        ' included.
        If Me.txtDBPath.Text.Trim = String.Empty Then
            MessageBox.Show("You need to select a database!", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtDBPath.Focus()
            Return False
        End If
        If Me.txtUsername.Text.Trim = String.Empty Then
            MessageBox.Show("You need to enter a username!", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtUsername.Focus()
            Return False
        End If
        SaveToRegistry()
        Return True
    End Function

    Private Sub SaveToRegistry()

        key.SetValue("DBPath", Me.txtDBPath.Text)
        key.SetValue("Username", Me.txtUsername.Text)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Me.dlgOpen.Filter = "ACT! Database (*.PAD)|*.pad"
        Me.dlgOpen.CheckFileExists = True
        If Me.dlgOpen.ShowDialog() = DialogResult.OK Then
            Me.txtDBPath.Text = Me.dlgOpen.FileName
        End If

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Cursor = Cursors.WaitCursor
        If Not SaveSettings() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Passing False keeps the session open, so the Ok branch can inspect ActDatabase and frmPB
        ' can use ActFM. The FailedNotAdmin, FailedSync and DatabaseNeedsUpdating branches log off
        ' themselves.
        Select Case DatabaseLogon.TestLogon(Me.txtPassword.Text, False)
            Case DatabaseLogon.LogonEnum.Failed
                Me.Cursor = Cursors.Default
                MessageBox.Show("Logon unsuccessful!", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case DatabaseLogon.LogonEnum.FailedLocked
                Me.Cursor = Cursors.Default
                MessageBox.Show("The database is currently locked. Please try again later!", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case DatabaseLogon.LogonEnum.FailedNotAdmin
                Me.Cursor = Cursors.Default
                MessageBox.Show("The logon information entered is not for a user with admin rights!", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If ActFM IsNot Nothing Then ActFM.LogOff()
            Case DatabaseLogon.LogonEnum.WrongActVersion
                Me.Cursor = Cursors.Default
                MessageBox.Show("Wrong version of Act!. This program was designed for Act! 2013 and up.", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case DatabaseLogon.LogonEnum.FailedSync
                'must log off this person

                Me.Cursor = Cursors.Default
                MessageBox.Show("This database is a remote database. Its structure can't be modified. You'll have to run this program on the master database, then the changes will be propagated through synchronization.", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If ActFM IsNot Nothing Then ActFM.LogOff()
            Case DatabaseLogon.LogonEnum.DatabaseNeedsUpdating
                Me.Cursor = Cursors.Default
                MessageBox.Show("This database needs to be updated.", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If ActFM IsNot Nothing Then ActFM.LogOff()
            Case DatabaseLogon.LogonEnum.Ok
                If ActFM IsNot Nothing Then
                    ' A logon can succeed on a subscriber database, so this case is checked only
                    ' after logging on. It gets the same refusal as FailedSync.
                    If ActFM.ActDatabase.IsSubscriber Then
                        MessageBox.Show("This database is a remote database. Its structure can't be modified. You'll have to run this program on the master database, then the changes will be propagated through synchronization.", prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ActFM.LogOff()
                        Exit Sub
                    End If
                End If

                Dim fmsu As New frmPB

                ' ShowDialog blocks until frmPB closes, so the logoff below runs only after that
                ' form has finished with the session.
                Call fmsu.ShowDialog()
                If ActFM IsNot Nothing Then
                    ActFM.LogOff()
                    ActFM = Nothing
                End If
                Me.Close()

        End Select
    End Sub


    Private Sub LoadSettingsFileToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LoadSettingsFileToolStripMenuItem.Click
        dlgOpen.Filter = "Settings file (*.ini)|*.ini"
        dlgOpen.CheckFileExists = True
        ' The dialog opens in the folder that holds the log file.
        dlgOpen.InitialDirectory = New FileInfo(log.FileName).DirectoryName
        Dim dr As DialogResult = dlgOpen.ShowDialog()
        If dr = Windows.Forms.DialogResult.OK Then
            ' The chosen file replaces any settings loaded at startup and enables OK.
            ini = New IniFile(dlgOpen.FileName)
            btnOK.Enabled = True
        End If
    End Sub
End Class
