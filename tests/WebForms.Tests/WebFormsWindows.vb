' The web-forms tests' window helpers, the same for 012 and 013: WebForms.Tests' host and
' WebFormsV2.Tests' host (whose project compiles this file too) inherit them.
Public MustInherit Class WebFormsWindows
    Inherits HostFixture

    ''' <summary>A (non-public) field or property of an object of the add-on.</summary>
    Public Shared Function Field(ByVal instance As Object, ByVal name As String) As Object
        Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim f = instance.GetType().GetField(name, flags)
        Return If(f IsNot Nothing, f.GetValue(instance), instance.GetType().GetProperty(name, flags).GetValue(instance))
    End Function

    ''' <summary>
    ''' Runs a command and answers the windows it opens, the top one first, as a user would: by the
    ''' answer given for its type name, which returns False while the window is not ready (it is
    ''' asked again, never waited for), else by closing it (Cancel, as its close box does: Mono ignores
    ''' a close while the display's focus is on another modal window); a message box is closed or, for
    ''' a question (Yes and No), answered Yes. Returns the windows in the order they were answered, a message box
    ''' as "MessageBoxForm|its text", an error report as "FormError|its text".
    ''' </summary>
    Public Shared Function Answer(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Func(Of Form, Boolean)) = Nothing) As List(Of String)
        Dim answered As New List(Of String)
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                                       If f Is Nothing OrElse f.Tag IsNot Nothing Then Return
                                       f.Tag = "answering"
                                       f.BeginInvoke(New MethodInvoker(Sub()
                                                                           Try
                                                                               Dim name = f.GetType().Name
                                                                               Dim text = CStr(If(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance), f.GetType().GetField("m_sMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance))?.GetValue(f))
                                                                               If answers IsNot Nothing AndAlso answers.ContainsKey(name) AndAlso Not answers(name)(f) Then
                                                                                   f.Tag = Nothing
                                                                                   Return
                                                                               End If
                                                                               f.Tag = "answered"
                                                                               answered.Add(If(text Is Nothing, name, name & "|" & text.TrimEnd()))
                                                                               Dim buttons = f.GetType().GetField("msgbox_buttons", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                                                                               If buttons IsNot Nothing AndAlso {MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel}.Contains(CType(buttons, MessageBoxButtons)) Then f.DialogResult = DialogResult.Yes
                                                                               If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                                                                           Catch ex As Exception
                                                                               failure = ex
                                                                               f.Tag = "answered"
                                                                               f.DialogResult = DialogResult.Cancel
                                                                           End Try
                                                                       End Sub))
                                   End Sub
            timer.Start()
            OnWindowThread(command)
        End Using
        If failure IsNot Nothing Then Throw New Exception("In " & String.Join(", ", answered), failure)
        Return answered
    End Function

    ''' <summary>The main window is ready once it has loaded its forms.</summary>
    Public Shared Function Loaded(ByVal f As Form) As Boolean
        Return Not CType(Field(f, "bgwGetForms"), ComponentModel.BackgroundWorker).IsBusy
    End Function

    ''' <summary>A window that closes itself (a progress window) is answered once it has ended.</summary>
    Public Shared Function Ended(ByVal f As Form) As Boolean
        Return f.DialogResult <> DialogResult.None
    End Function

    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Waits (running the message loop) until the main window has reloaded its forms.</summary>
    Public Shared Sub Reloaded(ByVal f As Form)
        Dim limit = Date.Now.AddSeconds(20)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While Not Loaded(f) AndAlso Date.Now < limit
    End Sub

    ''' <summary>Selects a form (or series) of the main window's list by name.</summary>
    Public Shared Sub SelectForm(ByVal f As Form, ByVal name As String)
        Dim list = Find(Of ComboBox)(f, "cboForms")
        list.SelectedItem = list.Items.Cast(Of Object)().First(Function(x) CStr(CallByName(x, "Name", CallType.Get)) = name)
    End Sub

    ''' <summary>Clicks an item of the main window's menu.</summary>
    Public Shared Sub Menu(ByVal f As Form, ByVal name As String)
        CType(Field(f, name), MenuItem).PerformClick()
    End Sub
End Class
