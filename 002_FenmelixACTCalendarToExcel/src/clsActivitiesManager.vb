''' <summary>
''' The activity fields a template names as [[A:name]] (db.fld's Activity section), and the lists of
''' an activity written as one value.
''' </summary>
Public Class clsActivitiesManager
    Public Const aDate As String = "Date"
    Public Const aDetails As String = "Details"
    Public Const aDuration As String = "Duration"
    Public Const aEndTime As String = "EndTime"
    Public Const aLocation As String = "Location"
    Public Const aPriority As String = "Priority"
    Public Const aRegarding As String = "Regarding"
    Public Const aResources As String = "Resources"
    Public Const aScheduledBy As String = "ScheduledBy"
    Public Const aScheduledFor As String = "ScheduledFor"
    Public Const aScheduledWith As String = "ScheduledWith"
    Public Const aStartTime As String = "StartTime"
    Public Const aType As String = "Type"
    Public Const aSpannedActyDayNumber As String = "DayNumber"
    Public Const aSpannedActyEndDate As String = "ActivityEndDate"
    Public Const aSpannedActyStartDate As String = "ActivityStartDate"
    Public Const aBannerColor As String = "BannerColor"
    Public Const aIsCleared As String = "IsCleared"

    ''' <summary>The items as one comma separated string ("" for none).</summary>
    Public Function GetList(ByVal Items As IEnumerable) As String
        If Items Is Nothing Then Return ""
        Return String.Join(", ", Items.Cast(Of Object)().Select(Function(i) i.ToString()))
    End Function

    ''' <summary>The names of the contacts the activity is scheduled with, comma separated.</summary>
    Public Function GetActivityContacts(ByVal Acty As Act.Framework.Activities.Activity) As String
        Return GetList(Acty.GetContacts().Select(Function(c) c.FullName))
    End Function
End Class
