' Test helpers: the windows a command opens, with a message box's text; a harmless local command
' the tests start (touch on a file of their own), and waiting for what it leaves.
Public Module Helpers
    ''' <summary>The windows a command opens, by type name; a message box as "MessageBoxForm|its text".
    ''' Each is answered by the action given for its type name, else closed.</summary>
    Public Function Shown(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New Queue(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        answers("MessageBoxForm") = Sub(f) texts.Enqueue(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        Return Answering(command, answers).Select(Function(n) If(n = "MessageBoxForm", n & "|" & texts.Dequeue(), n)).ToList()
    End Function

    ''' <summary>A new file name under the temporary folder that nothing has made yet.</summary>
    Public Function Mark() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "buttons-test-" & Guid.NewGuid().ToString("N"))
    End Function

    ''' <summary>True once the condition holds, within the seconds given (five by default).</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Threading.Thread.Sleep(50) : Application.DoEvents()
        Loop
        Return condition()
    End Function

    ''' <summary>Answers Mono's file dialog with a path: its file name box, then Open.</summary>
    Public Sub ChooseFile(ByVal f As Form, ByVal path As String)
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        all(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
        all(f).OfType(Of Button)().First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    ''' <summary>The old General Pack's trial (clsLock, product code GLP) as first run that many days
    ''' ago and last run now; Nothing starts it anew.</summary>
    Public Sub PackTrialUsed(ByVal days As Integer?)
        Dim crypt = Function(t As String) Fenmelix.AdvancedLayoutControls.Crypto.EncryptString(t)
        Using first = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Identities\{E125C281-A491-4334-86C6-1F129166342O}\Software\Microsoft\Windows\CurrentVersion"),
              last = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\Software\Microsoft\Windows\CurrentVersion\")
            If days Is Nothing Then
                first.DeleteValue(crypt("FirstRunGLP"), False)
                last.DeleteValue(crypt("LastRunGLP"), False)
            Else
                first.SetValue(crypt("FirstRunGLP"), crypt(Now.AddDays(-days.Value).ToString()))
                last.SetValue(crypt("LastRunGLP"), crypt(Now.ToString()))
            End If
        End Using
    End Sub

    ''' <summary>Presses the right button on a control (on the part that takes the press) and returns the
    ''' menu it shows; the menu runs its own loop while shown, which another thread ends.</summary>
    Public Function RightClickMenu(ByVal owner As Control, Optional ByVal pressed As Control = Nothing) As ContextMenu
        Dim menu = owner.GetType().GetProperty("ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(menu.GetValue(owner), ContextMenu)
                                                If shown Is Nothing Then Return
                                                Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                tracker?.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(If(pressed, owner), {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        End Using
        Return CType(menu.GetValue(owner), ContextMenu)
    End Function

    ''' <summary>The texts of a menu's items.</summary>
    Public Function Texts(ByVal items As Menu.MenuItemCollection) As String()
        Return items.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()
    End Function

    ''' <summary>Runs a designer verb that asks a folder and answers Mono's folder dialog (the designer's
    ''' FolderBrowserDialog1) with the path, as a pick in its tree does.</summary>
    Public Sub RunFolderVerb(ByVal designer As ActHost.LayoutDesigner, ByVal verb As String, ByVal path As String)
        Dim dialog = designer.Designer.GetType().GetProperty("FolderBrowserDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Shown(Sub() designer.RunVerb(verb), New Dictionary(Of String, Action(Of Form)) From {
            {"DialogForm", Sub(f)
                               GetType(FolderBrowserDialog).GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dialog.GetValue(designer.Designer), path)
                               f.DialogResult = DialogResult.OK
                           End Sub}})
    End Sub
End Module

''' <summary>The launcher for a test class, started and closed as HostFixture does, answering the windows
''' that open meanwhile, so that an error window a part shows while the host closes waits for no user.</summary>
Public Class ButtonsFixture
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        Answering(Sub() Host = New HostFixture())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub
End Class
