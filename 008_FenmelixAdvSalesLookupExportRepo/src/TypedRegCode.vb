' Sorts a typed registration code into a numeric serial, a transaction code or an invalid code,
' and for transaction codes offers to open online registration. GetTypedNumberStatus may narrow
' _AppName to one product. GoToRegPage then uses that name as the prompt title and splits the code
' into four query fields.
Option Explicit On
Imports System.Windows.Forms

Public Class TypedRegCode
    Private _TypedNumber As String
    Private _UpdateCode As String
    Private _AppName As String
    Private _Username As String

    Public Enum TypedNumberStatus
        LooksSerial
        TransactionCode
        InvalidTransactionCode
    End Enum

    ''' <summary>
    ''' The code is uppercased before being compared with the update codes. Spaces in the username
    ''' become "+" for the query string.
    ''' </summary>
    Public Sub New(ByVal TypedNumber As String)
        _UpdateCode = CStr(Plugin.ThisAddon.UpdateCode)
        _TypedNumber = TypedNumber.ToUpper()
        _AppName = Plugin.ThisAddon.Name
        _Username = Plugin.ThisAddon.RegistrationInfo.Username.Replace(" ", "+")
    End Sub

    Public Function GetTypedNumberStatus() As TypedNumberStatus
        If IsNumeric(_TypedNumber) Then
            Return TypedNumberStatus.LooksSerial
        End If
        Dim sWithoutHyphen As String = _TypedNumber.Replace("-", "")
        ' Exactly three hyphens are required: for "AB-12-34-56" the stripped length is 9, and 9 +
        ' 3 = 12.
        If Not sWithoutHyphen.Length + 3 = _TypedNumber.Length Then
            Return TypedNumberStatus.InvalidTransactionCode
        End If
        Dim FirstTransCode() As String = _TypedNumber.Split("-"c)
        Dim UpdateTransCodes() As String = _UpdateCode.Split(","c)
        Dim UpdateAppNames() As String = _AppName.Split(","c)
        ' Update codes and add-on names are parallel comma-separated lists, so the matching index
        ' selects the product name.
        For i As Integer = 0 To UpdateTransCodes.GetUpperBound(0)
            If FirstTransCode(0) = UpdateTransCodes(i) Then
                _AppName = UpdateAppNames(i)
                Return TypedNumberStatus.TransactionCode
            End If
        Next
        ' try the "relaxed" search
        If _UpdateCode.IndexOf(FirstTransCode(0)) > -1 Then
            Return TypedNumberStatus.TransactionCode
        End If
        Return TypedNumberStatus.InvalidTransactionCode
    End Function

    Public Sub GoToRegPage()
        If MessageBox.Show("The code you entered is a transaction code. You need to register online to get the final registration number that will unlock the trial version. Do you want to register now?", _
                            _AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

            ' All four parts are read here, which the three-hyphen rule provides for a code
            ' classed as TransactionCode.
            Dim sTransactionCodes() As String = _TypedNumber.Split("-"c)
            Dim sRegUrl As String = "http://www.company.example/addons/register.php?username=" & _Username & _
                                    "&code1=" & sTransactionCodes(0) & "&code2=" & sTransactionCodes(1) & _
                                    "&code3=" & sTransactionCodes(2) & "&code4=" & sTransactionCodes(3)
            Try
                Process.Start(sRegUrl)
            Catch ex As Exception
                MessageBox.Show("Please go to http://www.company.example/addons/register.php and register manually", "No application found to open urls")
            End Try
        End If
    End Sub

End Class
