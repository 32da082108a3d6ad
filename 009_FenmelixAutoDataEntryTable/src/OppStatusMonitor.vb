' Watches the application's view loads and, when the opportunity list view is current, finds the
' status group in that view's layout and keeps its four status radio buttons, hooking each one's
' Click to one shared handler. When any other view loads, those handlers are removed and the
' references set back to Nothing, so the radios are only wired while the opportunity list is
' shown. Each click is turned into a StatusChanged event that carries the status matching the
' clicked radio's name.
Imports Fenmelix.ACTExpo
''' <summary>
''' This object spies the button bar at the bottom of an opportunity layout in order to find the status selection radio buttons.
''' </summary>
Public Class OppStatusMonitor
    Sub New(ByVal ActAppl As Act.UI.ActApplication)
        ' Attached once here; from then on each view load decides whether the radios are wired or
        ' released.
        AddHandler ActAppl.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub
    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As Act.UI.ViewEventArgs)
        ' The current view type is read from the application through Plugin.ACTAPPL, not from the
        ' sender or the event data.
        If ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL) = ACTFunctions.ViewType.OpportunityListView Then
            InitializeControls(e.View)
        Else
            ' The radios are Nothing if none were found before; each one is checked before its
            ' handler is removed.
            Try
                If InactiveRadio IsNot Nothing Then RemoveHandler InactiveRadio.Click, AddressOf Radio_Click
                If LostRadio IsNot Nothing Then RemoveHandler LostRadio.Click, AddressOf Radio_Click
                If WonRadio IsNot Nothing Then RemoveHandler WonRadio.Click, AddressOf Radio_Click
                If OpenRadio IsNot Nothing Then RemoveHandler OpenRadio.Click, AddressOf Radio_Click
                InactiveRadio = Nothing
                LostRadio = Nothing
                WonRadio = Nothing
                OpenRadio = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub InitializeControls(ByVal view As Act.UI.IView)
        ' The status group is found by its framework type name; if nothing is found the radio
        ' properties keep whatever they held before.
        Dim fcl As List(Of ACTExpo.FieldControl) = SearchLayout.FieldControlsByType("Act.Framework.ComponentModel.StatusGroup", view)
        If fcl IsNot Nothing Then
            ' Only the first matching field control is used.
            Dim fc As FieldControl = fcl.Item(0)
            ' Every child of the group's control is taken as a RadioButton, and names are compared
            ' in lower case, so "WonRadio" and "wonradio" both fill WonRadio.
            For Each ctrl As System.Windows.Forms.RadioButton In fc.Control.Controls
                Select Case ctrl.Name.ToLower
                    Case "openradio"
                        OpenRadio = ctrl
                    Case "wonradio"
                        WonRadio = ctrl
                    Case "lostradio"
                        LostRadio = ctrl
                    Case "inactiveradio"
                        InactiveRadio = ctrl
                End Select
            Next
        End If
        ' Removing before adding leaves exactly one subscription per radio even when this view
        ' loads again; RemoveHandler on a handler that isn't attached does nothing.
        If InactiveRadio IsNot Nothing Then
            RemoveHandler InactiveRadio.Click, AddressOf Radio_Click
            AddHandler InactiveRadio.Click, AddressOf Radio_Click
        End If
        If LostRadio IsNot Nothing Then
            RemoveHandler LostRadio.Click, AddressOf Radio_Click
            AddHandler LostRadio.Click, AddressOf Radio_Click
        End If
        If WonRadio IsNot Nothing Then
            RemoveHandler WonRadio.Click, AddressOf Radio_Click
            AddHandler WonRadio.Click, AddressOf Radio_Click
        End If
        If OpenRadio IsNot Nothing Then
            RemoveHandler OpenRadio.Click, AddressOf Radio_Click
            AddHandler OpenRadio.Click, AddressOf Radio_Click
        End If
    End Sub
    Private Sub Radio_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim st As OpportunityStatusChangedEventArgs.StatusEnum
        ' If the sender is not checked, or its name matches none of the cases, st keeps the enum's
        ' default of 0, which is Open.
        If DirectCast(sender, System.Windows.Forms.RadioButton).Checked Then
            Select Case DirectCast(sender, System.Windows.Forms.RadioButton).Name.ToLower
                Case "openradio"
                    st = OpportunityStatusChangedEventArgs.StatusEnum.Open
                Case "wonradio"
                    st = OpportunityStatusChangedEventArgs.StatusEnum.Won
                Case "lostradio"
                    st = OpportunityStatusChangedEventArgs.StatusEnum.Lost
                Case "inactiveradio"
                    st = OpportunityStatusChangedEventArgs.StatusEnum.Inactive
            End Select
        End If
        Dim oe As New OpportunityStatusChangedEventArgs
        oe.NewStatus = st
        ' The event is raised on every click, checked or not, with the clicked radio as sender.
        RaiseEvent StatusChanged(DirectCast(sender, System.Windows.Forms.RadioButton), oe)
    End Sub
    Public Event StatusChanged(ByVal sender As Object, ByVal e As OpportunityStatusChangedEventArgs)
    ''' <summary>
    ''' Set by InitializeControls and reset to Nothing when a non-opportunity view loads.
    ''' </summary>
    Public Property InactiveRadio As System.Windows.Forms.RadioButton
    Public Property LostRadio As System.Windows.Forms.RadioButton
    Public Property WonRadio As System.Windows.Forms.RadioButton
    Public Property OpenRadio As System.Windows.Forms.RadioButton
End Class
