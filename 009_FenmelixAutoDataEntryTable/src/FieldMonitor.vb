' Relays the events of the shared Monitor to the listeners of one instance, tagging each trace
' message with the instance's AppName. Each relay writes to Log first and then raises the
' same-named event, passing the field control, or the view type when a layout scan is finished.
Imports Fenmelix.ACTExpo

<Serializable()>
Public Class FieldMonitor
    ''' <summary>
    ''' Shared by every instance; nothing in this class adds to it.
    ''' </summary>
    Public Shared ListOfMonitors As New Dictionary(Of String, FieldMonitor)

    Public Event ExitEvent(ByVal ac As ACTFieldControl)
    Public Event ChangeEvent(ByVal ac As ACTFieldControl)
    Public Event EntryEvent(ByVal ac As ACTFieldControl)
    Public Event LayoutScanCompleted(ByVal vt As ACTFunctions.ViewType)

    Private _AppName As String = ""

    Friend LastExit As String
    Friend LastChange As String
    Private LastEntry As String

    ''' <summary>For add-ons that create it by reflection and then set AppName.</summary>
    Public Sub New()
        Me.New("")
    End Sub

    ''' <summary>
    ''' Each handler is detached before it is attached, so this instance holds one subscription per
    ''' Monitor event.
    ''' </summary>
    Public Sub New(ByVal AppName As String)
        RemoveHandler Monitor.ChangeEvent, AddressOf ChangeEv
        RemoveHandler Monitor.ExitEvent, AddressOf ExitEv
        RemoveHandler Monitor.EntryEvent, AddressOf EntryEv
        RemoveHandler Monitor.LayoutScanCompleted, AddressOf LayoutScanCompl

        AddHandler Monitor.ChangeEvent, AddressOf ChangeEv
        AddHandler Monitor.ExitEvent, AddressOf ExitEv
        AddHandler Monitor.EntryEvent, AddressOf EntryEv
        AddHandler Monitor.LayoutScanCompleted, AddressOf LayoutScanCompl
        _AppName = AppName
    End Sub

    Public Property AppName() As String
        Get
            Return _AppName
        End Get
        Set(ByVal value As String)
            _AppName = value
        End Set
    End Property

    Private Sub ExitEv(ByVal ac As ACTFieldControl)
        ' Logging sits in its own Try, so a failing write, or a Nothing control whose Name would
        ' throw, still lets the event be relayed; the other relays below do the same.
        Try
            Log.Write("Exit Event Detected: " & ac.Name & "-" & _AppName)
        Catch
        End Try
        RaiseEvent ExitEvent(ac)
    End Sub

    Private Sub ChangeEv(ByVal ac As ACTFieldControl)
        Try
            Log.Write("Change Event Detected: " & ac.Name & "-" & _AppName)
        Catch
        End Try
        RaiseEvent ChangeEvent(ac)
    End Sub

    Private Sub EntryEv(ByVal ac As ACTFieldControl)
        Try
            Log.Write("Enter Event Detected: " & ac.Name & "-" & _AppName)
        Catch
        End Try
        RaiseEvent EntryEvent(ac)
    End Sub

    Private Sub LayoutScanCompl(ByVal vt As ACTFunctions.ViewType)
        Try
            Log.Write("Layout scan completed: " & vt.ToString & "-" & _AppName)
        Catch
        End Try
        RaiseEvent LayoutScanCompleted(vt)
    End Sub

End Class
