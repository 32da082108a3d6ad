' Builds a SOAP client for the registration web service. The server address comes from a per-user
' registry setting, falls back to a built-in default, and is replaced by a local address on one
' named machine. The binding uses plain HTTP with no credentials, long timeouts and enlarged
' message and reader limits. Any failure while building it returns Nothing, so callers must check
' the result.
Imports System.ServiceModel, System.Xml

Namespace ACTExpo
Public Class RegistrationServer

  Public Shared Function GetServiceClient() As ExpoRegService.ExpoRegServiceSoapClient
    Dim Result As ExpoRegService.ExpoRegServiceSoapClient = Nothing
    ' The setting RegistrationServerURL under HKCU\Software\Fenmelix names another server, else the maker's.
    Dim ServerURL As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Fenmelix", "RegistrationServerURL", Nothing))
    ' A missing value gives Nothing, which VB treats as equal to an empty string, so both cases
    ' use the default.
    If ServerURL = "" Then ServerURL = "http://registration.example"

    ' This runs after the registry read, so on that machine the setting is ignored.
    If My.Computer.Name = "DEVWORKSTATION" Then ServerURL = "http://localhost:50499"
    Try
      Dim binding As New System.ServiceModel.BasicHttpBinding
      binding.Name = "Service1Soap"
      binding.CloseTimeout = New System.TimeSpan(0, 2, 0)
      binding.OpenTimeout = New System.TimeSpan(0, 2, 0)
      binding.ReceiveTimeout = New System.TimeSpan(0, 10, 0)
      binding.SendTimeout = New System.TimeSpan(0, 2, 0)
      binding.AllowCookies = False
      binding.BypassProxyOnLocal = False
      binding.HostNameComparisonMode = HostNameComparisonMode.StrongWildcard
      binding.MaxBufferSize = 10240000
      binding.MaxBufferPoolSize = 30720000
      ' Buffered transfer requires the received-message limit to equal the buffer size.
      binding.MaxReceivedMessageSize = binding.MaxBufferSize
      binding.MessageEncoding = WSMessageEncoding.Text
      binding.TextEncoding = System.Text.Encoding.UTF8
      binding.TransferMode = TransferMode.Buffered
      binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
      binding.Security.Transport.ProxyCredentialType = HttpProxyCredentialType.None
      binding.Security.Transport.Realm = ""
      Dim quota As New XmlDictionaryReaderQuotas()
      quota.MaxDepth = 12
      quota.MaxStringContentLength = 12288000
      quota.MaxArrayLength = 16384000
      quota.MaxBytesPerRead = 4096000
      quota.MaxNameTableCharCount = 16384000
      binding.ReaderQuotas = quota

      ' The server URL gets /ExpoRegService.asmx appended, so a configured URL should not end in a
      ' slash.
      Dim endpoint As New System.ServiceModel.EndpointAddress(String.Format("{0}/ExpoRegService.asmx", ServerURL))

      Result = New ExpoRegService.ExpoRegServiceSoapClient(binding, endpoint)
    Catch ex As Exception
      'do nothing
    End Try

    Return Result
  End Function

End Class
End Namespace
