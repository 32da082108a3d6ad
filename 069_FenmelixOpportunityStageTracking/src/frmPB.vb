' Progress dialog that runs each configured action in order on a background worker and writes
' their messages to a log box. Load lists the action descriptions and starts the worker at once.
' DoWork executes the actions and stops at the first failure, and RunWorkerCompleted reports the
' outcome from the shared failed flag. Messages from the actions and from the loop all pass
' through AlertSent, which moves to the window's thread when needed.
Imports Microsoft.Win32

Public Class frmPB
    Dim actionList As List(Of Action)
    ''' <summary>
    ''' Set on failure by DoWork or RunWorkerCompleted and read when the worker ends; nothing here
    ''' sets it back to False.
    ''' </summary>
    Dim failed As Boolean


    Private Sub frmPB_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.btnOK.Enabled = False
        ' DoWork hands its changes of the progress bar, cursors and log to the window's thread.
        Control.CheckForIllegalCrossThreadCalls = False
        actionList = GetAllActions()
        For Each x In actionList
            Me.txtActions.Text &= x.CustomTableAction.Description & vbCrLf
        Next

        If actionList.Count > 0 Then
            ' One step more than the number of actions because DoWork starts the bar at 1: with
            ' three actions the maximum is 4 and the bar goes 1, 2, 3, 4.
            ToolStripProgressBar1.Maximum = actionList.Count + 1
            Me.BackgroundWorker1.RunWorkerAsync()
        Else
            ' With no actions the worker never runs, so closing is the only choice offered.
            btnCancel.Enabled = True
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
    Handles BackgroundWorker1.DoWork
        Me.Invoke(New MethodInvoker(Sub()
                                        Me.Cursor = Cursors.WaitCursor
                                        ToolStripProgressBar1.Value = 1
                                        txtActions.Cursor = Cursors.WaitCursor
                                        txtLog.Cursor = Cursors.WaitCursor
                                    End Sub))
        For Each x In actionList
            If Not x.CustomTableAction Is Nothing Then
                ' Lets a create action send its own progress messages to the log while it runs.
                If TypeOf x.CustomTableAction Is CreateCustomTableAction Then AddHandler CType(x.CustomTableAction,
                                                                                    CreateCustomTableAction).AlertSent, AddressOf AlertSent
                Dim errormessage As String = Nothing
                ' An action returning False ends the whole run here: later actions are not
                ' executed and the bar stays where it was.
                If Not x.CustomTableAction.Execute(errormessage) Then
                    AlertSent("====================================")
                    AlertSent(errormessage)
                    AlertSent(String.Format("Process interrupted: {0}", errormessage))
                    Me.failed = True
                    Exit Sub
                End If
                AlertSent(String.Format("{0} completed.", x.CustomTableAction.Description))
                AlertSent("====================================")
            End If
            ' Entries with no action still advance the bar, so it reaches its maximum once every
            ' entry has been processed.
            Me.Invoke(New MethodInvoker(Sub() ToolStripProgressBar1.Value += 1))
        Next

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object,
                                                     e As System.ComponentModel.RunWorkerCompletedEventArgs) _
    Handles BackgroundWorker1.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        txtActions.Cursor = Cursors.Default
        txtLog.Cursor = Cursors.Default
        ' An action that throws instead of returning False ends the worker with an error: the run failed.
        If e.Error IsNot Nothing Then AlertSent(String.Format("Process interrupted: {0}", e.Error.Message)) : failed = True

        If failed Then
            ' Fills the bar so that a stopped run does not look as if it is still working.
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Maximum
            ToolStripStatusLabel1.Text = "Unable to complete the process!"
            MessageBox.Show(ToolStripStatusLabel1.Text, prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            btnCancel.Enabled = True
            btnCopy.Enabled = True
            btnCancel.Text = "Close"
        Else
            ' Records success in the current user's registry, creating the key if it does not
            ' exist.
            Dim k As RegistryKey =
                    Registry.CurrentUser.CreateSubKey("Software\Fenmelix\Opportunity Stage Tracking Table Manager")
            k.SetValue("UpdateCompleted", "1")
            ToolStripStatusLabel1.Text =
                "Process completed successfully! Please close and restart Act! for the changes to take effect."
            MessageBox.Show(ToolStripStatusLabel1.Text, prog.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
            btnOK.Enabled = False
            btnCancel.Enabled = True
            btnCopy.Enabled = True
            btnCancel.Text = "Close"
        End If

        btnCancel.Focus()
    End Sub

    Private Sub AlertSent(description As String)
        ' Calls itself again on the window's thread and returns, so the text box is changed only
        ' on that thread.
        If Me.InvokeRequired Then Me.Invoke(New MethodInvoker(Sub() AlertSent(description))) : Return
        ' Adds each message in front of the existing text, so the newest one is at the top.
        txtLog.Text = description & vbCrLf & txtLog.Text
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If actionList.Count > 0 Then Me.BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Try

            ' Any error while copying, such as a clipboard held by another program, is ignored.
            Clipboard.SetText(txtLog.Text)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
