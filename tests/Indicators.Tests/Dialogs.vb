' Test helper: runs an action that opens modal dialogs, and answers each dialog (by its type name)
' from a WinForms timer, as a user would.
Module Dialogs
    ''' <summary>Returns the type names of the dialogs that opened, in order.</summary>
    Public Function Answer(ByVal action As Action, ByVal ParamArray answers As KeyValuePair(Of String, Action(Of Form))()) As List(Of String)
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not seen.Contains(x)).ToList()
                                           Dim a = answers.FirstOrDefault(Function(p) p.Key = f.GetType().Name)
                                           seen.Add(f)
                                           If a.Value Is Nothing Then f.Close() Else a.Value.Invoke(f)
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

    ''' <summary>Selects the list item shown as the text in the form's list box and clicks its button.</summary>
    Public Function Pick(ByVal item As String, Optional ByVal list As String = "ListBox1", Optional ByVal button As String = "btnOK") As Action(Of Form)
        Return Sub(f)
                   Dim l = CType(f.Controls.Find(list, True)(0), ListBox)
                   l.SelectedIndex = l.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf(item)
                   CType(f.Controls.Find(button, True)(0), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>The ContactAgeField the launcher placed asks for its date field once its window is
    ''' made; Birth Date is picked.</summary>
    Public Sub ContactAgeAsksForItsDateField(ByVal fixture As HostFixture)
        Dim launched As Object = fixture.LayoutControl("Fenmelix.Contact_AgeField.CustomComponent.ContactAgeField")
        If launched.DateFieldDescriptor IsNot Nothing Then Return
        Answer(Sub()
                   Dim window = CType(launched, Control).Handle
               End Sub, [When]("FrmFields", Pick("Birth Date")))
    End Sub
End Module
