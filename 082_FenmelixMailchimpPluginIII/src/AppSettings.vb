Imports Fenmelix.ACTExpo.ApplicationSettings

''' <summary>
''' The add-on's settings: the addresses test e-mails last went to, the checks window's size.
''' </summary>
Friend Module AppSettings
    Friend TEST_EMAILS As New StringSetting("TestEmails", "")
    Friend CHECK_WINDOW_WIDTH As New StringSetting("CheckWindowWidth", "0")
    Friend CHECK_WINDOW_HEIGHT As New StringSetting("CheckWindowHeight", "0")
End Module
