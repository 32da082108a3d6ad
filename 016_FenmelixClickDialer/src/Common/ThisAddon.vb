' Holds the identity and settings of one add-on, fixed at construction, and derives its install
' path, registry key, per-user data folder and PDF path from the add-on name. Other code reaches
' it through Plugin.ThisAddon; TraceLog, for example, uses it to place its log file. Apart from
' the registration flag, nothing changes after construction. The settings object is built on first
' access and then reused.
Imports Microsoft.Win32
Imports Act.UI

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
    Private _appSettings As ApplicationSettings

    Public Sub New(ByVal Name As String, ByVal Version As String, ByVal SoftwareLetterCode As String, ByVal UpdateCode As Integer, ByVal TrialDays As Integer, ByVal ExpReg As RegistrationInfo, ByVal PDFName As String)
        _Name = Name
        _Version = Version
        _SoftwareLetterCode = SoftwareLetterCode
        _UpdateCode = UpdateCode
        _TrialDays = TrialDays
        _ExpReg = ExpReg
        _PDFName = PDFName
    End Sub

#Region " Public Properties "
    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Version() As String
        Get
            Return _Version
        End Get
    End Property
    Public ReadOnly Property SoftwareLetterCode() As String
        Get
            Return _SoftwareLetterCode
        End Get
    End Property
    Public ReadOnly Property UpdateCode() As Integer
        Get
            Return _UpdateCode
        End Get
    End Property
    Public ReadOnly Property TrialDays() As Integer
        Get
            Return _TrialDays
        End Get
    End Property
    ''' <summary>
    ''' The add-on name is joined by plain concatenation, so a name containing a backslash would add
    ''' further subfolders beneath the Plugins directory.
    ''' </summary>
    Public ReadOnly Property Path() As String
        Get
            Return My.Application.Info.DirectoryPath & "\Plugins\Fenmelix\" & Me._Name
        End Get
    End Property
    Public ReadOnly Property RegistryKey() As String
        Get
            Return "Software\Fenmelix\" & Me._Name
        End Get
    End Property
    Public ReadOnly Property RegistrationInfo() As RegistrationInfo
        Get
            Return _ExpReg
        End Get
    End Property
    ''' <summary>
    ''' This is the only writable member, and the constructor never sets it, so it reads False until
    ''' a caller assigns it.
    ''' </summary>
    Public Property IsCurrentlyRegistered() As Boolean
        Get
            Return _IsCurrentlyRegistered
        End Get
        Set(ByVal value As Boolean)
            _IsCurrentlyRegistered = value
        End Set
    End Property
    ''' <summary>
    ''' This is the per-user data location; TraceLog creates this folder and its parent before
    ''' writing, and PDFPath appends the stored file name to it.
    ''' </summary>
    Public ReadOnly Property DataFolder() As String
        Get
            Return Windows.UserApplicationFolder & "\Fenmelix\" & _Name
        End Get
    End Property
    Public ReadOnly Property PDFPath() As String
        Get
            Return DataFolder & "\" & _PDFName
        End Get
    End Property

    Public ReadOnly Property ApplicationSettings() As ApplicationSettings
        Get
            ' The settings object is created lazily once and cached, so every caller shares one
            ' ApplicationSettings rooted at the "\Application" subkey of RegistryKey.
            If _appSettings Is Nothing Then
                _appSettings = New ApplicationSettings(RegistryKey & "\Application")
            End If
            Return _appSettings
        End Get
    End Property


#End Region

End Class
End Namespace
