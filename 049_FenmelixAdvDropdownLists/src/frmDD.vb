''' <summary>
''' The drop-down window of a field: the values of its static lists under the field's box; the
''' value picked is written into the box, and the window closes.
''' </summary>
Friend Class frmDD
    Inherits Form

    Private ReadOnly _Field As Act.Framework.ComponentModel.DBFieldDescriptor
    Private ReadOnly _Box As Control
    Friend ReadOnly lstValues As New ListBox With {.Name = "lstValues", .Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal Box As Control, ByVal Lists() As clsStaticList, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer)
        _Field = Field : _Box = Box
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        For Each l In If(Lists, New clsStaticList() {})
            If l Is Nothing OrElse l.Values Is Nothing Then Continue For
            Dim values = l.Values.Split(";"c).Where(Function(v) v <> "" AndAlso Not lstValues.Items.Contains(v)).ToArray()
            If Not l.DoNotSort Then Array.Sort(values, StringComparer.CurrentCultureIgnoreCase)
            lstValues.Items.AddRange(values)
        Next
        Controls.Add(lstValues)
        Bounds = New Rectangle(Left, Top, Width, Math.Min(200, Math.Max(lstValues.ItemHeight, lstValues.ItemHeight * lstValues.Items.Count) + 4))
        AddHandler lstValues.Click, Sub() Choose()
        AddHandler lstValues.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Choose() Else If e.KeyCode = Keys.Escape Then Close()
    End Sub

    ''' <summary>Writes the selected value into the field's box.</summary>
    Public Sub Choose()
        If lstValues.SelectedItem Is Nothing Then Return
        _Box.Text = CStr(lstValues.SelectedItem)
        Close()
    End Sub
End Class
