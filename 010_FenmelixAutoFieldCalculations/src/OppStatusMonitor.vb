' Watches view loads and, when an opportunity layout is shown, finds the status group's radio
' buttons and hooks their Click events. When any other view loads, it unhooks them and clears
' them. A click is turned into a StatusChanged event that carries the matching status. The four
' radio properties are shared state between the view handler and the click handler, so
' StatusChanged can only fire after an opportunity layout has loaded and InitializeControls has
' run.
Imports System.Windows.Forms
Imports Act.UI
Public Class OppStatusMonitor
    Public Event StatusChanged(ByVal sender As Object, ByVal e As OpportunityStatusChangedEventArgs)
    Public Property InactiveRadio As RadioButton
    Public Property LostRadio As RadioButton
    Public Property WonRadio As RadioButton
    Public Property OpenRadio As RadioButton


    ''' <summary>
    ''' Until the first opportunity layout loads, all four radio properties are Nothing and no
    ''' clicks are watched.
    ''' </summary>
    Public Sub New(ByVal ActAppl As ActApplication)
        AddHandler ActAppl.ViewLoaded, AddressOf ACTAPP_ViewLoaded
    End Sub

    Private Sub ACTAPP_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)
        ' The view type is read from Plugin.ACTAPPL, not from the application passed to the
        ' constructor.
        If ACTExpo.ACTFunctions.GetCurrentViewType(Plugin.ACTAPPL) = ACTExpo.ACTFunctions.ViewType.OppLayout Then
            InitializeControls(e.View)
        Else
            ' The buttons are Nothing when no opportunity layout was found yet; each one is
            ' checked before its handler is removed.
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

    Private Sub InitializeControls(ByVal view As IView)

        ' Only the first status group control found is used. Its child buttons are matched by
        ' lower-cased name, so "WonRadio" and "wonradio" both map to WonRadio.
        Dim controlList As List(Of ACTExpo.FieldControl) = ACTExpo.SearchLayout.FieldControlsByType("Act.Framework.ComponentModel.StatusGroup", view)
        If controlList IsNot Nothing Then
            Dim fc As ACTExpo.FieldControl = controlList(0)
            For Each c As RadioButton In fc.Control.Controls
                Select Case c.Name.ToLower
                    Case "openradio"
                        Me.OpenRadio = c
                    Case "wonradio"
                        Me.WonRadio = c
                    Case "lostradio"
                        Me.LostRadio = c
                    Case "inactiveradio"
                        Me.InactiveRadio = c
                End Select
            Next
        End If
        ' Removing before adding keeps a single subscription when the same button is found again
        ' on a later view load; otherwise one click would raise StatusChanged once per load.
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
    ''' <summary>
    ''' If the sender is not checked, or its name matches none of the four cases, os keeps its
    ''' default value 0, which is Open. The event is still raised with Open in that case.
    ''' </summary>
    Private Sub Radio_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim os As OpportunityStatusChangedEventArgs.StatusEnum
        If CType(sender, RadioButton).Checked Then
            Select Case CType(sender, RadioButton).Name.ToLower
                Case "openradio"
                    os = OpportunityStatusChangedEventArgs.StatusEnum.Open
                Case "wonradio"
                    os = OpportunityStatusChangedEventArgs.StatusEnum.Won
                Case "lostradio"
                    os = OpportunityStatusChangedEventArgs.StatusEnum.Lost
                Case "inactiveradio"
                    os = OpportunityStatusChangedEventArgs.StatusEnum.Inactive
            End Select
        End If
        Dim oppstatchange As New OpportunityStatusChangedEventArgs
        oppstatchange.NewStatus = os
        ' The clicked button itself is passed as the sender, so handlers can tell which control
        ' changed.
        RaiseEvent StatusChanged(CType(sender, RadioButton), oppstatchange)
    End Sub

End Class
