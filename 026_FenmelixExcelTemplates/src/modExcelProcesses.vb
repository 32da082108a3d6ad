' Lets a caller find and end an Excel instance it started itself. The caller takes a snapshot of
' the running Excel process ids before launching, then passes that snapshot to KillExcel
' afterwards.
Imports System
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Word
Imports Act.Framework

Module modExcelProcesses

    Function GetOpenExcelIDs() As String
        Dim pProcesses() As System.Diagnostics.Process
        Dim pProcess As System.Diagnostics.Process

        pProcesses = System.Diagnostics.Process.GetProcessesByName("excel")
        GetOpenExcelIDs = ""

        For Each pProcess In pProcesses
            If pProcess.ProcessName.ToLower() = "excel" Then
                ' Each id is wrapped in backslashes, for example "\1200\\3408\", so a search for
                ' "\120\" cannot match inside another id.
                GetOpenExcelIDs &= "\" & pProcess.Id.ToString & "\"
            End If
        Next
    End Function

    Sub KillExcel(ByVal AlreadyOpenIDs As String)
        Dim pProcesses() As System.Diagnostics.Process
        Dim pProcess As System.Diagnostics.Process
        Dim pToKill As System.Diagnostics.Process = Nothing

        pProcesses = System.Diagnostics.Process.GetProcesses()
        For Each pProcess In pProcesses
            If pProcess.ProcessName.ToLower() = "excel" Then
                ' Only the first Excel process missing from the snapshot is killed; any others
                ' started since are left running.
                If InStr(1, AlreadyOpenIDs, "\" & pProcess.Id.ToString & "\") = 0 Then
                    pToKill = pProcess
                    Exit For
                End If
            End If
        Next
        If Not pToKill Is Nothing Then pToKill.Kill()
    End Sub

End Module
