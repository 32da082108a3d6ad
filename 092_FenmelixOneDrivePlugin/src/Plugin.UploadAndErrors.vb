' Shared upload and error helpers for the plugin. Both ShowExceptionMessage overloads format the
' text as "method : message", write it to the log and show it. UploadFile hands the work to
' UploadFilesBP.UploadFromDisk. On a OneDriveException it either shows the not-connected message
' (status "0") or reports the error. In both of those cases it returns Nothing. CanExecute returns
' True on every call.
Imports Fenmelix.OneDrivePlugin.Model
Imports System.IO
Imports Act.UI
Imports Fenmelix.OneDrivePlugin.Exceptions
Imports System.Reflection


Partial Module Plugin

    Public Function CanExecute(ByVal s As Object, ByVal e As WidgetEventArgs, ByVal param As String) As Object
        CanExecute = True
    End Function

  

    ''' <summary>
    ''' The status is shown only when the handler returns True. Nothing is assigned to the function
    ''' name, so callers receive Nothing.
    ''' </summary>
    Private Function AuthorizeOnline() As Object
        Dim eStatus As AuthorizationStatus
        Dim eHandler As AccessAccountHandlerBP = _
            New AccessAccountHandlerBP()

        If eHandler.AuthorizeOnline(eStatus) Then
            MessageBox.Show(eStatus.ToString)
        End If

    End Function

    ''' <summary>
    ''' This overload is picked when the argument's static type is OneDriveException. Its output
    ''' matches the general overload: MethodName "UploadFile" with message "X" gives "UploadFile :
    ''' X".
    ''' </summary>
    Public Sub ShowExceptionMessage(ByVal MethodName As String, _
                                    ByVal ex As Exceptions.OneDriveException)

        Dim ErrorMessage As String = String.Format("{0} : {1}", _
                                                         MethodName, _
                                                         ex.Message)

        Log.Write(ErrorMessage)
        MessageBox.Show(ErrorMessage)
    End Sub

    Public Sub ShowExceptionMessage(ByVal MethodName As String, _
                                    ByVal ex As Exception)

        Dim ErrorMessage As String = String.Format("{0} : {1}", _
                                                              MethodName, _
                                                              ex.Message)
        Log.Write(ErrorMessage)
        MessageBox.Show(ErrorMessage)
    End Sub

    Public Sub ActivationFailed(ByVal ErrorMessage As String)
        ' A Nothing or empty message shows nothing at all.
        If Not String.IsNullOrEmpty(ErrorMessage) Then
            MessageBox.Show(String.Concat("Connection Error: (", ErrorMessage, ")", Environment.NewLine))
        End If

    End Sub

    ''' <summary>
    ''' Upload file with remote path doesn't check the file name
    ''' </summary>
    ''' <param name="fullname"></param>
    ''' <param name="remotePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UploadFile(ByVal fullname As String, _
                               ByVal remotePath As String) As Model.File

        ' Only OneDriveException is caught here. Any other exception reaches the caller, such as
        ' the Catch in OnOneDriveLoadClick.
        Try

            Dim uplBP As UploadFilesBP = New UploadFilesBP
            Dim file As Model.File

            file = uplBP.UploadFromDisk(fullname, remotePath)

            ShowLoggedInfo()

            Return file

        Catch ex As Exceptions.OneDriveException
            ' Status "0" shows the not-connected message; any other code shows the error message.
            ' The function then returns Nothing.
            If ex.StatusCode = "0" Then
                DisplayNotConnectedMessage()
            Else
                ShowExceptionMessage("UploadFile", ex)
            End If
        End Try
    End Function

    Public Sub ShowLoggedInfo()

    End Sub

#Region "utilities"

    Public Sub DisplayNotConnectedMessage()
        MessageBox.Show(String.Format("The OneDrive plugin can't connect to the remote server." & vbCrLf & _
                                      "Contact the administrator to make sure " & vbCrLf & _
                                      "the server is available"))
    End Sub

#End Region

End Module
