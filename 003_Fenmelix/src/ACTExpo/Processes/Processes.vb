' Looks up an opportunity process by exact name in the stage manager, returning the last match or
' Nothing when none matches.
Imports Act.Framework, Act.Framework.Opportunities
Imports Act.UI

Namespace ACTExpo.Processes
Public Module Processes
  Public Function GetProcess(ByVal ProcessName As String, ACTAPP As ActApplication) As Process
    Dim Result As Process = Nothing

    For Each proc As Process In ACTAPP.ActFramework.StageManager.Processes
      If proc.Name = ProcessName Then
        Result = proc
      End If
    Next

    Return Result
  End Function
End Module
End Namespace
