' A dialog that logs on to the current database, lists its users with check boxes, and returns the
' checked ones. Both input and output use the same format: each upper-cased display name is
' wrapped in pipes, e.g. "|ADMIN||SALES|". Load either shows the logon form or uses LogonFM with
' the stored credentials. LogonFM records any corrected path and password in the registry, and
' Closed logs off again.
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.Framework.Users
Imports Microsoft.Win32

Public Class frmSelectUsers
	Private m_AlreadySelected As String
	Public ReturnedValue As String = ""
	''' <summary>
	''' Set when logon is cancelled during Load; the close is carried out in Activated instead of
	''' inside the Load handler.
	''' </summary>
	Dim bClose As Boolean = False

	Public Sub New(ByVal Alreadyselected As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		m_AlreadySelected = Alreadyselected
	End Sub

	Private Sub frmSelectUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim i As Integer

		Initialize_DBData()

		' With no known path, the logon form opens with empty values; cancelling it closes the
		' dialog before any users are listed.
		If sDatabasePath = "" Then
			Dim f1 As New FormLogon("", "", "")
			Dim dRes As DialogResult = f1.ShowDialog

			If dRes = DialogResult.Cancel Then
				bClose = True
				Exit Sub
			End If
		Else
			If LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassword) = False Then
				MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				' The dialog stays open with an empty list.
				Exit Sub
			End If
		End If

		ListBox1.DisplayMember = "DisplayName"
		For i = 0 To ACTFM.Users.Users.GetUpperBound(0)
			ListBox1.Items.Add(ACTFM.Users.Users(i))
		Next

		Dim U As User
		For i = 0 To ListBox1.Items.Count - 1
			U = CType(ListBox1.Items(i), User)
			' The surrounding pipes keep one name from matching inside another, e.g. "|MIN|" is
			' not found in "|ADMIN|".
			If InStr(m_AlreadySelected, "|" & UCase(U.DisplayName) & "|") > 0 Then
				ListBox1.SetItemChecked(i, True)
			End If
		Next
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' With nothing checked, ReturnedValue stays empty but the result is still OK.
		If ListBox1.CheckedItems.Count > 0 Then
			Dim i As Integer

			For i = 0 To ListBox1.CheckedItems.Count - 1
				Dim U As User = CType(ListBox1.CheckedItems.Item(i), User)
				ReturnedValue = ReturnedValue & "|" & UCase(U.DisplayName) & "|"
			Next
		End If
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	''' <summary>
	''' When the stored credentials fail, the logon form is shown prefilled. On OK, the path is
	''' registered under DBs, reusing its position or taking the next one. The user's encrypted
	''' password and the chosen database path are stored under DB&lt;index&gt;. When Bug is set, the
	''' missing stored path is registered rather than DBPath. The result is whatever logon state the
	''' framework reports afterwards.
	''' </summary>
	Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
		Dim sOldDBName As String = DBName.Fullname
		Try
			ACTFM.LogOn(DBPath, User, Password)
		Catch ex As Exception
			Dim fLOGON As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
			If fLOGON.ShowDialog = DialogResult.OK Then
				Dim index As Integer
				DBName = New FileInfoExt(fLOGON.ReturnedDB)

				If Not Key Is Nothing Then Key.Close()
				Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
				If Bug Then
					index = CInt(GetDatabaseIndex(sOldDBName))
					If index = -1 Then
						index = GetNextIndex()
					End If
					Key.SetValue(CStr(index), sOldDBName)
					sDatabasePath = sOldDBName
				Else
					index = CInt(GetDatabaseIndex(DBPath))
					If index = -1 Then
						index = GetNextIndex()
					End If
					Key.SetValue(CStr(index), DBPath)
				End If

				If Not Key Is Nothing Then Key.Close()
				Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(index))
				Key.SetValue(User, Crypto.EncryptString(fLOGON.ReturnedPassword))
				Key.SetValue("TruePath", fLOGON.ReturnedDB)
			End If

		End Try

		Return ACTFM.IsLoggedOn
	End Function

	Private Sub frmSelectUsers_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		If bClose Then
			Me.Close()
		End If
	End Sub

	''' <summary>
	''' Ends the session opened in Load, so each dialog instance logs on and off once.
	''' </summary>
	Private Sub frmSelectUsers_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		If ACTFM.IsLoggedOn Then
			ACTFM.LogOff()
		End If
	End Sub
End Class
