Imports Microsoft.Win32

Namespace Common
    ''' <summary>
    ''' The licence of the current user: registered by the serial-number file (clsRegBySerialNumber),
    ''' else authorised while the trial (Lock) lasts. A typed code is recorded under the user's name.
    ''' </summary>
    Public Class RegistrationInfo
        Public Property Username As String
        Public Property RegCode As String

        Public ReadOnly Property Registered As Boolean
            Get
                If String.IsNullOrEmpty(Username) Then Username = Plugin.ACTAPPL.ActFramework.CurrentUser.UserLogOn
                Return clsRegBySerialNumber.isRegBySerial() AndAlso clsRegBySerialNumber.Registered()
            End Get
        End Property

        Public Sub RecordCode()
            Registry.CurrentUser.CreateSubKey(Plugin.ThisAddon.RegistryKey & "\Registration").SetValue(Username, RegCode)
        End Sub

        Public Function IsCurrentlyAuthorized(ByRef DaysLeft As Integer, ByRef errMessage As String) As Boolean
            If Plugin.ThisAddon.IsCurrentlyRegistered Then Return True
            Dim lo As Lock
            Try
                lo = New Lock
            Catch ex As Exception
                errMessage = ex.Message
                Return False
            End Try
            DaysLeft = Plugin.ThisAddon.TrialDays - lo.UsedDays
            Return DaysLeft >= 0
        End Function
    End Class
End Namespace
