' Watches the text box inside one field's control on a given layout view and raises TextChanged
' with that field control whenever the text changes. When the requested view is not the one shown,
' or the text box cannot be found yet, a Windows Forms timer retries the lookup every TimerDelay
' milliseconds. Once the lookup succeeds, the timer is disabled and dropped.
Imports System.Windows.Forms
Imports Fenmelix.ACTExpo

Public Class FieldChangedMonitoring


    Private _txt As System.Windows.Forms.TextBox
    Private _viewType As ACTFunctions.ViewType
    Private _Field As Act.Framework.ComponentModel.DBFieldDescriptor
    Private _delay As Integer
    Private _ac As ACTFieldControl
    Delegate Sub TextChangedEventHandler(ByVal ac As Object)
    Public Event TextChanged As TextChangedEventHandler

    ''' <summary>
    ''' viewType arrives as an Integer and is stored as a ViewType; the first lookup runs at
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal Field As Act.Framework.ComponentModel.DBFieldDescriptor, ByVal viewType As Integer, ByVal TimerDelay As Integer)
        _Field = Field
        _viewType = viewType
        _delay = TimerDelay
        InitializeTextbox()
    End Sub

    ''' <summary>
    ''' Passes the stored field control, not the text box, to listeners.
    ''' </summary>
    Private Sub TxtChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent TextChanged(_ac)
    End Sub

    ''' <summary>
    ''' Retry timer. It exists only while a lookup is pending, and at most one is created at a time.
    ''' </summary>
    Dim tmr As System.Windows.Forms.Timer

    Private Sub InitializeTextbox()

        Dim CurrentView As ACTFunctions.ViewType = ACTFunctions.GetCurrentViewType(ACTAPPL)

        If CurrentView <> _viewType Then
            If tmr Is Nothing Then
                tmr = New System.Windows.Forms.Timer
                tmr.Interval = _delay
                tmr.Enabled = True
                AddHandler tmr.Tick, AddressOf Timer_Tick
            End If
            Exit Sub
        End If

        ' When the field is not on the layout, no timer is started here, so retrying stops unless
        ' a timer from an earlier miss is still running.
        _ac = LayoutFieldManager.GetControl(_viewType, _Field)

        If _ac Is Nothing = False Then
            _txt = Fenmelix.ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActTextbox", _ac.Control)
            If _txt Is Nothing = False Then
                AddHandler _txt.TextChanged, AddressOf TxtChanged
                If tmr Is Nothing = False Then tmr.Enabled = False : tmr = Nothing
            Else
                If tmr Is Nothing Then
                    tmr = New System.Windows.Forms.Timer
                    tmr.Interval = _delay
                    tmr.Enabled = True
                    AddHandler tmr.Tick, AddressOf Timer_Tick
                End If
                'No control of this type found on layout
            End If
        Else
            'Field not on layout
        End If
    End Sub

    Private Sub Timer_Tick(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        InitializeTextbox()
    End Sub

End Class
