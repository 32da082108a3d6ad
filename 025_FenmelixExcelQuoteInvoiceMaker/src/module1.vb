' Finds and ends an Excel instance started after a given moment. GetAlreadyOpenedExcel records the
' ids of running EXCEL processes, GetNewProcess later returns the first EXCEL id missing from that
' record, and KillExcelProcess terminates the process with that id. The module also sorts
' opportunity products by creation date and names the Excel workbook-open parameters.
Imports System
Imports System.Linq
Imports System.IO
Imports System.Windows.Forms
Imports Act.Framework.Opportunities
Imports Act.Framework.Accounts
Imports Act.Framework.Base.Controls
Imports Act.Framework.CustomEntities
Imports Act.Framework
Imports Act.Shared.Expressions
Imports Act.Shared.Collections
Imports Act.Framework.AppIntegration
Imports Act.Framework.Users
Imports Act.Framework.Interop
Imports Act.Framework.Activities
Imports System.Collections.Generic
Imports Act.UI


Module Module1
    Public ACTAPP1 As Object
    Public fFileInfo As FileInfo

    Function GetAlreadyOpenedExcel() As String
        Try
            Dim all As Process() = System.Diagnostics.Process.GetProcesses()
            Dim MyAlreadyOpenedExcel As String = Nothing
            For i As Integer = 0 To all.GetUpperBound(0)
                If Not all(i) Is Nothing Then  ' CheckIt's Not Nothing
                    If all(i).ProcessName = "EXCEL" Then
                        ' Each id is wrapped in pipes, so ids 12 and 40 give "|12||40|", and a
                        ' later search for "|4|" cannot match inside "|40|".
                        MyAlreadyOpenedExcel += "|" & all(i).Id.ToString & "|"
                    End If
                End If
            Next i
            If (MyAlreadyOpenedExcel = "0") Then MyAlreadyOpenedExcel = ""
            Return MyAlreadyOpenedExcel
        Catch ex As Exception
            ' Any failure while listing processes yields an empty record, which GetNewProcess
            ' treats as having no earlier Excel.
            Return ""
        End Try
    End Function
    Function GetNewProcess(oldProcessesString As String) As String
        Try
            Dim all As Process() = System.Diagnostics.Process.GetProcesses()
            For i As Integer = 0 To all.GetUpperBound(0)
                If Not all(i) Is Nothing Then  ' CheckIt's Not Nothing
                    If all(i).ProcessName = "EXCEL" Then
                        ' With an empty record, the first EXCEL process found is returned, even if
                        ' it was already running.
                        If (oldProcessesString = String.Empty) Then Return all(i).Id.ToString
                        If oldProcessesString.IndexOf("|" & all(i).Id.ToString & "|") = -1 Then
                            Return all(i).Id.ToString
                        End If
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try
        ' Reached when every EXCEL id is already recorded or when listing the processes throws.
        Return ""

    End Function
    Sub KillExcelProcess(ProcessID As String)

        Try
            ' CInt throws on a non-numeric id, such as the empty string from GetNewProcess; the
            ' Catch swallows that, as well as a process that has already exited.
            Dim aProcess As Process = System.Diagnostics.Process.GetProcessById(CInt(ProcessID))
            If Not (aProcess Is Nothing) Then
                aProcess.Kill()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Function GetSortedListOfOppProducts(productList As Act.Framework.CustomEntities.CustomEntityList(Of OpportunityProduct)) As List(Of OpportunityProduct)

        ' Products are returned in CreateDate order.
        Return productList.Cast(Of OpportunityProduct)().OrderBy(Function(p) p.CreateDate).ToList()

    End Function

    ''' <summary>
    ''' Members take the values 0 to 14 in declaration order.
    ''' </summary>
    Enum ExcelParam
        FileName
        UpdateLinks
        [ReadOnly]
        Format
        Password
        WriteResPassword
        IgnoreReadOnlyRecommend
        Origin
        Delimiter
        Editable
        Notify
        Converter
        AddToMRU
        Local
        CorruptLoad
    End Enum

End Module
