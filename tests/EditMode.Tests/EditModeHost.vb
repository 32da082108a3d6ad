' The launcher that every 024 test shares (its add-on registration keeps the first host it sees).
Imports Act.UI.PickList

<CollectionDefinition("EditMode")>
Public Class EditModeCollection
    Implements ICollectionFixture(Of EditModeHost)
End Class

Public Class EditModeHost
    Inherits HostFixture

    ''' <summary>The settings start unset: 024's ini file left by an earlier run is removed.</summary>
    Shared Sub New()
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", "On-Off Edit Mode", "On-Off Edit Mode.ini"))
    End Sub

    Public Sub New()
        App.Show()
        Pump(1500)
    End Sub

    Public Shared Sub Pump(ByVal ms As Integer)
        Dim until = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents() : Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>024's started plug-in (late-bound: its class is not public).</summary>
    Public ReadOnly Property EditMode As Object
        Get
            Return Plugin("Fenmelix.EditMode.Plugin")
        End Get
    End Property

    ''' <summary>The ini file 024 keeps its settings in, as a path of this system.</summary>
    Public ReadOnly Property IniFile As String
        Get
            Return CStr(EditMode.GetType().GetField("DataFile").GetValue(Nothing).Filename).Replace("\", "/")
        End Get
    End Property

    ''' <summary>The current contact layout's field box of a column.</summary>
    Public Function Box(ByVal column As String) As NuPicklistControl
        Return All(App.CurrentView).OfType(Of NuPicklistControl)().Single(Function(b) b.ContactFieldDescriptor.ColumnName = column)
    End Function

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>Double-clicks the detail layout, answering the trial window with Try.</summary>
    Public Sub DoubleClickLayout()
        Answer(Sub()
                   Dim panel = All(App.CurrentView).Single(Function(x) x.Name = "PanelDetail")
                   GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel, {EventArgs.Empty})
               End Sub, Sub(f)
                   If f.Name = "FormTrial" Then CType(f.Controls.Find("btnTry", True)(0), Button).PerformClick()
               End Sub)
        Pump(300)
    End Sub

    ''' <summary>Runs an action while a timer answers each window it opens.</summary>
    Public Shared Sub Answer(ByVal action As Action, ByVal answer As Action(Of Form))
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not TypeOf x Is Act.UI.ActApplication).ToList()
                                           answer(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub
End Class
