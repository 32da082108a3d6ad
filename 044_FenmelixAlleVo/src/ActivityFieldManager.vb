' Looks up activity field descriptors from the host framework. The obsolete ActivityFieldManager
' exposes nine activity fields under their display names and splits StartTime and EndTime into
' separate time and date entries. Each entry is wrapped in an ActivityFieldDescriptor whose
' GetValue formats the value to match. ActivityFieldManager2 works on DBFieldDescriptor directly:
' it finds one by display name or column name, or lists a fixed set of thirteen column names.
Imports Act.Framework.ComponentModel
Imports Act.UI
<System.Obsolete("Use ActivityFieldManager2 instead")>
Public Class ActivityFieldManager

    Shared Function GetFieldDescriptor(ByVal displayName As String, ByVal ACTAPP As ActApplication) As ActivityFieldDescriptor
        Dim fieldDescriptor As ActivityFieldDescriptor = Nothing

        ' Uses the framework of the passed application, whereas GetFieldDescriptors uses
        ' ActApplication.Instance.
        For Each fd As DBFieldDescriptor In ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            ' Slot 0 holds the name a field is matched under, and slot 1 holds a second name used
            ' only for the split date entries. Fields outside the list leave both slots Nothing
            ' and are skipped.
            Dim fieldNames(1) As String
            Select Case fd.Name
                Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority"
                    fieldNames(0) = fd.DisplayName
                    fieldNames(1) = Nothing
                Case "StartTime"
                    fieldNames(0) = "Start Time"
                    fieldNames(1) = "Start Date"
                Case "EndTime"
                    fieldNames(0) = "End Time"
                    fieldNames(1) = "End Date"
                Case Else
                    fieldNames(0) = Nothing
                    fieldNames(1) = Nothing

            End Select

            If fieldNames(0) IsNot Nothing Then
                ' Example: for displayName Start Date, the StartTime field gives Start Time and
                ' Start Date. The first name fails, the second matches, and the result wraps
                ' StartTime under the name Start Date.
                If fieldNames(0) = displayName Then
                    fieldDescriptor = New ActivityFieldDescriptor(fieldNames(0), fd)
                ElseIf fieldNames(1) IsNot Nothing AndAlso fieldNames(1) = displayName Then
                    fieldDescriptor = New ActivityFieldDescriptor(fieldNames(1), fd)
                End If
            End If

            ' Stops at the first match; if nothing matches, the loop runs out and Nothing is
            ' returned.
            If fieldDescriptor IsNot Nothing Then
                Exit For
            End If
        Next

        Return fieldDescriptor
    End Function

    Shared Function GetFieldDescriptors() As ActivityFieldDescriptor()
        Dim fds As DBFieldDescriptor() = ActApplication.Instance.ActFramework.Activities.GetFieldDescriptors()
        Dim resultFDS As List(Of ActivityFieldDescriptor) = New List(Of ActivityFieldDescriptor)

        ' Output follows the framework's field order, and StartTime and EndTime each add two
        ' entries, time before date.
        For Each fd As DBFieldDescriptor In fds
            Select Case fd.Name
                Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority"
                    resultFDS.Add(New ActivityFieldDescriptor(fd.DisplayName, fd))
                Case "StartTime"
                    resultFDS.Add(New ActivityFieldDescriptor("Start Time", fd))
                    resultFDS.Add(New ActivityFieldDescriptor("Start Date", fd))
                Case "EndTime"
                    resultFDS.Add(New ActivityFieldDescriptor("End Time", fd))
                    resultFDS.Add(New ActivityFieldDescriptor("End Date", fd))
            End Select
        Next

        Return resultFDS.ToArray()
    End Function

End Class

<System.Obsolete("Use ActivityFieldManager2 instead")>
Public Class ActivityFieldDescriptor
    Public Property DisplayName As String
    Public Property Name As String
    Public Property DBFieldDescriptor As DBFieldDescriptor

    Sub New(ByVal displayName As String, ByVal DBFieldDescriptor As DBFieldDescriptor)
        Me.DisplayName = displayName
        Me.DBFieldDescriptor = DBFieldDescriptor
        ' Name is left Nothing when no database descriptor is given.
        If (DBFieldDescriptor IsNot Nothing) Then
            Me.Name = DBFieldDescriptor.Name
        End If
    End Sub

    Public Function GetValue(ByVal record As Object) As Object
        ' The choice rests on the display name, not the column. Start Time and End Time use the
        ' Short Time named format, the date names use Short Date, and all other names return the
        ' raw value.
        If DisplayName = "Start Time" OrElse DisplayName = "End Time" Then
            Return Format(DBFieldDescriptor.GetValue(record), "Short Time")
        ElseIf DisplayName = "Start Date" OrElse DisplayName = "End Date" Then
            Return Format(DBFieldDescriptor.GetValue(record), "Short Date")
        Else
            Return DBFieldDescriptor.GetValue(record)
        End If
    End Function

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class

Public Class ActivityFieldManager2

    Shared Function GetFieldDescriptor(ByVal displayName As String, ByVal ACTAPP As ActApplication) As DBFieldDescriptor
        Dim fieldDescriptor As DBFieldDescriptor = Nothing

        For Each fd As DBFieldDescriptor In ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            ' Unlike GetFieldDescriptors, this searches all activity fields, so a field outside
            ' the thirteen names can still be found; the first display-name match wins.
            If fd.DisplayName = displayName Then
                fieldDescriptor = fd
                Exit For
            End If
        Next

        Return fieldDescriptor
    End Function

    Shared Function GetFieldDescriptorByColumnName(ByVal name As String, ByVal ACTAPP As ActApplication) As DBFieldDescriptor
        Dim fieldDescriptor As DBFieldDescriptor = Nothing

        For Each fd As DBFieldDescriptor In ACTAPP.ActFramework.Activities.GetFieldDescriptors()
            If fd.Name = name Then
                fieldDescriptor = fd
                Exit For
            End If
        Next

        Return fieldDescriptor
    End Function

    Shared Function GetFieldDescriptors() As DBFieldDescriptor()
        Dim fds As DBFieldDescriptor() = ActApplication.Instance.ActFramework.Activities.GetFieldDescriptors()
        Dim resultFDS As List(Of DBFieldDescriptor) = New List(Of DBFieldDescriptor)

        For Each fd As DBFieldDescriptor In fds
            Select Case fd.Name
                ' Besides the nine names used by the older manager, StartTime and EndTime appear
                ' once each, and IsTimeless and Type are added.
                Case "ScheduledBy", "ScheduledFor", "ScheduledWith", "ScheduledWithCompany", "Duration", "Details", "Regarding", "Location", "Priority", "StartTime", "EndTime", "IsTimeless", "Type"
                    resultFDS.Add(fd)
            End Select
        Next

        Return resultFDS.ToArray()
    End Function

End Class
