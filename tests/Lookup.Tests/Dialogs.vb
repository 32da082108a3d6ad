' Test helper: runs a command that shows a modal window and acts on that window, found by its type
' name, from a timer of the UI thread as a user would (once ready says the window is set up, at
' most 5 s); the action closes it.
Public Module Dialogs
    Public Sub Run(ByVal formType As String, ByVal act As Action(Of Form), ByVal command As Action, Optional ByVal ready As Func(Of Form, Boolean) = Nothing)
        Dim since As Date = Date.MaxValue
        Dim failure As Exception = Nothing
        Dim done = False, closed = False
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType AndAlso x.Visible)
                                       ' Under Mono a window closed while it still loads (a message box of its Load
                                       ' answered first) stays open: it is closed again once it is answered.
                                       If f IsNot Nothing AndAlso closed Then f.Close()
                                       If f Is Nothing OrElse done Then Return
                                       If since = Date.MaxValue Then since = Date.Now
                                       If ready IsNot Nothing AndAlso Not ready(f) AndAlso Date.Now < since.AddSeconds(30) Then Return
                                       done = True
                                       Try
                                           act(f)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       If f.Visible Then f.Close()
                                       closed = True
                                   End Sub
            timer.Start()
            command()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & formType, failure)
        Assert.True(done, formType & " was not shown")
    End Sub

    ''' <summary>The URN of the menu command with that caption, at any depth of the menu bar.</summary>
    Public Function CommandUrn(ByVal app As Act.UI.ActApplication, ByVal caption As String) As String
        Dim found As Func(Of IEnumerable(Of Act.UI.Core.CommandBarControl), Act.UI.Core.CommandBarControl) =
            Function(items) items.Select(Function(c) If(c.Caption = caption, c, found(c.SubItems))).FirstOrDefault(Function(c) c IsNot Nothing)
        Dim item = found(app.Explorer.CommandBarCollection("Connected Menus").ControlCollection)
        Return If(item Is Nothing, Nothing, item.Urn)
    End Function

    ''' <summary>The value of a shared field of a part's class, by the class's full name.</summary>
    Public Function SharedField(ByVal typeName As String, ByVal field As String) As Object
        Dim t = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType(typeName)).First(Function(x) x IsNot Nothing)
        Return t.GetField(field, Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>Runs a command that asks for a file, and answers the file dialog (Mono's window: its
    ''' file name box, then Open or Save) with the path.</summary>
    Public Sub ChooseFile(ByVal path As String, ByVal command As Action)
        Run("DialogForm", Sub(d)
                              Dim all As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
                              all(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
                              all(d).OfType(Of Button)().First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                          End Sub, command)
    End Sub

    ''' <summary>A control of the window by name, at any depth.</summary>
    Public Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Raises a control's DragDrop event with the data, as a drop with the mouse does.</summary>
    Public Sub Drop(ByVal target As Control, ByVal data As Object)
        Dim e As New DragEventArgs(New DataObject(data), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
        If e.Effect <> DragDropEffects.None Then GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    End Sub
End Module
