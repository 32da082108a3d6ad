Namespace ACTExpo
Public Class FenmelixCustomDatabase : Inherits FenmelixAddon

    Public Sub New(ByVal Name As String, ByVal Code As Integer, ByVal ACTVersion As FenmelixAddon.ActVersion, ByVal Copyright As String, ByVal SupportEmail As String, TrialDays As Integer)

        MyBase.New(Name, Code, ACTVersion, "", "", TrialDays)

        _Copyright = Copyright
        _SupportEmail = SupportEmail

    End Sub

    Private _Copyright As String
    Public ReadOnly Property Copyright() As String
        Get
            Return _Copyright
        End Get
    End Property

    Private _SupportEmail As String
    ''' <summary>
    ''' May hold an email address or a URL; the About form treats it as email when it contains @.
    ''' </summary>
    Public ReadOnly Property SupportEmailOrURL() As String
        Get
            Return _SupportEmail
        End Get
    End Property

    Public Property DatabaseID As String

    Public Property Registration As Registration.CustomDatabaseRegistration


End Class
End Namespace
