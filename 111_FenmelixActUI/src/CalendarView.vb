' Finds the calendar screen's controls inside a running Act application window by walking its
' control tree and matching runtime type names and lowercased control names. The constructor does
' all of the searching once. Each deeper search runs only if the level above it was found, so any
' field can stay Nothing when the layout differs. The read-only properties hand out the found
' controls, and two of them wrap a control in a new object. HideMenuItem uses the stored views and
' sliders to hide a named entry in each of their context menus through modGeneral.GetMenuItem.
Imports System.Windows.Forms
Imports Act.Framework
Imports Act.UI.Core

Public Class CalendarView

    Private _ACTAPP As Act.UI.ActApplication
    ''' <summary>
    ''' These fields have no declared type, so they are Object. Members such as Controls, Name and
    ''' ContextMenu are therefore resolved by late binding at run time.
    ''' </summary>
    Private _optionBar
    Private _View
    Private _ViewElement
    Private _DayView
    Private _WorkDayView
    Private _WeekView
    Private _MonthView
    Private _topViewBar As ViewBar
    Private _smallCalendarPanel As Panel '[INFOENTITY]
    Private _todayActivitiesPanel As Panel
    Private _todayActivitiesScrollingSlider 'Act.Shared.Windows.Forms.ScrollingSlider
    Private _recapListTodayActivities 'Act.Shared.Windows.Forms.GenericSlider

    ''' <summary>
    ''' Searches in stages: first the top-level panels and the ViewBar, then the calendar UI
    ''' element, then its content panel and dock site, and last the today-activities slider chain. A
    ''' missing control throws nothing here; its field just stays Nothing.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim L As Integer

        For i = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf (_ACTAPP.Controls(i)) Is Panel Then
                ' Only panels with empty Text are searched for the calendar view.
                If _ACTAPP.Controls(i).Text = "" Then
                    For j = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        ' Matches on the type's full name as a string, so this code needs no
                        ' compile-time reference to that Act type.
                        If _ACTAPP.Controls(i).Controls(j).GetType.ToString() = "Act.UI.CalendarViews.CalendarView" Then
                            _View = _ACTAPP.Controls(i).Controls(j)
                            ' Exit For leaves only the inner loop. The outer loop keeps scanning,
                            ' still looking for the ViewBar, and a match in a later empty-text
                            ' panel would replace this one.
                            Exit For
                        End If
                    Next

                End If
            ElseIf TypeOf (_ACTAPP.Controls(i)) Is ViewBar Then
                ' If several ViewBars sit at the top level, the last one in the Controls order is
                ' kept.
                _topViewBar = _ACTAPP.Controls(i)
            End If
        Next

        If Not _View Is Nothing Then
            For i = 0 To _View.Controls.Count - 1
                If TypeOf (_View.Controls(i)) Is Panel Then

                    For j = 0 To _View.Controls(i).Controls.Count - 1
                        ' The UI element is looked for only inside Panel children of the calendar
                        ' view.
                        If _View.Controls(i).Controls(j).GetType().ToString() = "Act.UI.CalendarViews.CalendarViewUIElement" Then
                            _ViewElement = _View.Controls(i).Controls(j)

                            Exit For
                        End If
                    Next

                End If
            Next
        End If

        If Not _ViewElement Is Nothing Then

            For i = 0 To _ViewElement.Controls.Count - 1
                ' Names are lowercased before comparing, so a control named "pnlContent" or
                ' "PNLCONTENT" matches the same way.
                If _ViewElement.Controls(i).Name.ToLower = "pnlcontent" Then
                    For j = 0 To _ViewElement.Controls(i).Controls.Count - 1
                        If TypeOf (_ViewElement.Controls(i).Controls(j)) Is Panel Then
                            Select Case _ViewElement.Controls(i).Controls(j).Name.ToLower

                                Case "pnlcalendararea"

                                    For k = 0 To _ViewElement.Controls(i).Controls(j).Controls.Count - 1
                                        ' Two controls share the UltraDayView type, so the name
                                        ' decides which field gets each one. An UltraDayView with
                                        ' any other name is ignored.
                                        If _ViewElement.Controls(i).Controls(j).Controls(k).GetType().ToString() = "Infragistics.Win.UltraWinSchedule.UltraDayView" Then
                                            If _ViewElement.Controls(i).Controls(j).Controls(k).Name.ToLower = "ultradayworkweek" Then
                                                _WorkDayView = _ViewElement.Controls(i).Controls(j).Controls(k)
                                            ElseIf _ViewElement.Controls(i).Controls(j).Controls(k).Name.ToLower = "ultraday" Then
                                                _DayView = _ViewElement.Controls(i).Controls(j).Controls(k)
                                            End If
                                        ElseIf _ViewElement.Controls(i).Controls(j).Controls(k).GetType().ToString() = "Infragistics.Win.UltraWinSchedule.UltraWeekView" Then
                                            ' No Exit For is used in this loop, so if a type
                                            ' appears more than once, the last match wins.
                                            _WeekView = _ViewElement.Controls(i).Controls(j).Controls(k)
                                        ElseIf _ViewElement.Controls(i).Controls(j).Controls(k).GetType().ToString() = "Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle" Then
                                            _MonthView = _ViewElement.Controls(i).Controls(j).Controls(k)
                                        End If
                                    Next

                                Case "pnlsmallcalendar"

                                    For k = 0 To _ViewElement.Controls(i).Controls(j).Controls.Count - 1
                                        ' The small-calendar panel and the today-activities panel
                                        ' are both children of the control named pnlrightnavpanel.
                                        ' They are told apart only by the names panel2 and panel3.
                                        If _ViewElement.Controls(i).Controls(j).Controls(k).Name.ToLower = "pnlrightnavpanel" Then

                                            For L = 0 To _ViewElement.Controls(i).Controls(j).Controls(k).Controls.Count - 1
                                                If _ViewElement.Controls(i).Controls(j).Controls(k).Controls(L).Name.ToLower = "panel3" Then

                                                    _todayActivitiesPanel = _ViewElement.Controls(i).Controls(j).Controls(k).Controls(L)

                                                ElseIf _ViewElement.Controls(i).Controls(j).Controls(k).Controls(L).Name.ToLower = "panel2" Then
                                                    _smallCalendarPanel = _ViewElement.Controls(i).Controls(j).Controls(k).Controls(L)

                                                End If
                                            Next

                                        End If
                                    Next

                            End Select
                        End If
                    Next
                ElseIf _ViewElement.Controls(i).Name.ToLower = "bartopdocksite" Then
                    ' Only a DotNetBar Bar named bar1 inside the top dock site is kept as the
                    ' option bar. Other bars there are skipped.
                    For j = 0 To _ViewElement.Controls(i).Controls.Count - 1
                        If _ViewElement.Controls(i).Controls(j).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                            If _ViewElement.Controls(i).Controls(j).Name.ToLower = "bar1" Then

                                _optionBar = _ViewElement.Controls(i).Controls(j)

                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' Runs only when panel3 was found. The first ScrollingSlider child is taken, and Exit For
        ' stops the search there.
        If _todayActivitiesPanel IsNot Nothing Then
            For i = 0 To _todayActivitiesPanel.Controls.Count - 1
                If _todayActivitiesPanel.Controls(i).GetType().ToString() = "Act.Shared.Windows.Forms.ScrollingSlider" Then
                    '[INFOENTITY]
                    _todayActivitiesScrollingSlider = _todayActivitiesPanel.Controls(i)
                    Exit For
                End If
            Next
        End If

        ' The GenericSlider loop has no Exit For, so the last matching child is the one stored.
        If Not _todayActivitiesScrollingSlider Is Nothing Then
            For i = 0 To _todayActivitiesScrollingSlider.Controls.Count - 1
                If _todayActivitiesScrollingSlider.Controls(i).GetType().ToString() = "Act.Shared.Windows.Forms.GenericSlider" Then
                    _recapListTodayActivities = _todayActivitiesScrollingSlider.Controls(i)

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The four view properties return the stored control as Object, or Nothing if the constructor
    ''' did not find it.
    ''' </summary>
    Public ReadOnly Property DayView
        Get
            Return _DayView
        End Get
    End Property

    Public ReadOnly Property WorkDayView
        Get
            Return _WorkDayView
        End Get
    End Property

    Public ReadOnly Property WeekView
        Get
            Return _WeekView
        End Get
    End Property

    Public ReadOnly Property MonthView
        Get
            Return _MonthView
        End Get
    End Property

    ''' <summary>
    ''' Builds a new CalendarOptionBar on every read, so two reads give two wrapper instances. The
    ''' stored bar is passed even when it is Nothing.
    ''' </summary>
    Public ReadOnly Property OptionBar() As CalendarOptionBar
        Get
            Return New CalendarOptionBar(_optionBar)
        End Get
    End Property

    ''' <summary>
    ''' Like OptionBar, this creates a new TopViewBar wrapper around the stored ViewBar on each
    ''' access.
    ''' </summary>
    Public ReadOnly Property TopViewBar() As TopViewBar

        Get
            Return New TopViewBar(_topViewBar)
        End Get
    End Property

    Public ReadOnly Property SmallCalendar() As System.Windows.Forms.Panel
        Get
            Return _smallCalendarPanel
        End Get
    End Property

    '[INFOENTITY]

    Public ReadOnly Property TodayActivitiesScrollingSlider()
        Get
            ' Returned as Object. Its ContextMenu is also read by HideMenuItem.
            Return _todayActivitiesScrollingSlider
        End Get
    End Property

    Public ReadOnly Property TodayActivitiesList()
        Get
            ' Holds the GenericSlider found inside the scrolling slider, or Nothing if either step
            ' of the search failed.
            Return _recapListTodayActivities
        End Get
    End Property

    '[MENUITEM HIDE]

    Public Sub HideMenuItem(ByVal Text As String)
        ' Looks up Text in the context menu of each stored view and slider and hides the item
        ' found. SubMenuItem is passed along to GetMenuItem and is hidden as well if it is set
        ' after the call.
        Dim foundMenuItem As MenuItem
        Dim SubMenuItem As MenuItem

        ' A view that was not found is skipped, so hiding still works on whichever views exist.
        If Not _DayView Is Nothing Then

            foundMenuItem = modGeneral.GetMenuItem(_DayView.ContextMenu, Text, SubMenuItem)
            If Not foundMenuItem Is Nothing Then
                foundMenuItem.Visible = False
                If Not SubMenuItem Is Nothing Then
                    SubMenuItem.Visible = False
                End If
            End If
        End If
        If Not _WorkDayView Is Nothing Then

            foundMenuItem = modGeneral.GetMenuItem(_WorkDayView.ContextMenu, Text, SubMenuItem)
            If Not foundMenuItem Is Nothing Then
                foundMenuItem.Visible = False
                If Not SubMenuItem Is Nothing Then
                    SubMenuItem.Visible = False
                End If
            End If
        End If
        If Not _WeekView Is Nothing Then

            foundMenuItem = modGeneral.GetMenuItem(_WeekView.ContextMenu, Text, SubMenuItem)
            If Not foundMenuItem Is Nothing Then
                foundMenuItem.Visible = False
                If Not SubMenuItem Is Nothing Then
                    SubMenuItem.Visible = False
                End If
            End If
        End If
        If Not _MonthView Is Nothing Then

            foundMenuItem = modGeneral.GetMenuItem(_MonthView.ContextMenu, Text, SubMenuItem)
            If Not foundMenuItem Is Nothing Then
                foundMenuItem.Visible = False
                If Not SubMenuItem Is Nothing Then
                    SubMenuItem.Visible = False
                End If
            End If
        End If
        ' The two slider lookups are wrapped in Try with an empty Catch. Any exception from
        ' reading ContextMenu late-bound or from the search is dropped, and the method goes on.
        Try
            If Not _todayActivitiesScrollingSlider Is Nothing Then
                foundMenuItem = modGeneral.GetMenuItem(_todayActivitiesScrollingSlider.ContextMenu, Text, SubMenuItem)
                If Not foundMenuItem Is Nothing Then
                    foundMenuItem.Visible = False
                    If Not SubMenuItem Is Nothing Then
                        SubMenuItem.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Runs even if the scrolling-slider block above failed, because that block's exception was
        ' already caught.
        Try
            If Not _recapListTodayActivities Is Nothing Then
                foundMenuItem = modGeneral.GetMenuItem(_recapListTodayActivities.ContextMenu, Text, SubMenuItem)
                If Not foundMenuItem Is Nothing Then
                    foundMenuItem.Visible = False
                    If Not SubMenuItem Is Nothing Then
                        SubMenuItem.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
