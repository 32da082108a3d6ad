''' <summary>
''' The Excel processes of a run (the scan's and the opening's threads): those running before Excel is
''' started, the one it started, which is ended once Excel is closed.
''' </summary>
Module modExcelProcesses

    ''' <summary>The ids of the Excel processes running, each between bars ("|12||345|"); "" when none.</summary>
    Public Function GetAlreadyOpenedExcel() As String
        Try
            Return String.Concat(Process.GetProcessesByName("EXCEL").Select(Function(p) "|" & p.Id & "|"))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>The id of an Excel process that isn't among those listed before; "" when there is none.</summary>
    Public Function GetNewProcess(ByVal oldProcesses As String) As String
        Try
            Dim started = Process.GetProcessesByName("EXCEL").FirstOrDefault(Function(p) Not If(oldProcesses, "").Contains("|" & p.Id & "|"))
            Return If(started Is Nothing, "", started.Id.ToString())
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>Ends the process of that id; nothing when there is none.</summary>
    Public Sub KillExcelProcess(ByVal ProcessID As String)
        Try
            Process.GetProcessById(CInt(ProcessID)).Kill()
        Catch ex As Exception
        End Try
    End Sub

End Module
