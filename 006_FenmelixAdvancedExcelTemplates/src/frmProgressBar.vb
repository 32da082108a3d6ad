Imports Fenmelix.ACTExpo.ACTFunctions

''' <summary>
''' The progress of a merge of every record of a list (ThreadProgressBar moves it): the record being
''' merged, then how many were. Cancel ends the walk at once (no record after the one merging); the
''' button then reads Close.
''' </summary>
Public Class frmProgressBar
    Inherits Form

    Friend _RecordList As Object
    Friend _th As ThreadScanTemplate
    Friend _curTable As TableType

    Friend ProgressBar1 As New ProgressBar With {.Name = "ProgressBar1", .Location = New Point(12, 36), .Width = 300}
    Friend lblMessage As New Label With {.Name = "lblMessage", .Location = New Point(12, 12), .Width = 300}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Cancel", .Location = New Point(238, 68), .Width = 74}

    Public Sub New(ByVal RecordList As Object, ByVal th As ThreadScanTemplate, ByVal curTable As TableType)
        _RecordList = RecordList
        _th = th
        _curTable = curTable
        Text = ThisAddon.Name
        ClientSize = New Size(324, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ProgressBar1.Maximum = RecordList.Count
        Controls.AddRange(New Control() {lblMessage, ProgressBar1, btnClose})
    End Sub

    Private Sub frmProgressBar_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Cursor = Cursors.WaitCursor
        OperationCancelled = False
        thProgressBar = New ThreadProgressBar(Me)
        thProgressBar.Go()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        If btnClose.Text = "Close" Then
            Close()
        Else
            OperationCancelled = True
            thProgressBar.MoveToNextRecord()
        End If
    End Sub

    Private Sub frmProgressBar_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        thProgressBar = Nothing
    End Sub

End Class
