' Lets the user type or import a list of e-mail addresses, looks up the contacts whose addresses
' match, and makes those contacts the application's current contact list in the list view. A
' USEOLE setting picks one of two query paths: a direct SQL query on TBL_EMAIL or an OLE DB query
' on CONTACT. Both paths turn the text box into a quoted IN list in the same way. Both return an
' array of contact Guids, or Nothing when no row matched or an error stopped them before the first
' row. Window size and state are saved per user on closing and restored on load.
Imports System.Text.RegularExpressions
Imports Act.Shared
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups

Public Class frmInterface

    Private Sub frmInterface_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Width and height are stored even when the form is maximized, so they hold the maximized
        ' size in that case.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.WIDTH, Me.Width, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.HEIGHT, Me.Height, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.WINDOWSTATE, Me.WindowState, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub


    Private Sub frmInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When the saved state is Maximized, the saved width and height are not applied, and the
        ' form is simply maximized.
        If ThisAddon.ApplicationSettings.GetSetting(AppSettings.WINDOWSTATE, Fenmelix.ACTExpo.ApplicationSettings.Location.User) = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.Width = ThisAddon.ApplicationSettings.GetSetting(AppSettings.WIDTH, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
            Me.Height = ThisAddon.ApplicationSettings.GetSetting(AppSettings.HEIGHT, Fenmelix.ACTExpo.ApplicationSettings.Location.User)
        End If

    End Sub

    Private Sub btnLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookup.Click

        ' Only a completely empty box is rejected; text made only of spaces passes and reaches the
        ' query.
        If txtEmails.Text = String.Empty Then
            MessageBox.Show("You need to enter at least one e-mail address!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim SrcContacts() As Guid = Nothing

        ' The setting is read again on every click, so a change made in the settings dialog takes
        ' effect on the next lookup.
        If ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.USEOLE) Then
            SrcContacts = GetContactsOLE()
        Else
            SrcContacts = GetContactsDirect()
        End If

        ' Nothing covers both "no match" and an early failure; in either case the form stays open
        ' so the list can be edited. A non-empty array becomes a ContactList and lookup source, so
        ' the list view shows exactly these contacts.
        If Not (SrcContacts Is Nothing) Then
            Dim contacts As ContactList = ACTAPPL.ActFramework.Contacts.GetContactsByID(Nothing, SrcContacts)
            Dim ls As IContactSource = ACTAPPL.ActFramework.Lookups.LookupContacts(contacts)
            ACTAPPL.ApplicationState.SetCurrentContactList(contacts, ls)
            ACTAPPL.UIContactManager.ShowListView()
        Else
            MessageBox.Show("No record found!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Function CleanInput(ByVal strIn As String) As String
        ' Replace invalid characters with empty strings.
        Try
            Return Regex.Replace(strIn, "[^\w\.@\|-]", "")
        Catch ex As System.Exception
            Return String.Empty
        End Try
    End Function

    Private Function GetContactsDirect() As Guid()
        Dim contactsTable As Guid() = Nothing
        Dim strInClause As String = txtEmails.Text.Replace(vbCrLf, "|")
        Try
            strInClause = CleanInput(strInClause)
            strInClause = "'" & strInClause.Replace("|", "','") & "'"
        Catch ex As Exception
            MessageBox.Show("Unable to parse emails. PLease check your email address list.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return contactsTable
        End Try

        Dim sqlCmd As New SqlClient.SqlCommand
        Dim act As New Fenmelix.ACTExpo.DirectAccess.ACTConnection
        Dim reader As SqlClient.SqlDataReader = Nothing

        ' The session is opened from the running application instance, and the Finally block
        ' closes it whether the query succeeds or throws.
        sqlCmd.Connection = act.StartSession(Global.Act.UI.ActApplication.Instance)
        sqlCmd.CommandText = "SELECT DISTINCT CONTACTID FROM TBL_EMAIL WHERE CONTACTID IS NOT NULL AND ADDRESS IN(" & strInClause & ")"
        Try
            reader = sqlCmd.ExecuteReader
            If reader.HasRows Then
                While reader.Read()
                    If contactsTable Is Nothing Then
                        ' The array grows by one element per row. The first row creates a
                        ' one-element array, and later rows use ReDim Preserve. If an exception
                        ' occurs, including a CONTACTID that is not a valid Guid, a message is
                        ' shown and the Guids read so far are returned.
                        ReDim contactsTable(0)
                        contactsTable(0) = New Guid(reader.Item(0).ToString)
                    Else
                        ReDim Preserve contactsTable(contactsTable.GetUpperBound(0) + 1)
                        contactsTable(contactsTable.GetUpperBound(0)) = New Guid(reader.Item(0).ToString)
                    End If
                End While
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If act IsNot Nothing Then act.CloseConexion()
        End Try

        Return contactsTable
    End Function

    Private Function GetContactsOLE() As Guid()
        Dim contactsTable As Guid() = Nothing

        '### Get the ACT OLE/DB object
        Dim readerC As OleDb.OleDbDataReader = Nothing
        Dim act As New ACTExpo.ActOLE(ACTAPPL)
        If act Is Nothing Then
            MessageBox.Show("Unable to get the OLE/DB connection!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If

        ' The query is built only when OpenConnection reports Open; otherwise the user is told and
        ' Nothing is returned.
        If act.OpenConnection = ConnectionState.Open Then
            Dim strInClause As String = txtEmails.Text.Replace(vbCrLf, "|")
            Try
                strInClause = CleanInput(strInClause)
                strInClause = "'" & strInClause.Replace("|", "','") & "'"
            Catch ex As Exception
                MessageBox.Show("Unable to parse emails. PLease check your email address list.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                act.CloseConnection()
                Return contactsTable
            End Try

            '### Use the ACT OLE/DB object to requery
            act.Command.CommandText = "SELECT DISTINCT CONTACTID FROM CONTACT WHERE [E-MAIL] IN(" & strInClause & ")"
            ' This path matches only the [E-MAIL] column of CONTACT, while the direct path
            ' searches TBL_EMAIL. If ExecuteReader throws, readerC stays Nothing, and the function
            ' returns Nothing after the message.
            Try
                readerC = act.Command.ExecuteReader
            Catch ex As Exception
                MessageBox.Show("Your e-mail list is not correctly formatted. Make sure that each e-mail is on a separate line.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            If readerC IsNot Nothing AndAlso readerC.HasRows Then
                While readerC.Read()
                    If contactsTable Is Nothing Then
                        ReDim contactsTable(0)
                        contactsTable(0) = New Guid(readerC.Item(0).ToString)
                    Else
                        ReDim Preserve contactsTable(contactsTable.GetUpperBound(0) + 1)
                        contactsTable(contactsTable.GetUpperBound(0)) = New Guid(readerC.Item(0).ToString)
                    End If
                End While
            End If
            ' The reader is closed before the connection that it reads from.
            If readerC IsNot Nothing Then readerC.Close()
            act.CloseConnection()
        Else
            MessageBox.Show("Unable to establish the OLE/DB connection!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return contactsTable
    End Function

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' FileName is cleared so the dialog opens without the previous choice. The file's lines
        ' are appended to whatever is already typed, each ending in vbNewLine (CRLF), which
        ' matches the split used by the lookups.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim objReader As System.IO.StreamReader = Nothing
            ' Errors while reading are reported, and lines read before the error are kept.
            Try
                objReader = New System.IO.StreamReader(OpenFileDialog1.FileName)
                Dim sLine As String = objReader.ReadLine
                Do Until sLine Is Nothing
                    txtEmails.Text &= sLine & vbNewLine
                    sLine = objReader.ReadLine
                Loop
            Catch ex As Exception
                MessageBox.Show(ex.Message, ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Try
                    ' Errors on close are swallowed so they do not replace the read error already
                    ' reported.
                    If objReader IsNot Nothing Then objReader.Close()
                Catch ex As System.Exception
                    'nop
                End Try
            End Try
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' The about dialog is shown modally and receives the add-in object.
        Dim frmAbout As New Fenmelix.ACTExpo.Forms.FormAboutFree(ThisAddon)
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        ' The settings dialog is modal, so the form waits until it closes.
        Dim settings As New frmSettings
        settings.ShowDialog()
    End Sub
End Class
