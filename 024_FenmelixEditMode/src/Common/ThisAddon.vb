' Holds the add-on's fixed identity, set once through the constructor, and derives locations from
' its name. These are the install path under the host application's directory, the current-user
' registry path used by RegistrationInfo, and the per-user data folder used by the serial file and
' the trace log. IsCurrentlyRegistered and IsCurrentlyAuthorized are its only writable state.
' RegistrationInfo.IsCurrentlyAuthorized reads IsCurrentlyRegistered to skip the trial check.
Namespace Common
Public Class ThisAddon

    Private _Name As String
    Private _Version As String
    Private _SoftwareLetterCode As String
    Private _UpdateCode As Integer
    Private _TrialDays As Integer
    Private _IsCurrentlyRegistered As Boolean
    Private _ExpReg As RegistrationInfo
    Private _PDFName As String

    Sub New(ByVal Name As String, ByVal Version As String, ByVal SoftwareLetterCode As String, ByVal UpdateCode As Integer, ByVal TrialDays As Integer, ByVal ExpReg As RegistrationInfo, ByVal PDFName As String)
        _Name = Name
        _Version = Version
        _SoftwareLetterCode = SoftwareLetterCode
        _UpdateCode = UpdateCode
        _TrialDays = TrialDays
        _ExpReg = ExpReg
        _PDFName = PDFName
    End Sub

    ReadOnly Property Name() As String
        Get
            Name = _Name
        End Get
    End Property

    ReadOnly Property Version() As String
        Get
            Version = _Version
        End Get
    End Property

    ReadOnly Property SoftwareLetterCode() As String
        Get
            SoftwareLetterCode = _SoftwareLetterCode
        End Get
    End Property

    ReadOnly Property UpdateCode() As Integer
        Get
            UpdateCode = _UpdateCode
        End Get
    End Property

    ReadOnly Property TrialDays() As Integer
        Get
            TrialDays = _TrialDays
        End Get
    End Property

    ReadOnly Property Path() As String
        Get

            ' Built on the directory of the running application, so it points inside the host's
            ' Plugins folder, not the user's data.
            Path = My.Application.Info.DirectoryPath & "\Plugins\Fenmelix\" & _Name

        End Get
    End Property

    ReadOnly Property RegistryKey() As String
        Get

            ' Relative path that callers open under Registry.CurrentUser. For name "X",
            ' registration codes live under Software\Fenmelix\X\Registration.
            RegistryKey = "Software\Fenmelix\" & _Name

        End Get
    End Property

    ReadOnly Property RegistrationInfo() As RegistrationInfo
        Get
            RegistrationInfo = _ExpReg
        End Get
    End Property

    ''' <summary>Whether the trial window let the add-on run (set when it registers).</summary>
    Property IsCurrentlyAuthorized As Boolean

    Property IsCurrentlyRegistered() As Boolean
        Get
            IsCurrentlyRegistered = _IsCurrentlyRegistered
        End Get
        Set(ByVal Value As Boolean)
            _IsCurrentlyRegistered = Value
        End Set
    End Property

    ReadOnly Property DataFolder() As String
        Get
            ' Serial.dat, the trace log and the PDF all resolve under this folder. For name "X" it
            ' is UserApplicationFolder\Fenmelix\X.
            DataFolder = UserApplicationFolder & "\Fenmelix\" & _Name
        End Get
    End Property

    ReadOnly Property PDFPath() As String
        Get
            PDFPath = DataFolder & "\" & _PDFName
        End Get
    End Property

End Class
End Namespace
