''' <summary>
''' What the file browser is opened with and what it hands back: the remote folder, the mode, and
''' the local files the user chose (LinkedFiles, which keeps only files still on disk).
''' </summary>
Public Class FileBrowserContext
    Public Property CurrentRemotePath As String
    Public Property CurrentMode As FileBrowserMode
    Public Property UserRejectedSelection As Boolean
    Public Property SelectedFiles As Boolean
    Public Property RefreshView As Boolean
    Private ReadOnly _linkedFiles As New List(Of LinkedFile)

    Public ReadOnly Property LinkedFiles As List(Of LinkedFile)
        Get
            _linkedFiles.RemoveAll(Function(f) Not IO.File.Exists(f.FullName))
            Return _linkedFiles
        End Get
    End Property
End Class

Public Enum FileBrowserMode
    Browse
    Stream
End Enum

''' <summary>
''' A local file chosen in the browser, not on the remote yet. Importing or disposing it takes it off
''' its context's list.
''' </summary>
Public Class LinkedFile
    Implements IDisposable

    Private ReadOnly context As FileBrowserContext
    Public ReadOnly Property FullName As String

    Sub New(context As FileBrowserContext, fullName As String)
        Me.context = context
        Me.FullName = fullName
    End Sub

    ''' <summary>Attaches the file to the contact (a Library Document history).</summary>
    Public Sub ImportAttachment(contact As CurrentContact, remotePath As String)
        CurrentContact.RecordDocument(contact.ContactId, IO.Path.GetFileName(FullName), FullName)
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        context.LinkedFiles.Remove(Me)
    End Sub
End Class

''' <summary>
''' The file browser: the user picks local files to load for the contact.
''' </summary>
Public Class LoadFilesBP
    Private ReadOnly context As FileBrowserContext

    Sub New(context As FileBrowserContext)
        Me.context = context
    End Sub

    ''' <summary>Shows the browser; returns the remote folder it was opened on.</summary>
    Public Function Run(owner As IWin32Window) As String
        Using dialog As New OpenFileDialog With {.Multiselect = True, .Title = "Load files (OneDrive)"}
            context.UserRejectedSelection = dialog.ShowDialog(owner) <> DialogResult.OK
            If Not context.UserRejectedSelection Then
                For Each f In dialog.FileNames
                    context.LinkedFiles.Add(New LinkedFile(context, f))
                Next
            End If
        End Using
        Return context.CurrentRemotePath
    End Function
End Class

''' <summary>
''' Uploads local files into a remote folder.
''' </summary>
Public Class UploadFilesBP
    ''' <summary>Uploads the file into the folder of that id and returns the remote item.</summary>
    Public Function UploadFromDisk(fullname As String, remotePath As String) As Model.File
        Dim request As New RestSharp.RestRequest(remotePath & "/files", RestSharp.Method.POST)
        request.AddHeader("filename", """" & IO.Path.GetFileName(fullname) & """")
        request.AddFile("file", fullname)
        Dim response = New RestSharp.RestClient(Plugin.MeURL) With {.Authenticator = New Client.AccessTokenAuthenticator(CurrentClient.GetCurrentAccessToken())}.Execute(Of Model.File)(request)
        If response.ResponseStatus <> RestSharp.ResponseStatus.Completed OrElse CInt(response.StatusCode) >= 400 Then Throw New Exceptions.OneDriveException(response)
        Return response.Data
    End Function
End Class

''' <summary>
''' Signs the user in (the sign-in window) and keeps the tokens under the add-on's registry key.
''' </summary>
Public Class AccessAccountHandlerBP
    Public Function AuthorizeOnline(ByRef status As AuthorizationStatus) As Boolean
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(thisAddon.RegistryKey)
        Using frm As New frmLogin(CStr(key.GetValue("AccessToken")), CStr(key.GetValue("RefreshToken")))
            If frm.ShowDialog(ActiveOwner) <> DialogResult.OK Then
                status = AuthorizationStatus.Cancelled
                Return False
            End If
            key.SetValue("AccessToken", frm.accessToken)
            key.SetValue("RefreshToken", frm.refreshToken)
        End Using
        status = AuthorizationStatus.Authorized
        Return True
    End Function
End Class

Public Enum AuthorizationStatus
    Cancelled
    Authorized
End Enum

''' <summary>
''' The arguments of a command; the host's commands pass none.
''' </summary>
Public Class WidgetEventArgs
    Inherits EventArgs
End Class

''' <summary>
''' The add-on's log: a line with the time in OneDrivePlugin.log in its data folder.
''' </summary>
Public Module Log
    Public Sub Write(message As String)
        IO.File.AppendAllText(IO.Path.Combine(thisAddon.DataFolder, "OneDrivePlugin.log"), String.Format("{0:s} {1}{2}", Now, message, vbCrLf))
    End Sub
End Module
