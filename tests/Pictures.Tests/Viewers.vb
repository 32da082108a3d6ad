' Test helper: clicks and right-click menu items of the picture viewers, as the mouse does.
Imports System.Reflection
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls

Module Viewers
    ''' <summary>Clicks a button or a picture.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>An item of a viewer's right-click menu, by its name.</summary>
    Public Function Menu(ByVal viewer As Control, ByVal name As String) As MenuItem
        Return CType(viewer.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(viewer), MenuItem)
    End Function

    ''' <summary>A small picture file of the given size, made in the temp folder.</summary>
    Public Function PictureFile(ByVal name As String, ByVal w As Integer, ByVal h As Integer) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "PictureViewerTests")
        IO.Directory.CreateDirectory(folder)
        Dim path = IO.Path.Combine(folder, name)
        Using bmp As New Bitmap(w, h)
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    ''' <summary>Runs the action with the trial of the software code begun 22 days ago (21 allowed),
    ''' then puts the trial dates back (the pack library's trials take its own encryption).</summary>
    Public Sub WithTrialOver(ByVal code As String, ByVal action As Action, Optional ByVal encrypt As Func(Of String, String) = Nothing)
        Dim crypt As Func(Of String, String) = If(encrypt, New Func(Of String, String)(AddressOf Crypto.EncryptString))
        Const FirstRunKey As String = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
        Const LastRunKey As String = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"
        Dim first = Registry.CurrentUser.CreateSubKey(FirstRunKey), last = Registry.CurrentUser.CreateSubKey(LastRunKey)
        Dim firstName = crypt("FirstRun" & code), lastName = crypt("LastRun" & code)
        Dim firstRun = first.GetValue(firstName), lastRun = last.GetValue(lastName)
        Try
            first.SetValue(firstName, crypt(Now.AddDays(-22).ToString()))
            last.SetValue(lastName, crypt(Now.AddMinutes(-1).ToString()))
            action()
        Finally
            If firstRun Is Nothing Then first.DeleteValue(firstName, False) Else first.SetValue(firstName, firstRun)
            If lastRun Is Nothing Then last.DeleteValue(lastName, False) Else last.SetValue(lastName, lastRun)
        End Try
    End Sub

    ''' <summary>A new control of the launched one's type, bound as it is and placed on the layout.</summary>
    Public Function PlaceLike(ByVal launched As Control, ByVal view As Act.UI.DetailView, ByVal ParamArray bound As String()) As Control
        Dim placed = CType(Activator.CreateInstance(launched.GetType()), Control)
        For Each name In bound
            Dim p = launched.GetType().GetProperty(name)
            p.SetValue(placed, p.GetValue(launched))
        Next
        view.PlaceLayoutControl(placed)
        Return placed
    End Function

    ''' <summary>Logs the host on as the user and has a viewer like the launched one, placed on the
    ''' layout and removed, read the pack's logon details in that session, as a session's layouts do.</summary>
    Public Sub LogOnAs(ByVal app As Act.UI.ActApplication, ByVal user As String, ByVal password As String, ByVal launched As Control, ByVal view As String, ByVal ParamArray bound As String())
        HostFixture.LogOnAs(app, user, password)
        Dim placed = PlaceLike(launched, app.DetailViews(view), bound)
        placed.Parent.Controls.Remove(placed) : placed.Dispose()
    End Sub

    ''' <summary>Answers the pack's logon window with Allison Mikola's password.</summary>
    Public Sub EnterPassword(ByVal logon As Form)
        Find(Of TextBox)(logon, "txtPassword").Text = "secret"
        Find(Of Button)(logon, "btnOK").PerformClick()
    End Sub
End Module
