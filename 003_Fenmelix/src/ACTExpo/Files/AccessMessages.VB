Namespace ACTExpo.Files
Public Class AccessMessages

    Public Shared Sub ShowNoAccessToFolderMessage(ByVal Folder As String)
        MsgBox("The current Windows user does not have read/write access to the following folder:" + ControlChars.CrLf + ControlChars.CrLf + Folder + ControlChars.CrLf + ControlChars.CrLf + "Please contact your network administrator.")
    End Sub

    Public Shared Sub ShowNoAccessToFileMessage(ByVal Folder As String)
        MsgBox("The current Windows user does not have read/write access to the following file:" + ControlChars.CrLf + ControlChars.CrLf + Folder + ControlChars.CrLf + ControlChars.CrLf + "Please contact your network administrator.")
    End Sub
End Class
End Namespace
