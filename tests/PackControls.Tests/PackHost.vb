' The launcher that every test of this project shares (a pack add-on's registration keeps the first
' host it saw), started and closed answering the windows that open meanwhile; and the test helpers:
' the windows a command opens with a message box's text, waiting, right-click menus, folder verbs.
<CollectionDefinition("PackControls")>
Public Class PackControlsCollection
    Implements ICollectionFixture(Of PackHost)
End Class

Public Class PackHost
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        TrialUsed(Nothing)
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub
End Class

Public Module Helpers
    ''' <summary>The windows a command opens, by type name; a message box as "MessageBoxForm|its text".</summary>
    Public Function Shown(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New Queue(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        answers("MessageBoxForm") = Sub(f) texts.Enqueue(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        Return Answering(command, answers).Select(Function(n) If(n = "MessageBoxForm", n & "|" & texts.Dequeue(), n)).ToList()
    End Function

    ''' <summary>True once the condition holds, within the seconds given (five by default).</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > until
            Threading.Thread.Sleep(50) : Application.DoEvents()
        Loop
        Return condition()
    End Function

    ''' <summary>Presses the right button on a control and returns the menu it shows (ContextMenu1); the
    ''' menu runs its own loop while shown, which another thread ends.</summary>
    Public Function RightClickMenu(ByVal owner As Control) As ContextMenu
        Dim menu = owner.GetType().GetProperty("ContextMenu1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Using closer As New Threading.Timer(Sub()
                                                Dim shown = CType(menu.GetValue(owner), ContextMenu)
                                                If shown Is Nothing Then Return
                                                Dim tracker = GetType(Menu).GetProperty("Tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(shown)
                                                tracker?.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(tracker, Nothing)
                                            End Sub, Nothing, 300, 300)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        End Using
        Return CType(menu.GetValue(owner), ContextMenu)
    End Function

    Public Function Texts(ByVal items As Menu.MenuItemCollection) As String()
        Return items.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()
    End Function

    ''' <summary>Runs a designer verb that asks a folder (the designer's FolderBrowserDialog1) and answers
    ''' Mono's folder dialog with the path, as a pick in its tree does.</summary>
    Public Sub RunFolderVerb(ByVal designer As ActHost.LayoutDesigner, ByVal verb As String, ByVal path As String)
        Dim dialog = designer.Designer.GetType().GetProperty("FolderBrowserDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Shown(Sub() designer.RunVerb(verb), New Dictionary(Of String, Action(Of Form)) From {
            {"DialogForm", Sub(f)
                               GetType(FolderBrowserDialog).GetField("selectedPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(dialog.GetValue(designer.Designer), path)
                               f.DialogResult = DialogResult.OK
                           End Sub}})
    End Sub

    ''' <summary>Picks the list box item shown as the text and clicks OK (the pack's field chooser).</summary>
    Public Function PickField(ByVal item As String) As Action(Of Form)
        Return Sub(f)
                   Dim list = Find(Of ListBox)(f, "ListBox1")
                   list.SelectedItem = list.Items.Cast(Of Object)().Single(Function(o) o.ToString() = item)
                   Find(Of Button)(f, "btnOK").PerformClick()
               End Sub
    End Function
End Module
