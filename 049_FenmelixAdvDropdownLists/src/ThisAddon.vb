''' <summary>
''' The add-on's name, registry key, data folder and licence state: registered, or inside its
''' trial (Common.RegistrationInfo decides; the drop-down buttons check IsCurrentlyAuthorized).
''' </summary>
Public Class ThisAddon
    Public ReadOnly Property Name As String
    Public ReadOnly Property SoftwareLetterCode As String
    Public ReadOnly Property TrialDays As Integer
    Public ReadOnly Property RegistrationInfo As New Common.RegistrationInfo()
    Public Property IsCurrentlyRegistered As Boolean
    Public Property IsCurrentlyAuthorized As Boolean

    Public Sub New(ByVal Name As String, ByVal SoftwareLetterCode As String, ByVal TrialDays As Integer)
        _Name = Name : _SoftwareLetterCode = SoftwareLetterCode : _TrialDays = TrialDays
    End Sub

    Public ReadOnly Property RegistryKey As String
        Get
            Return "Software\Fenmelix\" & Name
        End Get
    End Property

    Public ReadOnly Property DataFolder As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", Name)
        End Get
    End Property
End Class
