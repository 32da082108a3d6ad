Option Strict On
Imports System.Threading

''' <summary>
''' Tools for reporting progress to a statusStrip
''' </summary>
Public Class ProgressReporting
    Public Property Progress As IProgress(Of ProgressReport)
    Public Property Source As CancellationTokenSource

    ''' <summary>
    ''' Returns if the operation was cancelled by the user.
    ''' </summary>
    ''' <remarks>Using enumeration with return value but in this case we will have to mix True false and this value</remarks>
    Public Enum OperationStatusEnum
        NotCancelled = 0
        CancelledByUser = 1
        AbortedDueToError = 2
    End Enum

    Public Delegate Sub ProgressChangedEventHandler(ByVal sender As Object, ByVal e As ReportingEventArgs)
    Public Event ProgressChanged As ProgressChangedEventHandler

    Public Delegate Sub OperationCancelledEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OperationCancelled As OperationCancelledEventHandler

    Public Delegate Sub ReportingStoppedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ReportingStopped As ReportingStoppedEventHandler

    Public Delegate Sub ReportingStartedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ReportingStarted As ReportingStartedEventHandler

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' Progress(Of T) captures the SynchronizationContext of the thread that runs this
        ' constructor, so ProgressChanged is raised on that thread (the UI thread when built from
        ' a form), not on the worker that reports.
        Progress = New Progress(Of ProgressReport)(AddressOf UpdateStatusStrip)
    End Sub

    Private Sub ResetCancellationToken()
        Me.Source = New CancellationTokenSource()
        ' Each run gets a fresh source, so a cancel from an earlier run does not carry over.
        ' Cancel() runs this callback synchronously on the cancelling thread, before Cancel()
        ' returns.
        Me.Source.Token.Register(AddressOf FormOperationCancelled)
    End Sub

    ''' <summary>
    ''' Called when user cancels, we Stop the progressbar in the statusbar.
    ''' </summary>
    Private Sub FormOperationCancelled()
        StopReporting()
        RaiseEvent OperationCancelled(Me, EventArgs.Empty)
    End Sub

    Private Sub UpdateStatusStrip(ByVal report As ProgressReport)
        RaiseEvent ProgressChanged(Me, New ReportingEventArgs(report))
    End Sub

#Region "Reporting"

    ''' <summary>
    ''' Starting reporting process
    ''' </summary>
    ''' <remarks>Report 0 by default</remarks>
    ''' <param name="description">Text to be shown in the StatusBar</param>
    Public Sub StartReporting(ByVal description As String)

        ' Must come before Reporting, which needs Source to be set.
        ResetCancellationToken()
        RaiseEvent ReportingStarted(Me, EventArgs.Empty)

        Dim myReport As ProgressReport
        myReport = New ProgressReport(0, description)

        Reporting(myReport)

    End Sub
    Public Function Reporting(ByVal percent As Integer?, Optional ByVal description As String = Nothing) As OperationStatusEnum
        If Source Is Nothing Then
            Throw New Exception("Source is not initialized. Use StartReporting before Reporting")
        End If

        Dim myReport As ProgressReport
        myReport = New ProgressReport(Nothing, description)

        If percent.HasValue Then
            ' Percent is capped at 100 but has no lower bound.
            myReport.Percent = Math.Min(100, percent.Value)
        End If

        Return Reporting(myReport)

    End Function

    Public Function Reporting(ByVal index As Integer, ByVal totalItemCount As Integer, Optional ByVal description As String = Nothing) As OperationStatusEnum
        Dim myReport As ProgressReport
        Dim percent As Integer?
        percent = Nothing
        myReport = New ProgressReport(percent, description)
        ' index is zero-based, so the last item reports 100.
        myReport.Percent = GetPercent(index, totalItemCount)
        percent = myReport.Percent
        System.Diagnostics.Debug.Print(CStr(percent.Value))

        Return Reporting(myReport)
    End Function

    ''' <summary>
    ''' Reporting process.
    ''' This function should be called from an action that
    ''' checks for the return value, and aborts if OperationAborted = DoStop
    ''' </summary>
    ''' <param name="report"></param>
    ''' <returns>If the Stop or Cancel key is pressed, returns DoStop</returns>
    Public Function Reporting(ByVal report As ProgressReport) As OperationStatusEnum
        ' Report only posts the update, so the cancellation check below does not wait for the
        ' ProgressChanged handlers.
        If Not Progress Is Nothing Then
            Progress.Report(report)
        End If

        'If Cancel is pressed, IsCancellationRequested = True
        'We use it to communicate to higher level code 
        '   to quit infinite loops etc.
        If Source.Token.IsCancellationRequested = True Then
            Return OperationStatusEnum.CancelledByUser
        End If

        Return OperationStatusEnum.NotCancelled
    End Function

    ''' <summary>
    ''' Cancels the progressbar (bails from infinite loops)
    ''' </summary>
    Public Sub SendCancelCurrentOperationMessage()
        If Not Source Is Nothing Then
            ' Also raises ReportingStopped and then OperationCancelled through the registered
            ' callback.
            Source.Cancel()
        End If
    End Sub

    ''' <summary>
    ''' Reset reporting to 0%
    ''' </summary>
    Public Sub ResetReporting()
        Reporting(ProgressReport.Empty)
    End Sub

    ''' <summary>
    ''' Stops reporting process after completion
    ''' </summary>
    Public Sub StopReporting()
        RaiseEvent ReportingStopped(Me, EventArgs.Empty)
    End Sub

    'Method to build parameters for reporting (has to be very efficient)'
    Public Shared Function GetPercent(index As Integer, totalItemCount As Integer) As Integer
        ' Example: index 0 of 4 gives 25, and index 1 of 3 gives 66.67, which CInt rounds to 67.
        ' With totalItemCount 0 and index 0 the division yields infinity, which Math.Min caps at
        ' 100.
        Dim value As Double = CDbl(100 * (index + 1)) / CDbl(totalItemCount)

        Return CInt(Math.Min(100, value))
    End Function


#End Region

End Class

Public Class ReportingEventArgs
    Inherits EventArgs

    Public Sub New(ByVal report As ProgressReport)
        Me.Report = report
    End Sub

    Property Report As ProgressReport
End Class
