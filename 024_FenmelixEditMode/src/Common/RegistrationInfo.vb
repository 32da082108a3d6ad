' Decides whether the current user holds a valid registration code, caching the user name and code
' in fields. Registered loads the user name from the logged-on ACT user and the code from the
' registry value named after that user. It accepts a matching serial file first and otherwise
' derives expected digits from the name in CheckRegistration. RecordCode stores RegCode under
' Username, and ResetUser clears both caches so the next check reloads them. IsCurrentlyAuthorized
' allows use when registered or while trial days remain.
Imports Act.Framework
Imports Microsoft.Win32

Namespace Common
Public Class RegistrationInfo

    Private _iOffset As Integer
    Private _iDigits As Integer
    Private _sRegCode As String
    Private _iUselessDigits As Integer
    Private _sUsername As String
    Private _sOrder As String
    Private _sFillString As String

    ''' <summary>
    ''' Offset is subtracted from each name character code. TotalDigits is the required code length,
    ''' and TotalDigits minus UselessDigits name characters are used. Order lists comma-separated
    ''' 1-based positions or "?". FillString pads short names.
    ''' </summary>
    Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)

        _iOffset = Offset
        _iDigits = TotalDigits
        _iUselessDigits = UselessDigits
        _sFillString = FillString
        _sOrder = Order

    End Sub

    Property Username() As String
        Get
            Username = _sUsername
        End Get
        Set(ByVal Value As String)
            _sUsername = Value
        End Set
    End Property

    ReadOnly Property Registered() As Boolean
        Get

            Dim exReg As RegistryKey

            ' VB string equality treats Nothing as equal to String.Empty, so a reset or never-set
            ' name is reloaded here.
            If _sUsername = String.Empty Then

                Try
                    _sUsername = Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn
                Catch oEx As Exception
                    Throw New System.Exception( _
                        "Unable to get the currently logged user", _
                        oEx)

                End Try

            End If

            If _sRegCode = String.Empty Then

                ' CreateSubKey opens the key or creates it, so the first run does not fail. A
                ' missing value leaves the code Nothing, which CheckRegistration rejects.
                exReg = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & _
                        "\Registration")

                Try
                    _sRegCode = exReg.GetValue(_sUsername)

                Catch oEx As Exception
                    Throw New System.Exception( _
                    "Unable to access the local registry to check the registration code of the add-on", _
                    oEx)

                End Try

            End If

            ' A matching serial file wins; an existing but non-matching file falls through to the
            ' code check.
            If RegBySerialNumber.isRegBySerial() Then

                If RegBySerialNumber.Registered() Then Return True

            End If

            Registered = CheckRegistration()


        End Get

    End Property

    Public Sub ResetUser()

        _sRegCode = Nothing
        _sUsername = Nothing

    End Sub

    Public Sub RecordCode()
        Dim exReg As RegistryKey
        ' The message is shown before the write, so it appears even when storing the code then
        ' throws.
        MessageBox.Show("Congratulations. You are now fully registered and ready to enjoy your new add-on!")

        Try
            exReg = Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & _
            "\Registration")

            ' Values come from the shared Plugin.ThisAddon.RegistrationInfo instance, not from Me.
            exReg.SetValue(Plugin.ThisAddon.RegistrationInfo.Username, Plugin.ThisAddon.RegistrationInfo.RegCode)

        Catch oEx As Exception

            Throw New System.Exception( _
                "Unable to write registration code to the local registry." & _
                ControlChars.NewLine & _
                "Please check with your network administrator you have the proper rights to do so!")

        End Try


    End Sub

    Property RegCode() As String
        Get
            RegCode = _sRegCode
        End Get
        Set(ByVal Value As String)
            _sRegCode = Value
        End Set
    End Property

    Private Function CheckRegistration() As Boolean

        Dim aChar As Char
        Dim iUsefulDigits As Integer
        Dim iDigit As Integer
        Dim sHoldUsername As String = ""
        Dim sOrderline As String = ""
        Dim sRegline As String = ""
        Dim aOrder() As String
        Dim i As Integer

        If _sRegCode Is Nothing Then Return False

        If _sRegCode.Length <> _iDigits Then Return False

        'strips all invalid chars from the ACT username
        For i = 0 To _sUsername.Length - 1
            aChar = _sUsername.Substring(i, 1)
            ' Spaces are dropped and ASCII A–Z are lowered by adding 32; every other character is
            ' kept as is.
            If aChar <> " " Then
                If Asc(aChar) > 64 AndAlso Asc(aChar) < 91 Then
                    sHoldUsername &= Chr(Asc(aChar) + 32)
                Else
                    sHoldUsername &= aChar
                End If
            End If
        Next

        iUsefulDigits = _iDigits - _iUselessDigits

        ' FillString is appended once, then the name is cut to exactly iUsefulDigits characters.
        If sHoldUsername.Length < iUsefulDigits Then sHoldUsername &= _sFillString

        sHoldUsername = sHoldUsername.Substring(0, iUsefulDigits)
        Dim aNumbers(iUsefulDigits - 1) As String

        For i = 0 To iUsefulDigits - 1
            ' Only the last character of the difference is kept. With offset 48, "a" (97) gives 49
            ' and digit "9"; a negative result such as -5 keeps "5".
            iDigit = Asc(sHoldUsername.Substring(i, 1)) - _iOffset
            aNumbers(i) = iDigit.ToString().Substring(iDigit.ToString.Length - 1, 1)
        Next

        aOrder = _sOrder.Split(",")

        For i = 0 To aOrder.GetUpperBound(0)
            If aOrder(i) = "?" Then
                sOrderline &= "?"
            Else
                ' Each order entry is a 1-based index into aNumbers, so "3" places the third
                ' derived digit here.
                sOrderline &= aNumbers(CInt(aOrder(i) - 1))
            End If
        Next

        For i = 0 To aOrder.GetUpperBound(0)
            If aOrder(i) = "?" Then
                sRegline &= "?"
            Else
                ' The code character at the same position is taken. "?" positions compare as "?"
                ' on both sides and are ignored, and code characters past the last order entry are
                ' never compared.
                sRegline &= _sRegCode.Substring(i, 1)
            End If
        Next

        Return sOrderline = sRegline


    End Function

    ''' <summary>
    ''' A registered add-on returns True at once, leaving DaysLeft untouched. With 30 trial days, 30
    ''' used days gives 0 and stays authorized, while 31 gives -1 and is refused. If Lock cannot be
    ''' created, its message is returned and access is refused.
    ''' </summary>
    Function IsCurrentlyAuthorized(ByRef DaysLeft As Integer, ByRef errMessage As String) As Boolean

        Dim lo As Lock

        If Plugin.ThisAddon.IsCurrentlyRegistered Then Return True

        Try
            lo = New Lock
        Catch oEx As Exception
            errMessage = oEx.Message
            Return False
        End Try

        DaysLeft = Plugin.ThisAddon.TrialDays - lo.UsedDays

        If DaysLeft < 0 Then

            IsCurrentlyAuthorized = False

        Else

            IsCurrentlyAuthorized = True

        End If

    End Function

End Class
End Namespace
