''' <summary>
''' The stage history of an opportunity as a table for its grid: a row per history record with its ID,
''' the columns the grid can show (by property name) and whether it is the current stage (no days yet).
''' </summary>
Module Data
    Friend Function ToDataTable(ByVal historyList As List(Of OSTHistory)) As DataTable
        Dim table As New DataTable
        table.Columns.Add("ID", GetType(Guid))
        table.Columns.Add("Status", GetType(Object))
        For Each c In {"ProcessID", "ProcessName", "StageID", "StageName", "RecordCreator"}
            table.Columns.Add(c, GetType(String))
        Next
        table.Columns.Add("StartDate", GetType(Date))
        table.Columns.Add("Days", GetType(Integer))
        table.Columns.Add("IsCurrentStage", GetType(Boolean))
        For Each h In historyList
            table.Rows.Add(h.ID, Nothing, h.ProcessID, h.ProcessName, h.StageID, h.StageName, Plugin.OSTHistoryManager.GetFieldValue(OSTHistoryManager.UserIDField, h),
                           h.StartDate, If(h.Days.HasValue, CObj(h.Days.Value), DBNull.Value), Not h.Days.HasValue)
        Next
        Return table
    End Function
End Module
