' Test helper: answers the modal windows an action opens (by type name, from a WinForms timer started
' before it), closes a context menu from another thread, presses mouse buttons, and stands the
' Notifier Pack's trial (code NPC) at a given first-run day.
Imports Microsoft.Win32
Imports Fenmelix.AdvancedLayoutControls

Module Dialogs
    Public Function Answer(ByVal action As Action, ByVal ParamArray answers As KeyValuePair(Of String, Action(Of Form))()) As List(Of String)
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' Only the last one opened, which a user can reach (Mono shows a window before its Load, which may open another).
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).Reverse().Take(1).Where(Function(x) Not seen.Contains(x)).ToList()
                                           Dim a = answers.FirstOrDefault(Function(p) p.Key = f.GetType().Name)
                                           seen.Add(f)
                                           If a.Value Is Nothing Then f.Close() Else f.BeginInvoke(Sub() a.Value.Invoke(f))
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen.Select(Function(f) f.GetType().Name).ToList()
    End Function

    Public Function [When](ByVal formType As String, ByVal answer As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(formType, answer)
    End Function

    Public Function Find(Of T As Control)(ByVal c As Control, ByVal name As String) As T
        Return CType(c.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Press(ByVal c As Control, ByVal which As MouseButtons)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(which, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Right-clicks the control and returns the texts of the context menu it showed (kept in
    ''' the field named), which another thread closes since the menu runs its own loop.</summary>
    Public Function MenuOf(ByVal owner As Control, ByVal target As Control, Optional ByVal field As String = "_ContextMenu1") As ContextMenu
        Dim f = owner.GetType().GetField(field, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(f.GetValue(owner), ContextMenu)
                                                If shown Is Nothing Then Return
                                                Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            Press(target, MouseButtons.Right)
        End Using
        Return CType(f.GetValue(owner), ContextMenu)
    End Function

    ''' <summary>Runs the action until the condition holds, handling the window's messages (timers).</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 4) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Private Const FirstRunKey As String = "Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"
    Private Const LastRunKey As String = "Software\Classes\Software\Microsoft\Windows\CurrentVersion\"

    ''' <summary>The Notifier Pack's trial as first run that many days ago; Nothing clears it.</summary>
    Public Sub TrialUsed(ByVal days As Integer?)
        Dim first = Registry.CurrentUser.CreateSubKey(FirstRunKey), last = Registry.CurrentUser.CreateSubKey(LastRunKey)
        If days Is Nothing Then
            first.DeleteValue(Crypto.EncryptString("FirstRunNPC"), False) : last.DeleteValue(Crypto.EncryptString("LastRunNPC"), False)
        Else
            first.SetValue(Crypto.EncryptString("FirstRunNPC"), Crypto.EncryptString(Now.AddDays(-days.Value).ToString()))
            last.SetValue(Crypto.EncryptString("LastRunNPC"), Crypto.EncryptString(Now.ToString()))
        End If
    End Sub
End Module
