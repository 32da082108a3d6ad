' Helpers of the monitor tests: the detail layouts' field boxes, focus moves as the user makes them,
' and the message loop run for a while (timers, focus events).
Imports Act.UI

Friend Module Ui
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>The field control of a column on the detail layout of a record type.</summary>
    Public Function FieldControl(ByVal app As ActApplication, ByVal recordType As String, ByVal column As String) As Control
        Return app.DetailViews(recordType).PanelDetail.Controls.Cast(Of Control)().First(Function(c) TypeOf c IsNot Label AndAlso CObj(c).FieldDescriptor.ColumnName = column)
    End Function

    ''' <summary>Puts the focus in a field control, as a click in it does.</summary>
    Public Sub Focus(ByVal field As Control)
        Dim box = If(TypeOf field Is PickList.LayoutPickListControl, CType(field, PickList.LayoutPickListControl).Textbox, field)
        box.Focus()
        Pump(50)
    End Sub

    ''' <summary>Runs an action while a timer answers the dialogs it opens, by form type name.</summary>
    Public Sub WithDialogs(ByVal action As Action, ByVal answer As Action(Of Form))
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           answer(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function
End Module
