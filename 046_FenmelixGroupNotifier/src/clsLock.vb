' Tracks a trial period in the current user's registry and validates registration codes. clsLock
' keeps an encrypted first-run date and an encrypted last-run date in two separate keys, under
' value names derived from the software code. Each time it is built, it checks that the two values
' exist together and that the clock is not earlier than the last run, then stamps the current
' time. UsedDays is the day difference between the two dates. The registration info class derives
' an expected code from a user name and compares it with the entered code, following a
' comma-separated order pattern.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Public Class clsLock

    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = CStr(True)
    Private sKey As String, KeyLastRun As RegistryKey
    Private sKeyFirstRun As String, KeyFirstRun As RegistryKey

    Private sFirstRunString As String
    Private sLastRunString As String

    ''' <summary>
    ''' Throws RegistrationException when only the last-run value exists, when the first-run value
    ''' exists without a last-run value, or when the stored last run is later than now. Otherwise it
    ''' writes the first run (only on first use) and refreshes the last run. Both keys are created
    ''' if they are absent.
    ''' </summary>
    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' The value names are encrypted from a fixed prefix plus the software code, so each
        ' software code keeps its own pair of values.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        'Check for the first run and last run.
        'check for LastRun
        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        'Check for FirstRun
        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        'For initial run
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'Verify there were no lastrun date before
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim _Reg As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw _Reg
            Else
                Call WriteFirstRun()
                Call WriteCurrentDate()
            End If
        Else
            'Take the last run date. 
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                'Then verify the current date. If the last run date is later than the current date, the clock was set back. Otherwise, update the value with the current date.
                Dim fLastRun As DateTime = GetLastRunDate()
                If fLastRun > Now Then
                    Dim _Reg As New RegistrationException("The computer clock was set back.")
                    Throw _Reg
                Else
                    Call WriteCurrentDate()
                End If
            Else
                'This mean that someone tampered with the LastRun setting.
                Dim _Reg As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw _Reg
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computed from the registry on each read; after construction it is the time just written.
    ''' </summary>
    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' Days from the stored first run to the last run written by the constructor, so it
            ' counts up to the current session.
            Return DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Stored with Now.ToString and read back with CDate, and both use the current culture's
        ' date format.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As Date
        Get
            Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
        End Get
    End Property

    ''' <summary>
    ''' Decrypts the stored last run; with no stored value the function returns the default Date.
    ''' </summary>
    Private Function GetLastRunDate() As Date
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
        End If
    End Function

    ''' <summary>
    ''' Kept as the text of a Boolean, starting as True, and converted on each access.
    ''' </summary>
    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set
    End Property
End Class

''' <summary>
''' Raised by clsLock when the trial dates in the registry are inconsistent.
''' </summary>
Public Class RegistrationException
    Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' Holds a user name and an entered code and checks them against the code scheme given to the
''' five-argument constructor; the parameterless constructor leaves that scheme unset.
''' </summary>
Public Class FenmelixRegistrationInfo
    Private m_sUsername As String
    Private m_iDigits As Integer
    Private m_sCode As String
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Offset is subtracted from each character code and TotalDigits is the required code length.
    ''' UselessDigits shortens the part taken from the name, and FillString pads names that are too
    ''' short. Order lists comma-separated 1-based positions or ? wildcards.
    ''' </summary>
    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub

    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every read from the current Username and RegCode.
    ''' </summary>
    Public ReadOnly Property Registered() As Boolean
        Get
            Return CheckRegistration()
        End Get
    End Property

    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Value As String)
            m_sCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Drops spaces from the name and lowercases A to Z, pads it, then cuts it to TotalDigits minus
    ''' UselessDigits characters. Each character becomes the last digit of its character code minus
    ''' Offset. The expected code is built by walking Order: a ? stays a wildcard and a number picks
    ''' that 1-based digit. The entered code is compared position by position, and ? positions are
    ''' ignored.
    ''' </summary>
    Private Function CheckRegistration() As Boolean
        Dim iCount As Integer, i As Integer, j As Integer, iLenght As Integer
        Dim sTempStr As String, c As Char, sCurrentCode As String
        Dim ExpectedFinal As String, CurrentFinal As String
        Dim sCharArray() As String, sArray() As String

        'Initial Length validation
        If m_sCode Is Nothing Then Return False
        If m_sCode.Length <> m_iDigits Then
            Return False
        End If

        'Work only on the valid uppercase and lowercase charachters and digits... 
        For iCount = 0 To m_sUsername.Length - 1
            c = CChar(m_sUsername.Substring(iCount, 1))
            If CStr(c) <> " " Then
                If Asc(c) > 64 AndAlso Asc(c) < 91 Then
                    sTempStr &= CStr(Chr(Asc(c) + 32))
                Else
                    sTempStr &= CStr(c)
                End If
            End If
        Next

        iCount = m_iDigits - m_iUselessDigits
        ' A name shorter than the target length gets FillString appended once before the cut.
        If sTempStr.Length < iCount Then sTempStr = sTempStr & m_sFillString
        sTempStr = sTempStr.Substring(0, iCount)

        'Shift the digits
        ReDim sArray(iCount - 1)
        For iCount = 0 To iCount - 1
            ' e.g. with an Offset of 40, 'a' (97) gives 57 and keeps the digit 7; a negative
            ' result such as -3 also keeps its last character, 3.
            i = Asc(sTempStr.Substring(iCount, 1)) - m_iOffset
            sArray(iCount) = CStr(i).Substring(CStr(i).Length - 1, 1)
        Next

        'Set the appropriate digit order
        sCharArray = m_sOrder.Split(",")
        For iCount = 0 To sCharArray.GetUpperBound(0)
            If sCharArray(iCount) = "?" Then
                ExpectedFinal &= "?"
            Else
                ExpectedFinal &= sArray(CDbl(sCharArray(iCount)) - 1)
            End If
        Next

        'Take the user Code
        For iCount = 0 To sCharArray.GetUpperBound(0)
            If sCharArray(iCount) = "?" Then
                CurrentFinal &= "?"
            Else
                ' Character iCount of the code pairs with entry iCount of Order, so Order can have
                ' no more entries than the code has characters.
                CurrentFinal &= m_sCode.Substring(iCount, 1)
            End If
        Next

        'Compare...
        Return ExpectedFinal = CurrentFinal
    End Function
End Class
