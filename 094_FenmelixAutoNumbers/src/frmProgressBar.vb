''' <summary>
''' Numbers a list of records with an autonumber: the numbering runs on its own thread
''' (ThreadProgressBar) and shows its progress here; Close closes the window once it is done.
''' </summary>
Public Class frmProgressBar
    Inherits Form

    Friend _CurAn As Autonumber
    Friend _RecordList As Object
    Friend _curTable As ACTExpo.ACTFunctions.TableType
    Friend WithEvents ProgressBar1 As New ProgressBar With {.Name = "ProgressBar1", .Bounds = New Rectangle(12, 36, 360, 20)}
    Friend WithEvents lblMessage As New Label With {.Name = "lblMessage", .Bounds = New Rectangle(12, 12, 360, 18)}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Please wait", .Bounds = New Rectangle(297, 66, 75, 23)}

    Public Sub New(ByVal an As Autonumber, ByVal RecordList As Object, ByVal Table As ACTExpo.ACTFunctions.TableType)
        _CurAn = an
        _RecordList = RecordList
        _curTable = Table
        Text = an.Name
        ClientSize = New Size(384, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange(New Control() {lblMessage, ProgressBar1, btnClose})
        CheckForIllegalCrossThreadCalls = False
        If RecordList IsNot Nothing Then ProgressBar1.Maximum = Math.Max(1, RecordList.Count)
    End Sub

    Private Sub frmProgressBar_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim t As New ThreadProgressBar(Me)
        t.Go()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        If btnClose.Text = "Close" Then Close()
    End Sub
End Class
