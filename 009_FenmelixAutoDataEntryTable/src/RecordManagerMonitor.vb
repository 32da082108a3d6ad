''' <summary>
''' Use this object when you want to monitor the creation of a RecordManager control on the detail main form.
''' </summary>
Public Class RecordManagerMonitor
    Private _rmControl As Control
    Private _AlwaysDisable As Boolean
    ''' <summary>
    ''' Subscribes to the shared Monitor event, so every instance is told about each new selector
    ''' control.
    ''' </summary>
    Sub New()
        AddHandler Monitor.NewRecordManagerControlFound, AddressOf Found
    End Sub
    Private Sub Found(ByVal RecordManagerControl As Control)
        _rmControl = RecordManagerControl
        ' AlwaysDisable is read only here, so setting it after a control is found has no effect on
        ' that control.
        If _AlwaysDisable Then
            ' The control is disabled now and is turned off again each time its Enabled value
            ' changes.
            AddHandler RecordManagerControl.EnabledChanged, AddressOf Disable
            RecordManagerControl.Enabled = False
        End If
        RaiseEvent NewRecordManagerControlFound(RecordManagerControl)
    End Sub
    Public Event NewRecordManagerControlFound(ByVal RecordManagerControl As Control)
    Private Sub Disable(ByVal sender As Object, ByVal e As EventArgs)
        ' Acts on the sender, the control whose Enabled value changed.
        CType(sender, Control).Enabled = False
    End Sub
    ''' <summary>
    ''' Set to true if the control has to be disabled (Enabled = false)
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property AlwaysDisable() As Boolean
        Get
            Return _AlwaysDisable
        End Get
        Set(ByVal value As Boolean)
            _AlwaysDisable = value
        End Set
    End Property
    ''' <summary>
    ''' The RecordManager selector control (label)
    ''' </summary>
    ''' <returns>Control</returns>
    Public ReadOnly Property RecordManagerSelector() As Control
        Get
            Return _rmControl
        End Get
    End Property
End Class
