' Decides whether the add-on is registered for the current user. Registered first loads the user
' name and the stored code if they are empty, then accepts a matching serial file, then a valid
' site license. Failing both, it uses CheckRegistration, which derives the expected code from the
' user name using the constructor's parameters. IsCurrentlyAuthorized adds the trial path through
' Lock, and ResetUser clears the loaded values so that the next Registered call reads them again.
Imports Microsoft.Win32
Imports System.Math
Imports System.Windows.Forms

Namespace Common
Public Class RegistrationInfo
  Private _sUsername As String
  Private _iDigits As Integer
  Private _sRegCode As String
  Private _iUselessDigits As Integer
  Private _iOffset As Integer
  Private _sOrder As String
  Private _sFillString As String

  ''' <summary>
  ''' Offset is subtracted from each character code; TotalDigits is the required code length;
  ''' UselessDigits is taken from it to get the number of name characters used; Order is a comma
  ''' list of 1-based positions or "?"; FillString pads short names.
  ''' </summary>
  Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
    _iOffset = Offset
    _iDigits = TotalDigits
    _iUselessDigits = UselessDigits
    _sFillString = FillString
    _sOrder = Order
  End Sub

  Public Property Username() As String
    Get
      Return _sUsername
    End Get
    Set(ByVal Value As String)
      _sUsername = Value
    End Set
  End Property

  Public ReadOnly Property Registered() As Boolean
    Get
      ' A comparison with String.Empty is also true for Nothing, so the first call and the calls
      ' after ResetUser both load the logged-on user.
      If _sUsername = String.Empty Then
        Try
          _sUsername = Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn
        Catch ex As Exception
          Throw New Exception("Unable to get the currently logged user", ex)
        End Try
      End If

      If _sRegCode = String.Empty Then

        ' CreateSubKey opens the key or creates it; the stored code is the value named after the
        ' user.
        Dim rKey As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Registration")
        Try
          _sRegCode = rKey.GetValue(_sUsername)
        Catch ex As Exception
          Throw New Exception("Unable to access the local registry to check the registration code of the add-on", ex)
        End Try
      End If

      ' The serial file and the site license are checked before the per-user code, and either one
      ' is enough on its own.
      If RegBySerialNumber.isRegBySerial Then
        Dim isReg As Boolean = RegBySerialNumber.Registered
        If isReg Then Return True
      End If

      If RegBySiteLicense.isRegBySiteLicense Then
        Dim isValid As Boolean = RegBySiteLicense.IsSiteLicenseValid(RegBySiteLicense.SiteLicense)
        If isValid Then Return True
      End If

      Return CheckRegistration()
    End Get
  End Property

  Public Sub ResetUser()
    _sRegCode = Nothing
    _sUsername = Nothing
  End Sub

  Public Sub RecordCode()
    MessageBox.Show("Congratulations. You are now fully registered and ready to enjoy your new add-on!")

    Try
      Dim rKey As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Registration")
      ' The values are read through the add-on's shared RegistrationInfo, not this instance.
      rKey.SetValue(Plugin.ThisAddon.RegistrationInfo.Username, Plugin.ThisAddon.RegistrationInfo.RegCode)
    Catch ex As Exception
      Throw New Exception("Unable to write registration code to the local registry." & vbCrLf & "Please check with your network administrator you have the proper rights to do so!")
    End Try

  End Sub

  Public Property RegCode() As String
    Get
      Return _sRegCode
    End Get
    Set(ByVal Value As String)
      _sRegCode = Value
    End Set
  End Property


  ''' <summary>
  ''' Example with offset 40, 5 digits, 1 unused digit, order "2,?,1,4,3" and fill "xyz": "Ab C"
  ''' gives "abc", then "abcxyz", cut to 4 as "abcx"; subtracting 40 gives 57, 58, 59, 80, whose
  ''' last digits are 7, 8, 9, 0, so the expected code is "8?709" and the stored code "8Z709"
  ''' matches.
  ''' </summary>
  Private Function CheckRegistration() As Boolean

    Dim iPos As Integer
    Dim iDigits As Integer

    Dim iTest As Integer

    Dim [cChar] As Char

    Dim sTested As String = ""
    Dim sFinalTest As String = ""
    Dim sCode As String = ""

    If _sRegCode Is Nothing Then Return False
    ' The stored code must have exactly TotalDigits characters before any position is compared.
    If _sRegCode.Length <> _iDigits Then Return False

    For iPos = 0 To _sUsername.Length - 1
      [cChar] = _sUsername.Substring(iPos, 1)
      If [cChar] <> " " Then
        ' Only the ASCII letters A-Z are lowercased, by adding 32; spaces were already skipped and
        ' other characters are kept as they are.
        If Asc([cChar]) > 64 AndAlso Asc([cChar]) < 91 Then
          sTested += Chr(Asc([cChar]) + 32)
        Else
          sTested += [cChar]
        End If
      End If
    Next

    iDigits = _iDigits - _iUselessDigits

    ' The fill string is appended once; if the name is still too short, Substring below throws
    ' ArgumentOutOfRangeException.
    If sTested.Length < iDigits Then sTested += _sFillString

    sTested = sTested.Substring(0, iDigits)

    Dim ResultArray(iDigits - 1) As String
    For iPos = 0 To iDigits - 1
      iTest = Asc(sTested.Substring(iPos, 1)) - _iOffset
      ' Only the last decimal digit is kept; a negative value such as -3 gives "3".
      ResultArray(iPos) = iTest.ToString.Substring(iTest.ToString.Length - 1, 1)
    Next

    Dim aOrder() As String = _sOrder.Split(","c)
    For iPos = 0 To aOrder.GetUpperBound(0)
      If aOrder(iPos) = "?" Then
        sFinalTest += "?"
      Else
        ' Each order entry is a 1-based index into ResultArray, parsed through CDbl and then CInt.
        sFinalTest += ResultArray(CInt(CDbl(aOrder(iPos)) - 1))
      End If
    Next

    For iPos = 0 To aOrder.GetUpperBound(0)
      If aOrder(iPos) = "?" Then
        sCode += "?"
      Else

        ' The stored code is taken at the same positions as the order entries, and the "?"
        ' positions accept any character.
        sCode += _sRegCode.Substring(iPos, 1)
      End If
    Next

    Return (sFinalTest = sCode)

  End Function

  ''' <summary>
  ''' A registered add-on returns True at once. Otherwise any failure creating Lock sets errMessage
  ''' and returns False, and a DaysLeft of exactly zero is still authorized.
  ''' </summary>
  Public Function IsCurrentlyAuthorized(ByRef DaysLeft As Integer, ByRef errMessage As String) As Boolean
    Dim objLocky As Lock
    If Plugin.ThisAddon.IsCurrentlyRegistered Then Return True

    Try
      objLocky = New Lock
    Catch ex As Exception
      errMessage = ex.Message
      Return False
    End Try

    DaysLeft = Plugin.ThisAddon.TrialDays - objLocky.UsedDays
    If DaysLeft < 0 Then Return False

    Return True
  End Function

End Class


End Namespace
