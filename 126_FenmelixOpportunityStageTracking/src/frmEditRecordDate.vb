' Lets the user pick a new start date for one history entry and applies it to the shared list the
' caller passes in. Confirming with a changed day rewrites the matching entries, calls
' Plugin.RecalculateDays over the whole list and returns OK. An unchanged day returns Cancel and
' leaves the list untouched.
Imports System.Windows.Forms
Imports Act.Framework
Imports fenmelix.ACTExpo

Public Class frmEditRecordDate

    Private _history As OSTHistory
    Private _allHistories As List(Of OSTHistory)

    Public Sub New(ByVal history As OSTHistory, ByVal historyList As List(Of OSTHistory))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _history = history
        _allHistories = historyList

    End Sub

    Private Sub frmEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MonthCalendar1.SetDate(_history.StartDate)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Only the calendar day is compared, so reopening and confirming the same day returns
        ' Cancel and skips recalculation.
        If MonthCalendar1.SelectionRange.Start.Date = _history.StartDate.Date Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else

            For Each item As OSTHistory In _allHistories
                ' Matching is by ID text, not by reference, so every entry in the list with this
                ' ID gets the new date.
                If item.ID.ToString = _history.ID.ToString Then
                    ' The chosen day keeps the current clock time, so picking a day at 14:05:30
                    ' stores that day at 14:05:30.
                    item.StartDate = MonthCalendar1.SelectionRange.Start.Date.AddHours(Now.Hour).AddMinutes(Now.Minute).AddSeconds(Now.Second)
                End If
            Next

            ' Runs after the loop so the recalculation sees the updated start date.
            Plugin.RecalculateDays(_allHistories)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

End Class
