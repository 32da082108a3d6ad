Imports Microsoft.Win32

Public Class clsLock
    Dim m_sSoftwareCode, m_sSoftwareName As String
    Dim m_bLocked As String = CStr(True)
    Dim sKey As String
    Dim KeyLastRun As RegistryKey

    Dim sKeyFirstRun As String
    Dim KeyFirstRun As RegistryKey
    Dim sFirstRunString As String
    Dim sLastRunString As String

    Sub New(ByVal SoftwareName As String, ByVal SoftwareCode As String)
        m_sSoftwareCode = SoftwareCode
        m_sSoftwareName = SoftwareName

        sFirstRunString = Crypto.EncryptString("FirstRun" & m_sSoftwareCode)
        sLastRunString = Crypto.EncryptString("LastRun" & m_sSoftwareCode)

        sKey = ("Software\Classes")
        sKey = sKey & "\Software\Microsoft\Windows\CurrentVersion\"

        KeyLastRun = Registry.CurrentUser.CreateSubKey(sKey)
        'Read lastrun... if empty, write firstrun

        sKeyFirstRun = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        KeyFirstRun = Registry.CurrentUser.CreateSubKey(sKeyFirstRun)

        If KeyFirstRun.GetValue(sFirstRunString) = "" Then
            'if firstrun is empty, check if lastrun is empty
            If Not KeyLastRun.GetValue(sLastRunString) = "" Then
                'if lastrun isnt empty, then tamper is detected, exception is thrown
                Dim myEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw myEx
            Else
                'write firstrun and lastrun
                WriteFirstRun()
                WriteCurrentDate()
            End If
        Else
            'if firstrun isnt empty, check lastrun
            If Not KeyLastRun.GetValue(sLastRunString) = "" Then
                'if lastrun isnt empty, decrypt and check if are consistent
                Dim lastRunDate As DateTime = GetLastRunDate()
                If lastRunDate > Now Then
                    'if lastrundate > today, exception is thrown
                    'clock var was set back
                    Dim myEx As New RegistrationException("The computer clock was set back.")
                    Throw myEx
                Else
                    'write curdate in lastrun
                    WriteCurrentDate()
                End If
            Else
                'if lastrun is empty, an attempt to tamper is detected
                Dim myEx As New RegistrationException("An attempt was made to tamper with the trial version registry information.")
                Throw myEx
            End If
        End If


    End Sub
    Public ReadOnly Property LastRunDate() As System.DateTime
        Get
            Return GetLastRunDate()
        End Get
    End Property

    Public ReadOnly Property UsedDays() As Integer
        Get
            Return DateDiff(DateInterval.Day, Me.FirstRunDate, Me.LastRunDate)
        End Get
    End Property
    Private Sub WriteCurrentDate()

        KeyLastRun.SetValue(sLastRunString, Crypto.EncryptString(Now.ToString))

    End Sub
    Private Sub WriteFirstRun()

        KeyFirstRun.SetValue(sFirstRunString, Crypto.EncryptString(Now.ToString))

    End Sub

    Public ReadOnly Property FirstRunDate() As System.DateTime
        Get
            Return CType(Crypto.DecryptString(CType(KeyFirstRun.GetValue(sFirstRunString), String)), DateTime)
        End Get
    End Property
    Private Function GetLastRunDate() As System.DateTime
        If Not KeyLastRun.GetValue(sLastRunString) = "" Then
            Return CType(Crypto.DecryptString(CType(KeyLastRun.GetValue(sLastRunString), String)), DateTime)
        End If

    End Function
    Public Property isLocked() As Boolean
        Get
            Return CType(m_bLocked, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            m_bLocked = CStr(Value)
        End Set
    End Property

End Class

Public Class RegistrationException : Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.new(message)
    End Sub

End Class
