' The Evernote tests' one launcher (067, 131) with the note-taking service's stand-in, as ActHost.exe
' starts them, signed in with a kept token (the service's sign-in pages need a browser engine, which
' Mono lacks), and the helper that answers the windows the add-ons open.
Imports EvernoteServices
Imports Fenmelix.EvernotePlugin

<CollectionDefinition("Evernote")>
Public Class EvernoteCollection
    Implements ICollectionFixture(Of EvernoteHost)
End Class

Public Class EvernoteHost
    Inherits HostFixture
    Implements IDisposable

    Public Const Tools As String = "act-ui://com.act/application/menu/tools/"
    Public ReadOnly Server As EvernoteServer = EvernoteServer.Start()

    Public Sub New()
        App.Show()
        App.ShowDetailView("Contact")
        Fenmelix.EvernotePlugin.Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DEVELOPER_TOKEN, "token", Fenmelix.ACTExpo.ApplicationSettings.Location.User)
    End Sub

    ''' <summary>Runs a command and answers the windows it opens (ModalWindows): a message box Yes to a
    ''' question, else OK, unless an action is given for it.</summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        If Not answers.ContainsKey("MessageBoxForm") Then
            answers("MessageBoxForm") = Sub(f) f.DialogResult = If(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).EndsWith("?"), DialogResult.Yes, DialogResult.OK)
        End If
        Return ModalWindows.Answer(command, answers)
    End Function

    ''' <summary>Runs the main window's command and works it.</summary>
    Public Shared Function FromMainWindow(ByVal work As Action(Of frmMain), ByVal answers As Dictionary(Of String, Action(Of Form))) As List(Of String)
        answers("frmMain") = Sub(f) work(CType(f, frmMain))
        Return Answer(Sub() Act.UI.ActApplication.Instance.RunCommand(Tools & "Evernote Plugin for Act!"), answers)
    End Function

    ''' <summary>A note of the account with that title and text in its notebook, and files attached.</summary>
    Public Function AddNote(ByVal title As String, ByVal body As String, ParamArray files As String()) As Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note
        Dim note As New Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Note With {.Title = title, .Resources = New List(Of Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource)}
        Export.CreateNoteContent(note, body)
        For Each file In files
            note.Resources.Add(New Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Resource With {.Mime = "application/octet-stream",
                .Data = New Fenmelix.EvernoteConnect.Evernote.EDAM.Type.Data With {.Body = Text.Encoding.UTF8.GetBytes("content of " & file)},
                .Attributes = New Fenmelix.EvernoteConnect.Evernote.EDAM.Type.ResourceAttributes With {.FileName = file, .Attachment = True}})
        Next
        Return Server.NoteStore.createNote("token", note)
    End Function

    Public Sub Close() Implements IDisposable.Dispose
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Server.Dispose()
        MyBase.Dispose()
    End Sub
End Class
