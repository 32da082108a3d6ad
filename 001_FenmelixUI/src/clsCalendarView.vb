' Finds the calendar view's inner controls by walking the control tree of the given ActApplication
' once, in the constructor, and caches them in fields. Children are matched by their
' namespace-qualified runtime type name or their lowercased control name. Each search level runs
' only if the level above found something, so any control not found stays Nothing. The properties
' hand back these cached references. HideMenuItem later uses them to hide a menu item, by its
' text, in every context menu it can reach.
Imports System.Windows.Forms
Imports Act.UI

Public Class clsCalendarView

    Private _ACTAPP As ActApplication

    ''' <summary>
    ''' Typed as Object, so members such as Controls and ContextMenu are resolved by late binding at
    ''' run time, which needs Option Strict Off.
    ''' </summary>
    Private _optionBar As Object
    Private _View As Object
    Private _ViewElement As Object
    Private _DayView As Object
    Private _WorkDayView As Object
    Private _WeekView As Object
    Private _MonthView As Object
    Private _topViewBar As Act.UI.Core.ViewBar

    'Small calendar panel
    Private _smallCalendarPanel As Panel

    Private _todayActivitiesPanel As Panel
    Private _todayActivitiesScrollingSlider As Object
    Private _recapListTodayActivities As Object

    ''' <summary>
    ''' Search order is: top-level CalendarView and ViewBar, then the CalendarViewUIElement inside
    ''' the view, then its content and dock-site panels, then the today-activities slider and list
    ''' inside panel3.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As ActApplication)
        _ACTAPP = ACTAPP

        ' These counters are reused at every nesting level, so each loop resets its own counter
        ' before use.
        Dim I, j, k, l As Integer

        'Loop thru the controls on the form
        For I = 0 To _ACTAPP.Controls.Count - 1
            ' Only panels with empty Text are searched. Exit For leaves only the inner loop, so a
            ' CalendarView in a later qualifying panel overwrites an earlier one.
            If TypeOf _ACTAPP.Controls(I) Is Panel Then
                If _ACTAPP.Controls(I).Text = "" Then
                    For j = 0 To _ACTAPP.Controls(I).Controls.Count - 1
                        ' Comparing GetType.ToString matches only that exact full type name, so a
                        ' subclass or a type in another namespace is not picked up.
                        If _ACTAPP.Controls(I).Controls(j).GetType.ToString = "Act.UI.CalendarViews.CalendarView" Then
                            _View = _ACTAPP.Controls(I).Controls(j)
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(I) Is Act.UI.Core.ViewBar Then
                ' If the form holds several ViewBars, the last one in Controls order wins.
                _topViewBar = _ACTAPP.Controls(I)
            End If
        Next

        If _View IsNot Nothing Then
            For I = 0 To _View.Controls.Count - 1

                If TypeOf _View.Controls(I) Is Panel Then
                    For j = 0 To _View.Controls(I).controls.count - 1

                        ' As with _View, Exit For ends only the inner loop, so the last matching
                        ' panel decides _ViewElement.
                        If _View.Controls(I).Controls(j).GetType.ToString = "Act.UI.CalendarViews.CalendarViewUIElement" Then
                            _ViewElement = _View.Controls(I).Controls(j)
                            Exit For
                        End If

                    Next
                End If
            Next
        End If

        If _ViewElement IsNot Nothing Then
            For I = 0 To _ViewElement.Controls.Count - 1
                ' Names are lowercased before comparing, so "pnlContent" and "PNLCONTENT" both
                ' match.
                If _ViewElement.Controls(I).Name.ToLower = "pnlcontent" Then
                    For j = 0 To _ViewElement.Controls(I).Controls.Count - 1
                        If TypeOf _ViewElement.Controls(I).Controls(j) Is Panel Then
                            Select Case _ViewElement.Controls(I).Controls(j).Name.ToLower
                                Case "pnlcalendararea"
                                    'Calendar area
                                    For k = 0 To _ViewElement.Controls(I).Controls(j).Controls.Count - 1
                                        ' Both day views share the UltraDayView type and are told
                                        ' apart only by name. For example, a control named
                                        ' "UltraDay" becomes "ultraday" and lands in _DayView. An
                                        ' UltraDayView with any other name is ignored.
                                        If _ViewElement.Controls(I).Controls(j).Controls(k).GetType.ToString = "Infragistics.Win.UltraWinSchedule.UltraDayView" Then
                                            If _ViewElement.Controls(I).Controls(j).Controls(k).Name.ToLower = "ultradayworkweek" Then
                                                _WorkDayView = _ViewElement.Controls(I).Controls(j).Controls(k)
                                            ElseIf _ViewElement.Controls(I).Controls(j).Controls(k).Name.ToLower = "ultraday" Then
                                                _DayView = _ViewElement.Controls(I).Controls(j).Controls(k)
                                            End If

                                        ElseIf _ViewElement.Controls(I).Controls(j).Controls(k).GetType.ToString = "Infragistics.Win.UltraWinSchedule.UltraWeekView" Then
                                            _WeekView = _ViewElement.Controls(I).Controls(j).Controls(k)
                                        ElseIf _ViewElement.Controls(I).Controls(j).Controls(k).GetType.ToString = "Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle" Then
                                            _MonthView = _ViewElement.Controls(I).Controls(j).Controls(k)
                                        End If

                                    Next

                                Case "pnlsmallcalendar"

                                    For k = 0 To _ViewElement.Controls(I).Controls(j).Controls.Count - 1
                                        ' Inside pnlrightnavpanel, panel3 becomes the
                                        ' today-activities panel and panel2 becomes the small
                                        ' calendar. Other children are skipped.
                                        If _ViewElement.Controls(I).Controls(j).Controls(k).name.toLower = "pnlrightnavpanel" Then
                                            For l = 0 To _ViewElement.Controls(I).Controls(j).Controls(k).Controls.Count - 1
                                                Select Case _ViewElement.Controls(I).Controls(j).Controls(k).Controls(l).Name.ToLower
                                                    Case "panel3"
                                                        _todayActivitiesPanel = _ViewElement.Controls(I).Controls(j).Controls(k).Controls(l)
                                                    Case "panel2"
                                                        _smallCalendarPanel = _ViewElement.Controls(I).Controls(j).Controls(k).Controls(l)
                                                End Select
                                            Next
                                        End If
                                    Next
                            End Select
                        End If
                    Next
                ElseIf _ViewElement.Controls(I).Name.ToLower = "bartopdocksite" Then
                    For j = 0 To _ViewElement.Controls(I).controls.Count - 1
                        ' A Bar is kept only if it is also named bar1, so other bars on the dock
                        ' site never reach _optionBar.
                        If _ViewElement.Controls(I).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                            If _ViewElement.Controls(I).Controls(j).Name.ToLower = "bar1" Then
                                _optionBar = _ViewElement.Controls(I).Controls(j)
                            End If
                        End If
                    Next
                End If
            Next
        End If

        If _todayActivitiesPanel IsNot Nothing Then
            For I = 0 To _todayActivitiesPanel.Controls.Count - 1
                ' Only the first ScrollingSlider directly inside panel3 is used.
                If _todayActivitiesPanel.Controls(I).GetType.ToString = "Act.Shared.Windows.Forms.ScrollingSlider" Then
                    _todayActivitiesScrollingSlider = _todayActivitiesPanel.Controls(I)
                    Exit For
                End If
            Next
        End If

        If _todayActivitiesScrollingSlider IsNot Nothing Then
            ' c2 is typed as Control, so the late-bound child is converted on assignment, and its
            ' Controls are then read with early binding.
            Dim c2 As Control
            For I = 0 To _todayActivitiesScrollingSlider.Controls.Count - 1
                If _todayActivitiesScrollingSlider.Controls(I).GetType.ToString = "Act.Shared.Windows.Forms.GenericSlider" Then
                    c2 = _todayActivitiesScrollingSlider.Controls(I)
                    ' The ActivityListBox is looked for two levels below the GenericSlider. Exit
                    ' For stops only the innermost loop, so a match under a later child overwrites
                    ' an earlier one.
                    For j = 0 To c2.Controls.Count - 1
                        For k = 0 To c2.Controls(j).Controls.Count - 1
                            If c2.Controls(j).Controls(k).GetType.ToString = "Act.UI.widgets.ActivityListBox" Then
                                _recapListTodayActivities = c2.Controls(j).Controls(k)
                                Exit For
                            End If
                        Next
                    Next
                    ' Only the first GenericSlider is examined.
                    Exit For
                End If
            Next
        End If

    End Sub

    Public ReadOnly Property DayView() As Object
        Get
            Return _DayView
        End Get
    End Property

    Public ReadOnly Property WorkDayView() As Object
        Get
            Return _WorkDayView
        End Get
    End Property

    Public ReadOnly Property WeekView() As Object
        Get
            Return _WeekView
        End Get
    End Property

    Public ReadOnly Property MonthView() As Object
        Get
            Return _MonthView
        End Get
    End Property

    Public ReadOnly Property OptionBar() As clsCalendarOptionBar
        Get
            ' A new wrapper is built on every read of OptionBar. If bar1 was not found, Nothing is
            ' passed in.
            Return New clsCalendarOptionBar(_optionBar)
        End Get
    End Property

    Public ReadOnly Property TopViewBar() As clsTopViewBar
        Get
            ' A new wrapper is built on every read of TopViewBar. It receives Nothing if no
            ' ViewBar was on the form.
            Return New clsTopViewBar(_topViewBar)
        End Get
    End Property

    'Small calendar panel
    Public ReadOnly Property SmallCalendar() As Panel
        Get
            Return _smallCalendarPanel
        End Get
    End Property

    Public ReadOnly Property TodayActivitiesScrollingSlider() As Object
        Get
            Return _todayActivitiesScrollingSlider
        End Get
    End Property

    Public ReadOnly Property TodayActivitiesList() As Object
        Get
            Return _recapListTodayActivities
        End Get
    End Property

    ''' <summary>
    ''' Hides the item whose text matches in each of the four schedule views, then in the
    ''' today-activities slider and list. Views that were not found are skipped.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)

        Dim M As MenuItem
        Dim meOther As MenuItem

        If _DayView IsNot Nothing Then
            ' ContextMenu is read late-bound from the cached view. GetMenuItem returns the match,
            ' and meOther is hidden only when it is set after the call.
            M = GetMenuItem(_DayView.ContextMenu, Text, meOther)
            If M IsNot Nothing Then
                ' Setting Visible to False leaves the item in the menu, so later code can show it
                ' again.
                M.Visible = False
                If meOther IsNot Nothing Then
                    meOther.Visible = False
                End If
            End If
        End If

        If _WorkDayView IsNot Nothing Then
            M = GetMenuItem(_WorkDayView.ContextMenu, Text, meOther)
            If M IsNot Nothing Then
                M.Visible = False
                If meOther IsNot Nothing Then
                    meOther.Visible = False
                End If
            End If
        End If

        If _WeekView IsNot Nothing Then
            M = GetMenuItem(_WeekView.ContextMenu, Text, meOther)
            If M IsNot Nothing Then
                M.Visible = False
                If meOther IsNot Nothing Then
                    meOther.Visible = False
                End If
            End If
        End If

        If _MonthView IsNot Nothing Then
            M = GetMenuItem(_MonthView.ContextMenu, Text, meOther)
            If M IsNot Nothing Then
                M.Visible = False
                If meOther IsNot Nothing Then
                    meOther.Visible = False
                End If
            End If
        End If

        ' The slider and list lookups are wrapped in Try blocks that swallow any exception. A
        ' failure here therefore does not stop the method or undo the items already hidden in the
        ' views.
        Try
            If _todayActivitiesScrollingSlider IsNot Nothing Then
                M = GetMenuItem(_todayActivitiesScrollingSlider.ContextMenu, Text, meOther)
                If M IsNot Nothing Then
                    M.Visible = False
                    If meOther IsNot Nothing Then
                        meOther.Visible = False
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        Try
            ' Like the slider, this ActivityListBox is reached only by late binding, so its
            ' ContextMenu is read at run time inside the Try.
            If _recapListTodayActivities IsNot Nothing Then
                M = GetMenuItem(_recapListTodayActivities.ContextMenu, Text, meOther)
                If M IsNot Nothing Then
                    M.Visible = False
                    If meOther IsNot Nothing Then
                        meOther.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

End Class
