' The launcher's stand-in for the host's layout designer: a design surface that hosts a layout
' control with its LayoutControlDesigner, as a newly placed control, so that the designer's verbs
' can be run; SaveTo puts the designed control (a tab control with its pages) on a record layout as
' a saved layout would; Show and Close open and close the designer's window.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Public Class LayoutDesigner
    Public ReadOnly Property Surface As New DesignSurface()
    Public ReadOnly Property Host As IDesignerHost
    Public ReadOnly Property Control As Control
    Public ReadOnly Property Designer As IDesigner

    ''' <summary>Places a new control of the type on a layout form, as the designer's toolbox does.</summary>
    Public Sub New(ByVal controlType As Type)
        Me.New(controlType, Nothing)
    End Sub

    ''' <summary>Opens a view's layout, with its field boxes, as the host's Tools > Design Layouts does.</summary>
    Public Sub New(ByVal layout As Act.UI.DetailView)
        Me.New(Nothing, layout)
    End Sub

    ''' <summary>Opens a view's layout, with its field boxes, and places a new control of the type on it.</summary>
    Public Sub New(ByVal controlType As Type, ByVal layout As Act.UI.DetailView)
        Surface.BeginLoad(GetType(Form))
        Host = CType(Surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        For Each field In If(layout?.PanelDetail.Controls.OfType(Of Act.UI.PickList.LayoutPickListControl)(), {})
            Dim box = CType(Activator.CreateInstance(field.GetType(), field.CurrentBinder.Field), Control)
            Host.Container.Add(box)
            CType(Host.RootComponent, Form).Controls.Add(box)
        Next
        If controlType Is Nothing Then Return
        Control = CType(Host.CreateComponent(controlType), Control)
        CType(Host.RootComponent, Form).Controls.Add(Control)
        Designer = Host.GetDesigner(Control)
        Dim componentDesigner = TryCast(Designer, ComponentDesigner)
        If componentDesigner IsNot Nothing Then componentDesigner.InitializeNewComponent(Nothing)
        ' The designer's form is on screen in the host, so a placed control gets its window at once.
        Dim window = Control.Handle
    End Sub

    ''' <summary>Places a run-time copy of the designed control, with the property values the designer
    ''' would save in the layout, on a detail view's layout.</summary>
    Public Function SaveTo(ByVal view As Act.UI.DetailView) As Control
        Dim copy = CType(Activator.CreateInstance(Control.GetType(), nonPublic:=True), Control)
        For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(Control.GetType())
            If p.IsReadOnly OrElse p.SerializationVisibility <> DesignerSerializationVisibility.Visible OrElse p.Name = "Name" Then Continue For
            If p.ShouldSerializeValue(Control) Then p.SetValue(copy, p.GetValue(Control))
        Next
        ' A tab control's pages are saved with it, in their order.
        For Each page In If(TryCast(Control, TabControl)?.TabPages.Cast(Of TabPage)(), {})
            CType(copy, TabControl).TabPages.Add(New TabPage(page.Text) With {.Name = page.Name})
        Next
        view.PlaceLayoutControl(copy)
        Return copy
    End Function

    ''' <summary>The designer's window, titled as the host's ("Layout Designer - " and the layout), showing
    ''' the design surface; Show opens it in front, Close closes it.</summary>
    Public ReadOnly Property Window As New Form With {.Text = "Layout Designer", .Size = New Size(640, 480)}

    Public Sub Show(Optional ByVal layoutName As String = Nothing)
        If layoutName IsNot Nothing Then Window.Text = "Layout Designer - " & layoutName
        Dim view = CType(Surface.View, Control)
        view.Dock = DockStyle.Fill
        Window.Controls.Add(view)
        Window.Show()
    End Sub

    Public Sub Close()
        Window.Close()
    End Sub

    Public ReadOnly Property Verbs As DesignerVerbCollection
        Get
            Return Designer.Verbs
        End Get
    End Property

    ''' <summary>Runs the verb with that text; False when the designer has none.</summary>
    Public Function RunVerb(ByVal text As String) As Boolean
        For Each verb As DesignerVerb In Verbs
            If verb.Text = text Then
                verb.Invoke()
                Return True
            End If
        Next
        Return False
    End Function
End Class
