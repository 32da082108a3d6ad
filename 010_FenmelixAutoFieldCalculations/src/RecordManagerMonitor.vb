' Relays Monitor's record manager found events and remembers the latest control found. When
' AlwaysDisable is set, it also keeps that control disabled. The control is stored before the
' event is raised, so handlers can already read RecordManagerSelector.
Imports System.Windows.Forms
Imports Act.UI

Public Class RecordManagerMonitor
    Private _rmControl As Control
    Private _AlwaysDisable As Boolean
    Public Event NewRecordManagerControlFound(ByVal RecordManagerControl As Control)


    Public Sub New()
        AddHandler Monitor.NewRecordManagerControlFound, AddressOf Found
    End Sub
    Private Sub Found(ByVal RecordManagerControl As Control)
        _rmControl = RecordManagerControl
        ' AlwaysDisable is only checked when a control is found. The EnabledChanged handler then
        ' turns the control off again whenever something enables it.
        If _AlwaysDisable Then
            AddHandler RecordManagerControl.EnabledChanged, AddressOf Disable
            RecordManagerControl.Enabled = False
        End If
        RaiseEvent NewRecordManagerControlFound(RecordManagerControl)
    End Sub
    Private Sub Disable(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender, Control).Enabled = False
    End Sub
    ''' <summary>
    ''' Changing this value affects only controls found afterwards, not the current one.
    ''' </summary>
    Public Property AlwaysDisable As Boolean
        Get
            Return _AlwaysDisable
        End Get
        Set(value As Boolean)
            _AlwaysDisable = value
        End Set
    End Property
    Public ReadOnly Property RecordManagerSelector As Control
        Get
            Return _rmControl
        End Get
    End Property
End Class
