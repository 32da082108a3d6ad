' Handles field change and exit events raised by the TriggerMonitor in tm and launches the
' assignment registered for that field; it also writes a text report of all assignments.
' Assignments for the current database are checked before those for all databases, so when both
' define the same field, only the current-database one runs. The handlers are connected only once
' tm is assigned an instance.
Imports Fenmelix.ActMonitor

Friend Module modTriggerManager
    Public WithEvents tm As TriggerMonitor

    Private Sub tm_ChangeEvent(ByVal ac As ACTFieldControl) Handles tm.ChangeEvent
        Plugin.Log.Write("ChangeEvent PickedUp: " & ac.Name)
        ' The lookup key is the field control's Name. A field with no assignment in either table
        ' is only logged.
        If Plugin.AssignmentMgr.AssignmentsForThisDB.ChangeAssignments.ContainsKey(ac.Name) Then
            Dim ass As clsAssignment = DirectCast(Plugin.AssignmentMgr.AssignmentsForThisDB.ChangeAssignments(ac.Name), clsAssignment)
            Call Plugin.LaunchIt(ass)
        ElseIf Plugin.AssignmentMgr.AssignmentsForAllDBs.ChangeAssignments.ContainsKey(ac.Name) Then
            Dim ass As clsAssignment = DirectCast(Plugin.AssignmentMgr.AssignmentsForAllDBs.ChangeAssignments(ac.Name), clsAssignment)
            Call Plugin.LaunchIt(ass)
        End If
    End Sub

    Private Sub tm_ExitEvent(ByVal ac As ACTFieldControl) Handles tm.ExitEvent
        Plugin.Log.Write("ExitEvent PickedUp: " & ac.Name)
        If Plugin.AssignmentMgr.AssignmentsForThisDB.ExitAssignments.ContainsKey(ac.Name) Then
            Call Plugin.LaunchIt(DirectCast(Plugin.AssignmentMgr.AssignmentsForThisDB.ExitAssignments(ac.Name), clsAssignment))
        ElseIf Plugin.AssignmentMgr.AssignmentsForAllDBs.ExitAssignments.ContainsKey(ac.Name) Then
            Call Plugin.LaunchIt(DirectCast(Plugin.AssignmentMgr.AssignmentsForAllDBs.ExitAssignments(ac.Name), clsAssignment))
        End If
    End Sub

    Public Sub GenerateReport()
        Dim i As Integer
        Dim sBody As String = "calculation"
        Dim sHead As String = "No assignment"
        ' The report is written to the add-in folder and overwrites the previous report each time.
        Dim sFileTXT As String = Plugin.ThisAddon.Path & "\FieldAssignments.txt"
        Dim writer As IO.StreamWriter = IO.File.CreateText(sFileTXT)
        writer.WriteLine("Automatic Field Calculations v." & Plugin.ThisAddon.Version)
        writer.WriteLine("===============")
        writer.WriteLine("ASSIGNMENTS FOR DATABASE " & Plugin.sDBName)
        writer.WriteLine("---------------")
        ' Each section lists one ReportDescription per assignment, or the "No assignment" line
        ' when the list is empty.
        If Plugin.AssignmentMgr.AssignmentsForThisDB.List.Count > 0 Then
            For i = 0 To Plugin.AssignmentMgr.AssignmentsForThisDB.List.Count - 1
                Dim ass As clsAssignment = DirectCast(Plugin.AssignmentMgr.AssignmentsForThisDB.List(i), clsAssignment)
                writer.WriteLine(ass.ReportDescription)
            Next
        Else
            writer.WriteLine(sHead)
        End If
        writer.WriteLine("")
        writer.WriteLine("===============")
        writer.WriteLine("ASSIGNMENTS FOR ALL DATABASES")
        writer.WriteLine("---------------")
        If Plugin.AssignmentMgr.AssignmentsForAllDBs.List.Count > 0 Then
            For i = 0 To Plugin.AssignmentMgr.AssignmentsForAllDBs.List.Count - 1
                Dim ass2 As clsAssignment = DirectCast(Plugin.AssignmentMgr.AssignmentsForAllDBs.List(i), clsAssignment)
                writer.WriteLine(ass2.ReportDescription)
            Next
        Else
            writer.WriteLine(sHead)
        End If
        ' The writer is closed before the file is passed to another program to open.
        writer.Flush()
        writer.Close()
        Try
            ' Process.Start opens the file with the program associated with .txt files. If that
            ' fails, the host window is made not topmost before the message box is shown.
            Process.Start(sFileTXT)
        Catch e As Exception
            Plugin.SetACTWindowNotTopMost()
            MessageBox.Show(Plugin.ThisAddon.Name & " could not find a program on your machine to open as no application is associated to the .txt extension: " & vbCr & sFileTXT & vbCr & "You will have to open it manually using the program of your choice.")
        End Try
    End Sub
End Module
