' Runs a RecordListTreatment over the record list, scan result and table taken from a progress
' form, reporting progress on that form. Go starts a worker thread that treats the first record
' and then marshals the initial display back to the form's thread. MoveToNextRecord advances one
' record per call, and the TreatmentCompleted handler shows the total, deletes the scanned file
' and switches the button to Close.
Imports System.Threading
Imports Fenmelix.ACTExpo.ACTFunctions
Public Class ThreadProgressBar

  Private thread As Thread
  Private _frm As frmProgressBar
  Private _Count As Integer

  Public WithEvents curTreatment As RecordListTreatment
  Private _RecordList As Object

  Private _th As ThreadScanTemplate
  Private _curTable As TableType

  Sub New(ByVal frm As frmProgressBar)
    _frm = frm
    _RecordList = frm._RecordList
    _th = frm._th
    _curTable = frm._curTable
  End Sub

  Public Sub Go()
    Dim ts As ThreadStart
    ts = New ThreadStart(AddressOf Start)
    thread = New Thread(ts)
    thread.Start()
  End Sub

  Private Sub Start()
    curTreatment = New RecordListTreatment(_RecordList, _th, _curTable)
    curTreatment.TreatNextRecord()
    ' Invoke runs ShowStartPosition on the form's UI thread, because this worker thread must not
    ' set control properties directly.
    _frm.Invoke(New MethodInvoker(AddressOf ShowStartPosition))
  End Sub

  Private Sub ShowStartPosition()
    _frm.ProgressBar1.Value = curTreatment.Position
    _frm.lblMessage.Text = "Processing record #" & curTreatment.Position
    _frm.TopMost = True
  End Sub

  Public Sub MoveToNextRecord()
    If Not curTreatment Is Nothing Then
      curTreatment.TreatNextRecord()
    End If
    If Not _frm Is Nothing Then
      ' The button text becomes "Close" only in the completion handler, so it serves as the
      ' finished flag that stops further progress updates.
      If _frm.btnClose.Text <> "Close" Then
        _frm.ProgressBar1.Value = curTreatment.Position
        _frm.lblMessage.Text = "Processing record #" & curTreatment.Position
      End If
    End If
  End Sub

  Private Sub curTreatment_TreatmentCompleted(ByVal th As ThreadScanTemplate) Handles curTreatment.TreatmentCompleted
    If Not _frm Is Nothing Then _frm.ProgressBar1.Value = curTreatment.Position
    If Not curTreatment Is Nothing Then
      ' Position 1 gives the singular "1 record updated"; Position 5 gives "5 records processed".
      If curTreatment.Position = 1 Then _frm.lblMessage.Text = "1 record updated" Else _frm.lblMessage.Text = curTreatment.Position & " records processed"
      curTreatment = Nothing
    End If

    Try
      ' Deletion failures, such as a missing or locked file, are ignored.
      System.IO.File.Delete(th.ScannedFile)
    Catch ex As Exception
    End Try

    _frm.btnClose.Text = "Close"
    GetCurrentRecordList(ACTAPPL).RefreshData()
    _frm.Cursor = Cursors.Default
  End Sub

End Class
