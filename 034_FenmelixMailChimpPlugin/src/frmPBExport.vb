''' <summary>
''' This form provides progress feedback during the MailChimp contact export process
''' </summary>
Public Class frmPBExport
    Dim _curGroup As MailChimpConnect.MailingGroup
    Dim _curList As MailChimpConnect.MailingList
    Dim lstFailedContacts As New List(Of MailChimpConnect.MailingContact)
    ''' <summary>
    ''' Starts True and only the worker sets it False, so the error message appears only when at
    ''' least one contact failed.
    ''' </summary>
    Dim bDone As Boolean = True

    Private WithEvents LoadingTimer As Timer 'The load of the collected information is done on a dedicated thread to avoid the operation from timing out.

    Private _UpdateExisting As Boolean

    ''' <summary>
    ''' Constructor of the form.
    ''' </summary>
    ''' <param name="curList">The MailChimp list to export to.</param>
    ''' <param name="curGroup">The MailChimp group to export to.</param>
    ''' <param name="Update">True if the action being done is an update of existing contacts only.</param>
    Public Sub New(ByVal curList As MailChimpConnect.MailingList, ByVal curGroup As MailChimpConnect.MailingGroup, ByVal Update As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _curList = curList
        _curGroup = curGroup
        _UpdateExisting = Update

    End Sub

    Private Sub frmPBAddContactsToMailChimp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadingTimer = New Timer
        LoadingTimer.Interval = 500
        LoadingTimer.Enabled = True
        AddHandler LoadingTimer.Tick, AddressOf LoadingTimer_Tick
    End Sub

    Private Sub LoadingTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stop the timer on its first tick so the worker is started only once; RunWorkerAsync
        ' throws if the worker is already busy.
        CType(sender, System.Windows.Forms.Timer).Enabled = False

        ' Display wait cursor
        Cursor = Cursors.WaitCursor

        Plugin.TraceLog.Write("Starting to export contacts...")
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim i, iCount As Integer
        Dim mailingGroups As New List(Of MailChimpConnect.MailingGroup)
        mailingGroups.Add(_curGroup)

        iCount = Plugin.ACTAPPL.ApplicationState.CurrentContactList.Count
        For i = 0 To iCount - 1

            Dim currContact As Act.Framework.Contacts.Contact = Plugin.ACTAPPL.ApplicationState.CurrentContactList(i)
            Dim newMailingContact As New MailChimpConnect.MailingContact(currContact, _curList)
            If Not _curList.AddMailingContact(newMailingContact, mailingGroups, _UpdateExisting) Then
                lstFailedContacts.Add(newMailingContact)
                bDone = False
            End If

            ' Percentage after contact i+1, e.g. 3 of 8 gives 100*3/8 = 37.5, rounded by CInt to
            ' 38; the last contact always gives 100. With an empty list the loop never runs, so
            ' there is no division by zero.
            BackgroundWorker1.ReportProgress(CInt(100 * (i + 1) / iCount), String.Format("{0} contact{2} treated out of {1}.", i + 1, iCount, IIf(i + 1 > 1, "s", "")))

            ' Cancellation is checked only after a contact is sent, so the current contact always
            ' finishes first; RunWorkerCompleted still runs afterwards.
            If BackgroundWorker1.CancellationPending Then Exit Sub
        Next
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
        lbProgress.Text = CStr(e.UserState)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Plugin.TraceLog.Write("Export process failed: " & e.Error.Message)
            MessageBox.Show("Errors occured while importing into MailChimp! Not all records were imported into MailChimp." & Chr(13) & Chr(10) & e.Error.Message, Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Plugin.TraceLog.Write("Export process completed.")
        End If

        If Not bDone Then MessageBox.Show("Errors occured while importing into MailChimp! Not all records were imported into MailChimp." & Chr(13) & Chr(10) & "Please check the log file for more details (under the Options menu).", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)

        btnCancel.Text = "Close"

        ' Reset cursor
        Cursor = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cursor = Cursors.Default

        ' The caption doubles as state: "Close" is set only in RunWorkerCompleted, so both strings
        ' must match there.
        If btnCancel.Text = "Cancel" Then
            If BackgroundWorker1.IsBusy Then
                BackgroundWorker1.CancelAsync()
            Else
                ' The export has not started yet: stop the timer so it never starts.
                LoadingTimer.Enabled = False
                btnCancel.Text = "Close"
            End If
        ElseIf btnCancel.Text = "Close" Then
            ' Setting DialogResult closes the form when it is shown modally.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


End Class
