''' <summary>
''' Sorts a typed registration string into a numeric serial, a transaction code or an invalid code,
''' and sends transaction codes to online registration. The constructor stores the upper-cased
''' input, the addon's comma-separated update codes and names, and the username with spaces turned
''' to plus signs. GetTypedNumberStatus checks the first dash group against the update codes and may
''' set _AppName, which GoToRegPage then uses as the dialog caption.
''' </summary>
Public Class TypedRegCode
    Private _TypedNumber As String
    Private _UpdateCode, _AppName, _Username As String


    Sub New(ByVal TypedNumber As String)
        _UpdateCode = CStr(Plugin.ThisAddon.UpdateCode)
        _TypedNumber = TypedNumber.ToUpper
        _AppName = Plugin.ThisAddon.Name
        _Username = Plugin.ThisAddon.RegistrationInfo.Username.Replace(" ", "+")
    End Sub

    Enum TypedNumberStatus
        LooksSerial
        TransactionCode
        InvalidTransactionCode
    End Enum

    Function GetTypedNumberStatus() As TypedNumberStatus
        If IsNumeric(_TypedNumber) Then
            Return TypedNumberStatus.LooksSerial
        Else
            Dim strNum As String = _TypedNumber.Replace("-", "")
            ' Exactly three dashes are required, so "AB-12-34-56" (11 characters, 8 without
            ' dashes) passes.
            If strNum.Length + 3 = _TypedNumber.Length Then
                Dim ArSplittedTypedNumber() As String = _TypedNumber.Split("-")
                Dim ArCodes() As String = _UpdateCode.Split(",")
                Dim ArApps() As String = _AppName.Split(",")
                For i As Integer = 0 To ArCodes.GetUpperBound(0)
                    If ArSplittedTypedNumber(0) = ArCodes(i) Then
                        ' Code and name lists are matched by position, so both comma lists must be
                        ' in the same order.
                        _AppName = ArApps(i)
                        Return TypedNumberStatus.TransactionCode
                    End If
                Next
                ' This is a looser fallback that accepts the first group when it appears anywhere
                ' within the update code string, even as a partial match.
                If _UpdateCode.IndexOf(ArSplittedTypedNumber(0)) > -1 Then
                    Return TypedNumberStatus.TransactionCode
                End If
            End If
            Return TypedNumberStatus.InvalidTransactionCode
        End If
    End Function

    Sub GoToRegPage()
        If MessageBox.Show("The code you entered is a transaction code. You need to register online to get the final registration number that will unlock the trial version. Do you want to register now?", _AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

            ' Reads four dash groups, which only a code that passed the three-dash check is sure
            ' to have.
            Dim Url As String = "http://www.vendors.example/addons/register.php?username=" & _Username _
            & "&code1=" & _TypedNumber.Split("-")(0) _
            & "&code2=" & _TypedNumber.Split("-")(1) _
            & "&code3=" & _TypedNumber.Split("-")(2) _
            & "&code4=" & _TypedNumber.Split("-")(3)


            Try
                Process.Start(Url)

            Catch ex As Exception
                MessageBox.Show("Please go to http://www.vendors.example/addons/register.php and register manually", "No application found to open urls")
            End Try
        End If
    End Sub
End Class
