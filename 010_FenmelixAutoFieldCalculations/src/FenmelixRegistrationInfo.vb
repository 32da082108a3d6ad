Public Class FenmelixRegistrationInfo

#Region "Members"
    Private m_sUsername As String
    Private m_iDigits As Integer
    Private m_sCode As String
    Private m_iUselessDigits As Integer
    Private m_iOffset As Integer
    Private m_sOrder As String
    Private m_sFillString As String
#End Region

#Region "Methods"
    Public Sub New()
        ' empty sub
    End Sub

    Public Sub New(ByVal Offset As Integer, ByVal TotalDigits As Integer, ByVal UselessDigits As Integer, ByVal Order As String, ByVal FillString As String)
        ' used for new license codes
        m_iOffset = Offset
        m_iDigits = TotalDigits
        m_iUselessDigits = UselessDigits
        m_sFillString = FillString
        m_sOrder = Order
    End Sub

#End Region

#Region "Properties"
    Public Property Username() As String
        Get
            Return m_sUsername
        End Get
        Set(ByVal Value As String)
            m_sUsername = Value
        End Set
    End Property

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
#End Region

#Region "Private functions"
    Private Function CheckRegistration() As Boolean
        Dim I, mIterations As Integer
        Dim Cha As Char
        Dim sRepresentative, sTestRep As String
        Dim sArray(), sArray2() As String
        Dim sUsername As String

        If m_sCode Is Nothing Then
            'user hasn't entered a code at all
            Return False
        ElseIf m_sCode.Length <> m_iDigits Then
            'this is not the proper number of digits
            Return False
        End If

        ' Iterate through the username, taking out the spaces,
        ' and converting upper case letters to lower case.
        Dim X As Integer
        For I = 0 To m_sUsername.Length - 1
            ' Strip out spaces.
            Cha = m_sUsername.Substring(I, 1)
            If Cha <> " " Then
                ' Check whether the letter is upper case.
                If Asc(Cha) > 64 AndAlso Asc(Cha) < 91 Then
                    ' Convert to lower case.
                    sUsername &= Chr(Asc(Cha) + &H20)
                Else
                    sUsername &= Cha
                End If
            End If
        Next

        ' Get the number of digits we need to test.
        mIterations = m_iDigits - m_iUselessDigits

        'if the username is too short, append the fill string.
        If sUsername.Length < mIterations Then
            sUsername = String.Concat(sUsername, m_sFillString)
        End If

        sUsername = sUsername.Substring(0, mIterations)
        ReDim sArray(mIterations - 1)
        For I = 0 To mIterations - 1
            ' Create array based on (string.abs() - offset)
            X = Asc((sUsername.Substring(I, 1))) - m_iOffset
            ' Get the last digit and stick it in the array.
            sArray(I) = X.ToString().Substring(X.ToString().Length - 1, 1)
        Next

        'Now that we have an array equal to the length of the Username, we need to order them by matching the values in the order string
        sArray2 = m_sOrder.Split(",")
        For X = 0 To sArray2.GetUpperBound(0) 'go through the order array

            If sArray2(X) = "?" Then
                sRepresentative = String.Concat(sRepresentative, "?")
            Else
                'take value from our number array based on order array
                sRepresentative = String.Concat(sRepresentative, sArray(CDbl(sArray2(X)) - 1))
            End If

        Next X

        For X = 0 To sArray2.GetUpperBound(0) 'go through the order array
            If sArray2(X) = "?" Then
                sTestRep = String.Concat(sTestRep, "?")
            Else
                'take the matching digit of the entered code
                sTestRep = String.Concat(sTestRep, m_sCode.Substring(X, 1))
            End If
        Next X

        ' Return whether the two codes represent the same serial number.
        Return (sRepresentative = sTestRep)

    End Function
#End Region

End Class

Public Class clsLock

#Region " Members "
    Private m_sSoftwareCode As String
    Private m_sSoftwareName As String
    Private m_bLocked As String = (True).ToString
    Dim sKey As String
    Private KeyLastRun As Microsoft.Win32.RegistryKey
    Dim sKeyFirstRun As String
    Private KeyFirstRun As Microsoft.Win32.RegistryKey
    Dim sFirstRunString, sLastRunString As String
#End Region

#Region "Methods"

    Public Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)

        'store Software Code in memory
        Me.m_sSoftwareCode = SoftwareCode
        'store Software Name in memory
        Me.m_sSoftwareName = SoftwareName

        'create the encrypted value names to register in the registry
        Me.sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        Me.sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        Me.sKey = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"

        Me.KeyLastRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.sKey)

        Me.sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"

        Me.KeyFirstRun = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.sKeyFirstRun)

        If Me.KeyFirstRun.GetValue(Me.sFirstRunString) = "" Then
            'first run ever

            If Me.KeyLastRun.GetValue(Me.sLastRunString) <> "" Then
                'the last run entry shouldn't be there in the first place, the user messed with the registry
                Dim e As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (e)
            End If
            'write first run date
            WriteFirstRun()

            'write last run date
            WriteCurrentDate()
        Else

            If Me.KeyLastRun.GetValue(Me.sLastRunString) <> "" Then

                'check if later than current run entry
                Dim dtLastRunDate As DateTime = GetLastRunDate()

                If dtLastRunDate > Now Then
                    'user has put his computer's clock back in time
                    Dim e As New RegistrationException("The computer clock was set back.")
                    Throw (e)
                End If

                'write current date
                WriteCurrentDate()
            Else
                'last run entry not there, fishy
                Dim e As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw (e)
            End If

        End If

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property LastRunDate() As Date
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get

            Return DateDiff(DateInterval.Day, Me.FirstRunDate, Me.LastRunDate)

        End Get
    End Property

#End Region

#Region "Private functions"

    Private Sub WriteCurrentDate()

        Me.KeyLastRun.SetValue(Me.sLastRunString, Crypto.EncryptString(Now.ToString))

    End Sub

    Private Sub WriteFirstRun()
        Me.KeyFirstRun.SetValue(Me.sFirstRunString, Crypto.EncryptString(Now.ToString))
    End Sub

    Public ReadOnly Property FirstRunDate() As DateTime
        Get
            Return CDate(Crypto.DecryptString(Me.KeyFirstRun.GetValue(Me.sFirstRunString)))
        End Get
    End Property

    Private Function GetLastRunDate() As Date
        'returns saved date from last
        'time the program was run.

        If Me.KeyLastRun.GetValue(Me.sLastRunString) <> "" Then
            Return CDate(Crypto.DecryptString(Me.KeyLastRun.GetValue(Me.sLastRunString)))
        Else
        End If
    End Function
#End Region

#Region " Properties "

    Public Property isLocked() As Boolean
        Get
            Return CBool(m_bLocked)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = Value.ToString()
        End Set
    End Property

#End Region

End Class

Public Class RegistrationException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
