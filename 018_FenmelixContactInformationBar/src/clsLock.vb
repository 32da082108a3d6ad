' Trial-period tracking and registration-code checking. clsLock keeps encrypted first-run and
' last-run timestamps under two current-user registry keys and checks them each time it is
' constructed. It throws RegistrationException when only one stamp exists or the last stamp is in
' the future; otherwise it stamps the current time, so UsedDays measures from the first run to
' now. FenmelixRegistrationInfo accepts a code whose non-wildcard positions match digits derived
' from the user name.
Imports System.Math
Imports Microsoft.Win32

#Region "Version class for locking, deadlines and registration"
Public Class clsLock
    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    ''' <summary>
    ''' Stored as text and converted in isLocked; it starts as CStr(True).
    ''' </summary>
    Private m_bLocked As String = CStr(True)
    Private sKey As String
    Private KeyLastRun As RegistryKey
    Private sKeyFirstRun As String
    Private KeyFirstRun As RegistryKey
    Private sFirstRunString As String
    Private sLastRunString As String

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        ' The value names are encrypted forms of a label plus the software code, so each software
        ' code gets its own pair of values.
        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        ' CreateSubKey opens the key or creates it, so both key fields are set once the
        ' constructor finishes.
        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        ' An empty first-run value means a first run; if a last-run value already exists at that
        ' point, the pair is inconsistent and construction fails.
        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            ' First run

            ' if key last run is not empty, error
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw ex
            End If

            ' After a first run both values exist, so the next construction takes the Else branch.
            WriteFirstRun()
            WriteCurrentDate()
        Else
            ' get the date and compare it to the current date
            ' if there is a problem, error
            If KeyLastRun.GetValue(sLastRunString) <> "" Then
                Dim dtLast As DateTime = GetLastRunDate()
                ' A last stamp later than the current time means the clock went back; otherwise
                ' the last-run stamp is refreshed.
                If dtLast > Now Then

                    Dim ex As New RegistrationException("The computer clock was set back.")
                    Throw ex
                End If
                WriteCurrentDate()
            Else
                ' it there is a problem, error
                Dim ex As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                ' A first-run stamp without a last-run stamp is also rejected.
                Throw ex
            End If
        End If
    End Sub

    Public ReadOnly Property LastRunDate() As DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            ' DateDiff by day counts calendar-day boundaries crossed: a first run at 23:00 and a
            ' last run at 01:00 the next day give 1.
            Return CInt(DateDiff(DateInterval.Day, FirstRunDate, LastRunDate))
        End Get
    End Property

    Private Sub WriteCurrentDate()
        ' Written with Now.ToString and read back with CDate, so both depend on the current
        ' culture's date format.
        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Private Sub WriteFirstRun()
        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(CStr(KeyFirstRun.GetValue(sFirstRunString))))
        End Get
    End Property

    Private Function GetLastRunDate() As DateTime
        ' With no stored value the function returns the default DateTime.
        If KeyLastRun.GetValue(sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(CStr(KeyLastRun.GetValue(sLastRunString))))
        Else
        End If

    End Function

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set

    End Property

End Class

#End Region

#Region "Registration Exception"
''' <summary>
''' Raised by clsLock's constructor, so callers that create a clsLock receive trial-data problems as
''' this type.
''' </summary>
Public Class RegistrationException : Inherits ApplicationException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

#End Region

#Region "Registration system"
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
    ''' Offset, the total and ignored digit counts, the order list and the fill string together
    ''' define which codes CheckRegistration accepts.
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
        Set(ByVal Val As String)
            m_sUsername = Val
        End Set
    End Property

    Public ReadOnly Property Registered() As Boolean
        Get
            ' Recomputed on each read, so a new Username or RegCode takes effect at once.
            Return CheckRegistration()
        End Get

    End Property

    Public Property RegCode() As String
        Get
            Return m_sCode
        End Get
        Set(ByVal Val As String)
            m_sCode = Val
        End Set
    End Property

    Private Function CheckRegistration() As Boolean
        Dim i, iLength, iValue As Integer
        Dim cLetter As Char
        Dim sExpCode, sCurrentCode As String
        Dim arrIntegers, arrOrder As String()
        Dim sPassword As String

        If m_sCode Is Nothing Then
            ' A missing code, or one whose length differs from TotalDigits, fails at once.
            Return False
        ElseIf m_sCode.Length <> m_iDigits Then
            Return False
        End If
        'Clean the username: no spaces and only lower case letters
        For i = 0 To m_sUsername.Length - 1
            ' Builds the password from the user name: spaces are dropped, A–Z (ASCII 65–90) shift
            ' by 32 to lower case, and other characters are kept. Username must not be Nothing.
            cLetter = m_sUsername.Substring(i, 1)
            If cLetter <> " " Then
                If Asc(cLetter) > 64 AndAlso Asc(cLetter) < 91 Then 'Capital letter
                    sPassword = sPassword & Chr(Asc(cLetter) + 32) 'Changed to lower case
                Else
                    sPassword = sPassword & cLetter
                End If
            End If
        Next

        'Calculated in reverse to the registration system
        iLength = m_iDigits - m_iUselessDigits
        'If not enought digits in username create some
        If sPassword.Length < iLength Then
            ' The significant length is total minus ignored digits, for example 10 − 4 = 6. The
            ' fill string is appended once, so the name plus the fill must reach that length, or
            ' the following Substring throws.
            sPassword = sPassword & m_sFillString
        End If
        'Do the right thing of the correct length
        sPassword = sPassword.Substring(0, iLength)
        'Delimite the array to its correct size
        ReDim arrIntegers(iLength - 1)
        'Loop for every digit needed for transformation and set digits to
        'a coresponding lower letter in the alphabet
        For i = 0 To iLength - 1
            'Subtract the offset from the letter
            iValue = Asc(sPassword.Substring(i, 1)) - m_iOffset
            'Remember in the array only one digit used even two are multiplied
            arrIntegers(i) = iValue.ToString.Substring((iValue.ToString.Length - 1), 1)
        Next
        ' Each password character's code minus the offset keeps only its last decimal digit: 'k'
        ' (107) with offset 10 gives 97, which keeps 7. The order list is a comma-separated list
        ' of 1-based indexes into those digits, or "?" for wildcards. For example, "2,?,1" expects
        ' digit 2, any character, then digit 1.
        arrOrder = m_sOrder.Split(","c)
        For i = 0 To arrOrder.GetUpperBound(0)
            If arrOrder(i) = "?" Then
                sExpCode = sExpCode & "?"
            Else
                sExpCode = sExpCode & arrIntegers(CInt(CDbl(arrOrder(i)) - 1))
            End If
        Next
        For i = 0 To arrOrder.GetUpperBound(0)
            If arrOrder(i) = "?" Then
                sCurrentCode = sCurrentCode & "?"
            Else
                ' Takes the code character at the same position; "?" positions are masked in both
                ' strings, and characters beyond the order list are not compared.
                sCurrentCode = sCurrentCode & m_sCode.Substring(i, 1)
            End If
        Next
        Return sExpCode = sCurrentCode
    End Function

End Class
#End Region
