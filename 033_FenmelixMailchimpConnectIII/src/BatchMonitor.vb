' Polls Mailchimp every five seconds for the status of a set of submitted batches and reports
' progress through events. The constructor starts a Windows Forms timer whose tick handler asks
' the manager for each pending batch's status and moves finished batches from Items into
' CompletedBatches. Each finished batch raises OperationPartiallyCompleted, or OperationCompleted
' once Items is empty (which also stops the timer), and then appends a line to BatchLogs.txt.
' Unfinished batches and failed lookups raise ServerChecked. BatchMonitorItem carries a batch id
' and its item count, and BatchEventArgs carries the event payload.
Imports Fenmelix.MailchimpConnectIII.Mailchimp.Net.Core
Public Class BatchMonitor
  Public Property Name As String
  Public Property Items As New List(Of BatchMonitorItem)
  Public Property Id As Guid
  Public Property TotalItems As Integer
  ''' <summary>
  ''' The file name is appended directly to this folder, so it must end with a path separator.
  ''' </summary>
  Private _dataFolder As String = Nothing
  Public Event OperationCompleted(sender As Object, e As BatchEventArgs)
  Public Event OperationPartiallyCompleted(sender As Object, e As BatchEventArgs)
  Public Event ServerChecked(sender As Object, e As BatchEventArgs)
  Dim _mgr As Mailchimp.Net.MailChimpManager
  Dim _form As System.Windows.Forms.Form
  ''' <summary>
  ''' Set while a tick is awaiting status calls, so ticks that fire meanwhile return at once instead
  ''' of overlapping.
  ''' </summary>
  Dim _polling As Boolean
  Public Sub New(name As String, mgr As Mailchimp.Net.MailChimpManager, dataFolder As String)
    Me.Name = name
    Id = Guid.NewGuid()
    Dim t = New System.Windows.Forms.Timer
    ' Five seconds, which matches the seconds += 5 in each tick.
    t.Interval = 5000
    AddHandler t.Tick, AddressOf timer_tick
    t.Enabled = True
    _dataFolder = dataFolder
    _mgr = mgr
  End Sub
  Private Sub WriteBatchResultsToLog(batch As Batch, index As Integer)
    Dim w As System.IO.StreamWriter
    Try
      ' True appends to the existing log instead of overwriting it.
      w = New System.IO.StreamWriter($"{_dataFolder}BatchLogs.txt", True)
      Try
        Try
          Dim logLine As String
          logLine = $"{DateAndTime.Now.ToString()} - Name: {Name}({index + 1}) "
          logLine += $"- Completed: {batch.FinishedOperations} - With Errors: {batch.ErroredOperations} - Url: {batch.ResponseBodyUrl}"
          w.WriteLine(logLine)
          w.Flush()
        Catch ex As Exception
        End Try
      Finally
        If Not w Is Nothing Then
          w.Close()
        End If
      End Try
    Catch ex As Exception
    End Try
  End Sub
  Public Property CompletedBatches As New List(Of Batch)
  ''' <summary>
  ''' An elapsed-time estimate counted from ticks: after 12 handled ticks it reads 60. Ticks skipped
  ''' by the _polling guard are not counted.
  ''' </summary>
  Public Property seconds As Integer
  Private Async Sub timer_tick(sender As Object, e As EventArgs)
    If _polling Then Exit Sub
    _polling = True
    Try
      seconds += 5
    Catch ex As Exception
    End Try
    ' Walks backwards so that RemoveAt does not shift the indices still to be visited.
    For index As Integer = Items.Count - 1 To 0 Step -1
      Dim b As Batch = Nothing
      Try
        b = Await _mgr.Batches.GetBatchStatusAsync(Items.Item(index).BatchId)
      Catch ex As Exception
        ' dont do anything, it will try again on the next timer pass
      End Try
      ' b is Nothing when the status call threw, so ServerChecked then carries a Nothing Batch.
      If Not b Is Nothing AndAlso b.Status = "finished" Then
        Try
          Items.RemoveAt(index)
        Catch ex As Exception
        End Try
        CompletedBatches.Add(b)
        If Items.Count = 0 Then 'completed all batches
          ' The sender is the timer created in the constructor. Disabling it ends polling.
          CType(sender, System.Windows.Forms.Timer).Enabled = False
          RaiseEvent OperationCompleted(sender, New BatchEventArgs With {.Batch = b, .Monitor = Me, .Form = _form, .Seconds = seconds})
        Else
          RaiseEvent OperationPartiallyCompleted(sender, New BatchEventArgs With {.Batch = b, .Monitor = Me, .Form = _form, .Seconds = seconds})
        End If
        ' The index is the item's position when it was removed, logged 1-based.
        WriteBatchResultsToLog(b, index)
      Else
        RaiseEvent ServerChecked(sender, New BatchEventArgs With {.Batch = b, .Monitor = Me, .Form = _form, .Seconds = seconds})
      End If
    Next
    _polling = False
  End Sub
End Class

Public Class BatchMonitorItem
  Public Property BatchId As String
  Public Property ItemCount As Integer
  Public Sub New()
  End Sub
  Public Sub New(batchId As String, itemCount As Integer)
    Me.BatchId = batchId
    Me.ItemCount = itemCount
  End Sub
End Class

Public Class BatchEventArgs
  Public Property Batch As Mailchimp.Net.Core.Batch
  Public Property Monitor As BatchMonitor
  Public Property Form As System.Windows.Forms.Form
  Public Property Seconds As Integer
End Class
