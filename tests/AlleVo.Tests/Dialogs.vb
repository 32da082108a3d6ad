' Test helpers: answering the modal windows a command opens, clicking a control as the mouse does,
' and setting the pack's trial (product code 810) to a number of days used.
Imports Microsoft.Win32
Imports Fenmelix.ACTExpo

Public Module Dialogs
    ''' <summary>Runs a command and answers each modal window that opens meanwhile, from a timer of the
    ''' UI thread as a user would: by the action given for its type name, else by closing it. Returns
    ''' the type names of the windows in the order they were answered.</summary>
    Public Function Answering(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim opened As New List(Of String)
        Dim failure As Exception = Nothing
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' The newest window first, one a tick: one opened by another's Load is answered before
                                       ' that one, which under Mono is visible while it still loads.
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x)).Reverse().Take(1).ToList()
                                           seen.Add(f) : opened.Add(f.GetType().Name)
                                           Try
                                               If answers IsNot Nothing AndAlso answers.ContainsKey(f.GetType().Name) Then answers(f.GetType().Name)(f)
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                           If f.Visible Then f.Close()
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & String.Join(", ", opened), failure)
        Return opened
    End Function

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Raises a control's Click, as a click of the mouse does.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Presses the right button on the target as the mouse does and returns the owner's menu
    ''' (ContextMenu1); the menu runs its own loop while shown, which another thread ends.</summary>
    Public Function RightClick(ByVal owner As Control, ByVal target As Control) As ContextMenu
        Dim menu = owner.GetType().GetProperty("ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(menu.GetValue(owner), ContextMenu)
                                                Dim tracker = If(shown Is Nothing, Nothing, GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown))
                                                tracker?.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        End Using
        Return CType(menu.GetValue(owner), ContextMenu)
    End Function

    ''' <summary>Calls a private method of a control, as its menu command does.</summary>
    Public Sub Invoke(ByVal c As Object, ByVal method As String)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>The pack's trial as if it began that many days ago; Nothing starts it anew.</summary>
    Public Sub TrialUsed(ByVal days As Integer?)
        Using first = Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                first.DeleteValue(Crypto.EncryptString("FirstRun810"), False)
                last.DeleteValue(Crypto.EncryptString("LastRun810"), False)
            Else
                first.SetValue(Crypto.EncryptString("FirstRun810"), Crypto.EncryptString(Now.AddDays(-days.Value).ToString()))
                last.SetValue(Crypto.EncryptString("LastRun810"), Crypto.EncryptString(Now.ToString()))
            End If
        End Using
    End Sub
End Module
