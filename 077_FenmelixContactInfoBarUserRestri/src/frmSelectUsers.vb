' Lets the user pick non-administrator users of the ACT database and returns them as one string.
' On load it restores the saved database credentials and logs on, prompting when needed. It then
' lists users whose role is not Administrator and preselects any whose upper-cased logon appears
' in the constructor's string. OK builds ReturnedValue in the same "|NAME|" format, so the result
' can be passed back in next time. A cancelled logon prompt sets bClose, and the Activated handler
' then closes the form.
Imports Microsoft.Win32

Partial Public Class frmSelectUsers

    ''' <summary>
    ''' Previously chosen users, as "|LOGON|" segments with upper-case logons.
    ''' </summary>
    Private m_AlreadySelected As String
    Public ReturnedValue As String = ""
    Private bClose As Boolean = False

    Public Sub New(ByVal Alreadyselected As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        m_AlreadySelected = Alreadyselected

    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult, so ShowDialog reports Cancel and ReturnedValue stays
    ''' empty.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

        Exit Sub
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim I As Integer

        If ListBox1.SelectedItems.Count > 0 Then
            For I = 0 To ListBox1.SelectedItems.Count - 1
                ' Each logon becomes "|NAME|"; for example, users ann and bob give "|ANN||BOB|".
                ' The pipes on both sides let InStr match whole names.
                ReturnedValue &= "|" & UCase(ListBox1.SelectedItems(I).UserLogon) & "|"
            Next
        End If

        ' This runs even with nothing selected, returning OK with an empty string.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmSelectUsers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim I As Integer
        Dim DBLogon As FormLogon

        Initialize_DBData()

        If sDatabasePath = "" Then

            DBLogon = New FormLogon("", "", "")

            ' Load only sets bClose here; the form is closed later from the Activated handler.
            If DBLogon.ShowDialog = DialogResult.Cancel Then
                bClose = True
                Exit Sub
            End If

        Else
            ' If logon fails, the form stays open but the user list is not filled.
            If LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) = False Then
                MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        ListBox1.DisplayMember = "UserLogon"

        For I = 0 To ACTFM.Users.Users.GetUpperBound(0)
            ' Users whose role text is exactly "Administrator" are left out of the list.
            If ACTFM.Users.Users(I).Role.ToString <> "Administrator" Then
                ListBox1.Items.Add(ACTFM.Users.Users(I))
            End If
        Next

        For I = 0 To ListBox1.Items.Count - 1
            ' Searching for the full "|NAME|" token means "ANN" does not match "|ANNA|".
            If InStr(m_AlreadySelected, "|" & UCase(ListBox1.Items(I).UserLogon) & "|") > 0 Then
                ListBox1.SetSelected(I, True)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Follows the same steps as Module1.LogonFM. This form calls this private copy, which also
    ''' closes Key after writing the "DBn" subkey.
    ''' </summary>
    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean

        Dim DBFullName As String

        DBFullName = DBName.Fullname

        Try
            ACTFM.LogOn(DBPath, User, Password)

        Catch ex As Exception

            Dim LogonForm As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            Dim Index As Integer

            If LogonForm.ShowDialog = DialogResult.OK Then

                DBName = New FileInfoExt(LogonForm.ReturnedDB)

                'REM Plugin Specific
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
                'REM End

                If Bug = True Then

                    Index = CInt(GetDatabaseIndex(DBFullName))

                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If

                    Key.SetValue(CStr(Index), DBFullName)
                    sDatabasePath = DBFullName

                Else

                    Index = CInt(GetDatabaseIndex(DBPath))

                    If Index = -1 Then
                        Index = GetNextIndex()
                    End If

                    Key.SetValue(CStr(Index), DBPath)
                End If

                Key.Close()

                'REM Plugin Specific
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                'REM End

                Key.SetValue(User, Crypto.EncryptString(LogonForm.ReturnedPassword))

                Key.SetValue("TruePath", LogonForm.ReturnedDB)
                Key.Close()

            End If

        End Try
        Return ACTFM.IsLoggedOn
    End Function

    ''' <summary>
    ''' Completes the close requested in Load when the logon prompt was cancelled.
    ''' </summary>
    Private Sub frmSelectUsers_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If bClose = True Then
            Me.Close()
        End If

    End Sub
End Class
