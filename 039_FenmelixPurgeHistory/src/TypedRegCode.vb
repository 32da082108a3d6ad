Public Class TypedRegCode

	Private _TypedNumber As String
	Private _UpdateCode As String
	Private _AppName As String
	Private _Username As String

	Public Sub New(ByVal TypedNumber As String)
		MyBase.New()
		_UpdateCode = ThisAddon.UpdateCode
		' The uppercased value is both the one compared with the update codes and the one sent
		' to the registration page.
		_TypedNumber = TypedNumber.ToUpper			'Make sure transaction code is all uppercase
		_AppName = ThisAddon.Name
		_Username = ThisAddon.RegistrationInfo.Username.Replace(" ", "+")  'Replace space by "+"
	End Sub

	Public Enum TypedNumberStatus
		LooksSerial
		TransactionCode
		InvalidTransactionCode
	End Enum

	'Check if the TypedNumber matches one or another of the valid Transaction Codes
	Public Function GetTypedNumberStatus() As TypedNumberStatus
		' This check runs first, so an all-digit entry is never treated as a transaction code.
		If IsNumeric(_TypedNumber) = True Then Return TypedNumberStatus.LooksSerial

		Dim sCodeWithoutDash As String = _TypedNumber.Replace("-", "")
		' Exactly three dashes are required, which gives four segments. For example,
		' "AB12-CD34-EF56-GH78" is 19 characters long, and 16 without dashes.
		If sCodeWithoutDash.Length + 3 = _TypedNumber.Length Then
			Dim aInput() As String = _TypedNumber.Split("-")
			Dim aUpdateCode() As String = _UpdateCode.Split(",")
			Dim aAppName() As String = _AppName.Split(",")

			For i As Integer = 0 To aUpdateCode.GetUpperBound(0)				'Loop through all valid transaction codes
				If aInput(0) = aUpdateCode(i) Then								'If the typed digits matches one code
					' The name list is matched by index, so it needs at least as many entries
					' as the update code list. The single name chosen here becomes the message
					' box caption in GoToRegPage.
					_AppName = aAppName(i)										'Reset the AppName so we have only one. Now we can perform tests on the code, post to web page.
					Return TypedNumberStatus.TransactionCode
				End If
			Next

			'Another way to check for valid transaction codes
			If _UpdateCode.IndexOf(aInput(0)) > -1 Then
				Return TypedNumberStatus.TransactionCode
			End If
		End If
		Return TypedNumberStatus.InvalidTransactionCode

	End Function

	''' <summary>
	''' Call this only after GetTypedNumberStatus has returned TransactionCode, which guarantees
	''' the four dash-separated parts used for code1 to code4.
	''' </summary>
	Public Sub GoToRegPage()
		If MessageBox.Show("The code you entered is a transaction code. You need to register online to get the final registration number that will unlock the trial version. Do you want to register now?", _AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
			Dim aCodes() As String = _TypedNumber.Split("-")
			Dim sPage As String = "http://www.softdev.example/addons/register.php?username=" & _Username & "&code1=" & aCodes(0) & "&code2=" & aCodes(1) & "&code3=" & aCodes(2) & "&code4=" & aCodes(3)
			Try
				Process.Start(sPage)
			Catch ex As Exception
				MessageBox.Show("Please go to http://www.softdev.example/addons/register.php and register manually", "No application found to open urls")
			End Try
		End If
	End Sub

End Class
