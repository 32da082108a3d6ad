''' <summary>
''' The settings the lists and campaigns read: the host's framework, the database's data file (field maps,
''' history types) and the API keys, the current one among them.
''' </summary>
Public Class GeneralSettings
    Public Property ActFramework As Act.Framework.ActFramework
    Public Property DatabaseDataFile As ACTExpo.Files.OldIniFile
    Public Property AllApiKeys As New List(Of ApiKeyData)
    Public Property CurrentApiKeyData As ApiKeyData
End Class

''' <summary>
''' An API key Mailchimp validated; its display name is the key itself, as the data file keeps it.
''' </summary>
Public Class ApiKeyData
    Public Property ApiKey As String

    Public Sub New(ByVal apiKey As String)
        Me.ApiKey = apiKey
    End Sub

    Public ReadOnly Property DisplayName As String
        Get
            Return ApiKey
        End Get
    End Property
End Class
