''' <summary>
''' The general values a template names as [[G:name]] (db.fld's General section): the range, the
''' user and database, the filters and options chosen, and a count of the activities by type.
''' </summary>
Public Class clsGeneralValues
    Public Const gStartDate As String = "StartDate"
    Public Const gEndDate As String = "EndDate"
    Public Const gCurrentUser As String = "CurrentUser"
    Public Const gDayDate As String = "DayDate"
    Public Const gDBName As String = "DBName"
    Public Const gDisplayOptions As String = "DisplayOptions"
    Public Const gPriorities As String = "Priorities"
    Public Const gTypes As String = "Types"
    Public Const gUsers As String = "Users"
    Public Const gSummary As String = "Summary"
End Class
