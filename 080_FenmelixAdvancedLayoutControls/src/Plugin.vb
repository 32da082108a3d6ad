' Connects this add-in to the host application's logon events. After logon, the module registers
' global exception handlers and writes the current user's logon, display name, role, database
' path, template path and serial under a per-user registry key. Before logoff, that user data is
' deleted again. The module's fields hold the shared application object, names and registry key.
Imports Microsoft
Imports Act.Framework
Imports Act.UI
Imports Microsoft.Win32

Public Class Plugin
	Implements Act.UI.IPlugin

	Private ACTAPP As ActApplication

	Public Sub OnLoad(ByVal App As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

		Try
			ACTAPP = App

			AddHandler ACTAPP.AfterLogon, AddressOf ACTAPP_AfterLogon
			AddHandler ACTAPP.BeforeLogoff, AddressOf ACTAPP_BeforeLogoff

		Catch ex As Exception

			' If subscribing fails, only a message box appears and no logon handlers are attached.
			MessageBox.Show(ex.Message, "Error on OnLoad")

		End Try

	End Sub

	Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

	End Sub

	Public Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)

		Initialize()
		LaunchIt(ACTAPP)

	End Sub

	Public Sub ACTAPP_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)

	End Sub

	Public Sub ACTAPP_BeforeLogoff(ByVal Sender As Object, ByVal e As EventArgs)

		Key = Registry.CurrentUser.CreateSubKey(cAppKey)
		' False means no exception is raised when the "Current" subkey does not exist.
		Key.DeleteSubKey("Current", False) 'remove user specific data

	End Sub

End Class

''' <summary>
''' Global module with application initialization and some public fields
''' </summary>
Module Module1

	Public cAppName As String = "Advanced Layout Tools"
	Public cAppVersion As String = "5.5.1"
	Public cSoftwareCode As String = "ALC"
	Public cTrialDays As Integer = 21
	Public cAppKey As String = "Software\Fenmelix\" & cAppName

	Public ACTAPP As ActApplication
	Public ex As Exception
	Public Key As RegistryKey

	''' <summary>
	''' Registers the global exception handlers
	''' </summary>
	Sub Initialize()

		AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
		AddHandler Application.ThreadException, AddressOf GlobalExceptionControl

	End Sub


	''' <summary>
	''' Stores the logged in user's information in the registry
	''' </summary>
	Sub LaunchIt(ByVal ACTAPPL As ActApplication)

		ACTAPP = ACTAPPL

		'Register the user Name and Role

		Key = Registry.CurrentUser.CreateSubKey(cAppKey)
		' The first call makes sure the parent key exists. Key then points at the "Current"
		' subkey, where all the values below are written.
		Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Current")

		Key.SetValue("User", ACTAPP.ActFramework.CurrentUser.UserLogOn)
		Key.SetValue("UserDisplayName", ACTAPP.ActFramework.CurrentUser.DisplayName)
		' Logon and role are stored a second time in encrypted form.
		Key.SetValue("UserN", Crypto.EncryptString(ACTAPP.ActFramework.CurrentUser.UserLogOn))
		Key.SetValue("UserR", Crypto.EncryptString(ACTAPP.ActFramework.CurrentUser.Role.Name))

		Key.SetValue("DBPath", ACTAPP.PADFileToOpen)
		Dim Workgroup As SupplementalFiles.Workgroup = ACTAPP.ActFramework.SupplementalFileManager.Workgroup
		Key.SetValue("TemplatesPath", Workgroup.GetTypePath(SupplementalFiles.SupplementalType.Template, True))

		'register Serial
		Dim AppObject As Object = ACTAPP
		' Read through an Object variable, so this member is found at run time.
		Dim Serial As String = AppObject.ActFramework.LicenseManager.SerialNumber
		' With no serial the method stops here, and the user values already written stay in place.
		If Serial Is Nothing Then
			Return
		Else
			Key.SetValue("Serial", Serial.ToUpper)
			' Serial "AB-CD" gives parts "AB" and "CD", stored encrypted under encrypted names "0"
			' and "1". The parts keep their original case, unlike the upper-cased Serial value.
			Dim Serial_number As String() = Split(Serial, "-")
			For i As Integer = 0 To Serial_number.GetUpperBound(0)
				Key.SetValue(Crypto.EncryptString(CStr(i)), Crypto.EncryptString(Serial_number(i)))
			Next
		End If

	End Sub

	Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)

		Dim ex As Exception = CType(e.ExceptionObject, Exception)
		' Only exceptions whose full text contains this word, compared case-insensitively, open
		' the error window; all others pass without one.
		If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
			Dim Form As New FormError(cAppName, cAppVersion, "Unhandled Exception" & vbCr & ex.ToString)
			Form.ShowDialog()
		End If

	End Sub

	''' <summary>
	''' Receives exceptions raised on Windows Forms UI threads.
	''' </summary>
	Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As Threading.ThreadExceptionEventArgs)

		Dim ex As Exception = t.Exception
		If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
			Dim Form As New FormError(cAppName, cAppVersion, "Global Exception" & vbCr & ex.ToString)
			Form.ShowDialog()
		End If

	End Sub

	''' <summary>
	''' Shows any exception given to it, with no text filter.
	''' </summary>
	Sub Report_Error(ByVal ex As Exception)
		Dim Form As New FormError(cAppName, cAppVersion, ex.ToString)
		Form.ShowDialog()
	End Sub

End Module
