' Copies the field values submitted through one web form onto an Act framework record that has
' just been created, then saves it. A single shared method walks the import entries, and the table
' type decides how each entry is matched. Notes, histories and activities are matched by fixed
' field names with hand-written conversions. Every other table goes through an Act field
' descriptor found by the field's real name. Values that depend on several fields (start date,
' time of day, duration, the timeless flag, contact name parts) are gathered in locals during the
' loop and applied after it. The record is then saved with Update, and a save failure is rethrown
' only when the caller asks for it.
Imports DevComponents.DotNetBar.Controls
Imports Act.Framework.Companies
Imports Act.Framework.Opportunities
Imports Act.Framework.Users
Imports Act.Framework.Histories
Imports Act.Framework.Activities
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Partial Public Class ACTRecords

    ''' <summary>
    ''' actRecord is late bound, so its property names are resolved at run time against whatever
    ''' record type tt describes. customTable is read only for the Export table type. createDate is
    ''' read only for histories whose start date is year 1. parentRecordAsRecordList supplies the
    ''' company link for contacts. importIssues is handed on to FormatValue.
    ''' </summary>
    Private Shared Sub UpdateNewlyCreatedRecordWithImportValues(ByRef actRecord As Object, ByRef importIssues As List(Of String), tt As ACTFunctions.TableType, importData As List(Of SingleRecordImportData), customTable As ACTExpo.CustomTable, createDate As String, raiseException As Boolean, parentRecordAsRecordList As Object)
        Dim timeless As Boolean
        ' Defaults used when the form does not supply them: the start date is today at midnight,
        ' the duration is 15 minutes and the time of day is zero, so a history or activity without
        ' date fields starts at today's midnight and lasts 15 minutes.
        Dim StartTime As Date = Now.Date
        Dim StartDuration As TimeSpan = New TimeSpan(0, 0, 15, 0)
        Dim StartTimeUserSet As TimeSpan = New TimeSpan(0, 0, 0, 0)
        ' Contact name parts are not written as they arrive; they are combined by SetFullNameValue
        ' after the loop so prefix, first, last and suffix can come in any order.
        Dim contactFirstName As String = Nothing
        Dim contactLastName As String = Nothing
        Dim contactPrefix As String = Nothing
        Dim contactSuffix As String = Nothing
        Dim notePairAsString As String = Nothing

        ' Set by the note's DisplayTime field and read by DisplayDate, so it only has an effect
        ' when DisplayTime comes before DisplayDate in importData.
        Dim userHasSetTimeForCalendar As Boolean = False

        Dim i As Integer
        For i = 0 To importData.Count - 1
            Dim frd As FormResultData = importData(i).FormResultData
            Dim fsd As FieldSchemaData = importData(i).FieldSchemaData

            Select Case tt
                Case ACTFunctions.TableType.Note
                    Select Case fsd.RealName
                        Case "NoteText"
                            actRecord.NoteText = frd.Value
                        Case "DisplayDate"
                            ' The current hour and minute are captured before DisplayDate is
                            ' overwritten, so a time applied by an earlier DisplayTime entry can
                            ' be added back onto the new date; if no time was set yet they are
                            ' ignored.
                            Dim lengthUnitInt As Integer = actRecord.DisplayDate.Hour
                            Dim lengthOfTimeInt As Integer = actRecord.DisplayDate.Minute

                            actRecord.DisplayDate = frd.Value

                            If userHasSetTimeForCalendar = True Then
                                actRecord.DisplayDate = DateAdd(DateInterval.Hour, lengthUnitInt, actRecord.DisplayDate)
                                actRecord.DisplayDate = DateAdd(DateInterval.Minute, lengthOfTimeInt, actRecord.DisplayDate)
                            End If
                        Case "DisplayTime"
                            If frd.Value Is Nothing Then
                            Else
                                userHasSetTimeForCalendar = True
                                ' The value is expected as hours and minutes separated by a colon;
                                ' the hours are added to the date part of the current DisplayDate,
                                ' so any earlier time is replaced. For example, "09:45" gives that
                                ' day at 9:45.
                                Dim splt = frd.Value.ToString.Split(":")
                                actRecord.DisplayDate = DateAdd(DateInterval.Hour, CDbl(splt(0)), CDate(actRecord.DisplayDate.Date))
                                actRecord.DisplayDate = DateAdd(DateInterval.Minute, CDbl(splt(1)), CDate(actRecord.DisplayDate))
                            End If
                        Case "ManageUserName"
                            ' The user is looked up by contact full name, and the current Act user
                            ' is used when no active user matches, so ManageUserID is always given
                            ' a user ID.
                            Dim manageuser As User = ACTFunctions.GetActiveUserByContactFullName(Plugin.ACTAPPL, frd.Value)
                            If manageuser Is Nothing Then
                                manageuser = Plugin.ACTAPPL.ActFramework.CurrentUser
                            End If
                            CType(actRecord, Act.Framework.Notes.Note).ManageUserID = manageuser.ID
                    End Select
                Case ACTFunctions.TableType.History
                    Select Case fsd.RealName
                        Case "ManageUserName"
                            Dim manageuser As User = ACTFunctions.GetActiveUserByContactFullName(Plugin.ACTAPPL, frd.Value)
                            If manageuser Is Nothing Then manageuser = Plugin.ACTAPPL.ActFramework.CurrentUser
                            CType(actRecord, History).ManageUserID = manageuser.ID
                        Case "StartDate"
                            ' Only a real Date value is accepted; a string or other type leaves
                            ' StartTime at its default, today's midnight.
                            If Not frd.Value Is Nothing Then
                                If TypeOf (frd.Value) Is Date Then
                                    StartTime = frd.Value
                                End If
                            End If
                        Case "StartTime"
                            If frd.Value Is Nothing Then Exit Select
                            ' Only a value with exactly two colon-separated parts is used, so
                            ' "9:30" gives 9 hours 30 minutes, while "9:30:00" has three parts and
                            ' leaves the time at zero.
                            Dim splt As String() = frd.Value.split(":")

                            If splt.GetUpperBound(0) = 1 Then
                                StartTimeUserSet = New TimeSpan(0, splt(0), splt(1), 0)
                            End If

                        Case "Details"
                            actRecord.Details = frd.Value
                        Case "Regarding"
                            actRecord.Regarding = frd.Value
                        Case "HistoryType"
                            Dim ht As HistoryType = Nothing
                            ' A failed lookup leaves ht as Nothing, so the history type is not
                            ' changed here; the fallback after the loop can still apply.
                            Try
                                ht = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryType(frd.Value)
                            Catch ex As Exception

                            End Try
                            If Not ht Is Nothing Then
                                actRecord.HistoryType = ht
                            End If
                        Case "Duration"
                            ' The fixed labels are compared exactly, case included. Anything else
                            ' falls to the text parsing below, so "1 Hour" misses the "1 hour"
                            ' case but is still read as one hour.
                            Select Case frd.Value
                                Case "15 minutes"
                                    StartDuration = New TimeSpan(0, 0, 15, 0)
                                Case "30 minutes"
                                    StartDuration = New TimeSpan(0, 0, 30, 0)
                                Case "45 minutes"
                                    StartDuration = New TimeSpan(0, 0, 45, 0)
                                Case "1 hour"
                                    StartDuration = New TimeSpan(0, 1, 0, 0)
                                Case "1 hour 30 minutes"
                                    StartDuration = New TimeSpan(0, 1, 30, 0)
                                Case "2 hours"
                                    StartDuration = New TimeSpan(0, 2, 0, 0)
                                Case "2 hours 30 minutes"
                                    StartDuration = New TimeSpan(0, 2, 30, 0)
                                Case "3 hours"
                                    StartDuration = New TimeSpan(0, 3, 0, 0)
                                Case "3 hours 30 minutes"
                                    StartDuration = New TimeSpan(0, 3, 30, 0)
                                Case "4 hours"
                                    StartDuration = New TimeSpan(0, 4, 0, 0)
                                Case "4 hours 30 minutes"
                                    StartDuration = New TimeSpan(0, 4, 30, 0)
                                Case Else
                                    ' "minutes" is tested before "minute" (and likewise for hours
                                    ' and days) because the singular is a substring of the plural:
                                    ' removing "minute" from "10 minutes" leaves "10 s", which is
                                    ' not numeric. CInt rounds half to even, so "1.5 hours"
                                    ' becomes 2 hours. A bare number such as "20" is taken as
                                    ' minutes, and text that cannot be parsed leaves the previous
                                    ' duration unchanged.
                                    If frd.Value.ToString.ToLower.Contains("minutes") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("minutes", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, 0, CInt(ts), 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("minute") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("minute", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, 0, CInt(ts), 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("hours") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("hours", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, CInt(ts), 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("hour") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("hour", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, CInt(ts), 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("days") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("days", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(CInt(ts), 0, 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("day") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("day", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(CInt(ts), 0, 0, 0)
                                        End If
                                    ElseIf IsNumeric(frd.Value) Then
                                        StartDuration = New TimeSpan(0, 0, CInt(frd.Value), 0)
                                    End If
                            End Select
                    End Select

                Case ACTFunctions.TableType.Activity
                    ' Activity fields are matched by display name with the "Activity | " prefix
                    ' removed, so "Activity | Regarding" is handled as "Regarding".
                    Dim displayName As String = Trim(fsd.DisplayName.Replace(String.Format("Activity{0}", " | "), ""))

                    Select Case displayName
                        Case "Activity Date"
                            If Not frd.Value Is Nothing Then
                                If TypeOf (frd.Value) Is Date Then
                                    StartTime = frd.Value
                                End If
                            End If
                        Case "Activity Time"
                            If frd.Value Is Nothing Then Exit Select
                            Dim splt As String() = frd.Value.split(":")

                            ' Same parsing as the history StartTime: only an "hours:minutes" pair
                            ' is used, and it is added to the start date after the loop.
                            If splt.GetUpperBound(0) = 1 Then
                                StartTimeUserSet = New TimeSpan(0, splt(0), splt(1), 0)
                            End If
                        Case "Timeless"
                            ' The value is converted to Boolean; it only matters after the loop,
                            ' where a true value skips the start and end times entirely.
                            timeless = frd.Value
                        Case "Duration"
                            ' Unlike the history list, the short durations here also accept bare
                            ' numbers, so "30" and "30 minutes" both give 30 minutes; other text
                            ' goes through the same plural-before-singular parsing.
                            Select Case frd.Value
                                Case "5 minutes", "5"
                                    StartDuration = New TimeSpan(0, 0, 5, 0)
                                Case "10 minutes", "10"
                                    StartDuration = New TimeSpan(0, 0, 10, 0)
                                Case "15 minutes", "15"
                                    StartDuration = New TimeSpan(0, 0, 15, 0)
                                Case "20 minutes", "20"
                                    StartDuration = New TimeSpan(0, 0, 20, 0)
                                Case "30 minutes", "30"
                                    StartDuration = New TimeSpan(0, 0, 30, 0)
                                Case "45 minutes", "45"
                                    StartDuration = New TimeSpan(0, 0, 45, 0)
                                Case "1 hour"
                                    StartDuration = New TimeSpan(0, 1, 0, 0)
                                Case "2 hours"
                                    StartDuration = New TimeSpan(0, 2, 0, 0)
                                Case "3 hours"
                                    StartDuration = New TimeSpan(0, 3, 0, 0)
                                Case "8 hours"
                                    StartDuration = New TimeSpan(0, 8, 0, 0)
                                Case "1 day"
                                    StartDuration = New TimeSpan(1, 0, 0, 0)
                                Case "5 days"
                                    StartDuration = New TimeSpan(5, 0, 0, 0)
                                Case "30 days"
                                    StartDuration = New TimeSpan(30, 0, 0, 0)
                                Case Else
                                    If frd.Value.ToString.ToLower.Contains("minutes") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("minutes", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, 0, CInt(ts), 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("minute") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("minute", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, 0, CInt(ts), 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("hours") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("hours", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, CInt(ts), 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("hour") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("hour", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(0, CInt(ts), 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("days") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("days", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(CInt(ts), 0, 0, 0)
                                        End If
                                    ElseIf frd.Value.ToString.ToLower.Contains("day") Then
                                        Dim ts As String = Trim(frd.Value.ToString.ToLower.Replace("day", ""))
                                        If IsNumeric(ts) Then
                                            StartDuration = New TimeSpan(CInt(ts), 0, 0, 0)
                                        End If
                                    ElseIf IsNumeric(frd.Value) Then
                                        StartDuration = New TimeSpan(0, 0, CInt(frd.Value), 0)
                                    End If
                            End Select
                        Case "Type"
                            Dim actType As ActivityType = Nothing
                            ' An unknown or failing type name leaves actType as Nothing, and the
                            ' activity then gets the "Call" type instead.
                            Try
                                actType = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType(frd.Value)
                            Catch ex As Exception

                            End Try
                            If Not actType Is Nothing Then
                                actRecord.Type = actType
                            Else
                                actRecord.Type = Plugin.ACTAPPL.ActFramework.Activities.GetActivityType("Call")
                            End If
                        Case "Details"
                            actRecord.Details = frd.Value
                        Case "Regarding"
                            actRecord.Regarding = frd.Value
                        Case "Priority"
                            Dim ap As ActivityPriority = Nothing
                            ' The lookup and the assignment are guarded separately: an unknown
                            ' priority falls back to "Low", and a failure while assigning either
                            ' one is ignored so the remaining fields are still processed.
                            Try
                                ap = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriority(frd.Value)
                            Catch ex As Exception

                            End Try
                            Try
                                If Not ap Is Nothing Then
                                    actRecord.Priority = ap
                                Else
                                    actRecord.Priority = Plugin.ACTAPPL.ActFramework.Activities.GetActivityPriority("Low")
                                End If
                            Catch ex As Exception

                            End Try
                        Case "Location"
                            actRecord.Location = frd.Value
                        Case "Lead Minutes", "Alarm"
                            ' "No alarm" in any letter case turns the alarm off. Any other value
                            ' turns it on, but LeadMinutes is set only for the listed labels, in
                            ' minutes: 1 day is 24 × 60 = 1440, 5 days is 7200, 30 days is 43200.
                            ' An unlisted value leaves the record's existing lead time.
                            If frd.Value.ToString.ToLower = "no alarm" Then
                                actRecord.IsAlarmed = False
                            Else
                                actRecord.IsAlarmed = True
                                Select Case frd.Value
                                    Case "5 minutes", "5"
                                        actRecord.LeadMinutes = 5
                                    Case "10 minutes", "10"
                                        actRecord.LeadMinutes = 10
                                    Case "15 minutes", "15"
                                        actRecord.LeadMinutes = 15
                                    Case "30 minutes", "30"
                                        actRecord.LeadMinutes = 30
                                    Case "1 hour"
                                        actRecord.LeadMinutes = 60
                                    Case "1 day"
                                        actRecord.LeadMinutes = 1440
                                    Case "5 days"
                                        actRecord.LeadMinutes = 7200
                                    Case "30 days"
                                        actRecord.LeadMinutes = 43200
                                End Select
                            End If

                        Case "Scheduled For"
                            ' The named user, or the current user when none matches, is used to
                            ' find a calendar delegate grantor with that user's ID as the
                            ' accessor; the organizer is changed only when a grantor is found.
                            Dim manageuser As User = ACTFunctions.GetActiveUserByContactFullName(Plugin.ACTAPPL, frd.Value)
                            If manageuser Is Nothing Then manageuser = Plugin.ACTAPPL.ActFramework.CurrentUser
                            Dim calDel As Act.Framework.CalendarDelegates.CalendarDelegateGrantor = Nothing
                            Try
                                calDel = Plugin.ACTAPPL.ActFramework.CalendarDelegates.GetCalendarDelegateGrantorByAccessorId(manageuser.ID)
                            Catch ex As Exception

                            End Try
                            If Not calDel Is Nothing Then
                                actRecord.Organizer = calDel
                            End If

                    End Select

                Case Else
                    ' For every other table type the field is resolved through a descriptor: from
                    ' the custom table for Export, otherwise from the framework by real name. A
                    ' failed lookup leaves dbField as Nothing and sends the entry to the
                    ' prefix/suffix check below.
                    Dim dbField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
                    If tt = ACTFunctions.TableType.Export Then
                        Try
                            dbField = customTable.GetFieldDescriptor(fsd.RealName, True)
                        Catch ex2 As Exception

                        End Try
                    Else
                        Try
                            dbField = Plugin.ACTAPPL.ActFramework.GetFieldDescriptor(fsd.RealName, True)
                        Catch ex2 As Exception

                        End Try
                    End If

                    If Not dbField Is Nothing Then
                        Dim formattedValue = frd.Value
                        ' The value is passed through FormatValue together with importIssues
                        ' before it is written.
                        FormatValue(formattedValue, dbField, importIssues)

                        Debug.Print(dbField.DisplayName & ": " & formattedValue)

                        Try
                            ' First and last names are held back for SetFullNameValue. An
                            ' opportunity's Stage is matched through the stage manager, and the
                            ' first stage returned is used, while no match leaves the stage
                            ' unchanged. Phone fields go through SetPhoneFieldValue and all others
                            ' through SetValue. An exception while writing one field is ignored,
                            ' and the loop moves on.
                            If tt = ACTFunctions.TableType.Contact AndAlso dbField.Name = Plugin.FIRSTNAME_REALFIELDNAME Then
                                contactFirstName = formattedValue
                            ElseIf tt = ACTFunctions.TableType.Contact AndAlso dbField.Name = Plugin.LASTNAME_REALFIELDNAME Then
                                contactLastName = formattedValue
                            ElseIf tt = ACTFunctions.TableType.Opportunity AndAlso dbField.DisplayName = "Stage" Then
                                Dim stages = Plugin.ACTAPPL.ActFramework.StageManager.GetStages(formattedValue)
                                If Not stages Is Nothing AndAlso stages.Length > 0 Then
                                    CType(actRecord, Opportunity).Stage = stages(0)
                                End If
                            Else
                                If dbField.ACTFieldType = Act.Framework.Database.FieldDataType.Phone Then
                                    SetPhoneFieldValue(dbField, actRecord, formattedValue)
                                Else
                                    dbField.SetValue(actRecord, formattedValue)
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                    Else

                        ' Prefix and suffix have no field descriptor, so they are recognised only
                        ' by comparing the real name with the plugin's constants.
                        If fsd.RealName = Plugin.FIRSTNAME_PREFIX Then
                            contactPrefix = frd.Value
                        ElseIf fsd.RealName = Plugin.LASTNAME_SUFFIX Then
                            contactSuffix = frd.Value
                        End If

                    End If
            End Select

        Next

        If tt = ACTFunctions.TableType.Contact Then
            ' The full name is built once from all four collected parts, any of which may still be
            ' Nothing.
            SetFullNameValue(actRecord, contactPrefix, contactFirstName, contactLastName, contactSuffix)

            ' The company link is made only when the parent list is a CompanyList, and its first
            ' element is used.
            If Not parentRecordAsRecordList Is Nothing AndAlso TypeOf parentRecordAsRecordList Is CompanyList Then
                CType(actRecord, Act.Framework.Contacts.Contact).SetCompanyLink(parentRecordAsRecordList(0))
            End If

        ElseIf tt = ACTFunctions.TableType.Activity Then
            ' A timeless activity keeps whatever start and end times the record already has.
            ' Otherwise start = date + time of day and end = start + duration; for example, a date
            ' at midnight, "10:00" and "30 minutes" give 10:00 to 10:30.
            If timeless Then
                actRecord.IsTimeless = True
            Else
                StartTime = StartTime.Add(StartTimeUserSet)
                actRecord.StartTime = StartTime
                actRecord.EndTime = StartTime.Add(StartDuration)
            End If
            Try
                ' Setting the creating user is guarded so a failure here does not stop the save
                ' below.
                actRecord.SetCreateUserID(Plugin.ACTAPPL.ActFramework.CurrentUser.ID)
            Catch ex As Exception

            End Try

        ElseIf tt = ACTFunctions.TableType.History Then
            ' A start date in year 1, the default Date value, is replaced from createDate. With no
            ' time of day set, createDate is used as a whole, time included. With a time set, only
            ' its date part is kept and the time is added, so "14:15" gives createDate's day at
            ' 14:15.
            If DateAndTime.Year(StartTime) = 1 Then
                If StartTimeUserSet.Hours = "0" AndAlso StartTimeUserSet.Minutes = 0 Then
                    StartTime = createDate
                Else
                    StartTime = DateValue(createDate)
                    StartTime = StartTime.Add(StartTimeUserSet)
                End If
                actRecord.StartTime = StartTime

            Else
                StartTime = StartTime.Add(StartTimeUserSet)
                actRecord.StartTime = StartTime
            End If
            ' For histories the end time is always start plus duration, 15 minutes when no
            ' Duration field was given.
            actRecord.EndTime = StartTime.Add(StartDuration)

            actRecord.CreateUserID = Plugin.ACTAPPL.ActFramework.CurrentUser.ID

            Try
                ' A history still without a type gets the "Error" history type; a failure in this
                ' lookup is ignored.
                If actRecord.HistoryType Is Nothing Then
                    actRecord.HistoryType = Plugin.ACTAPPL.ActFramework.Histories.GetHistoryType("Error")
                End If
            Catch ex As Exception

            End Try
        End If
        Try
            ' Update writes the record. On failure the error is rethrown only when raiseException
            ' is True, with the table type, the message and, when present, the inner message each
            ' on their own line, for example "Error when saving History record:" followed by both
            ' messages. Otherwise the failure is dropped.
            actRecord.Update()
        Catch throwAwayException As Exception
            If raiseException = True Then
                If Not throwAwayException.InnerException Is Nothing Then
                    Throw New Exception(String.Format("Error when saving {3} record:{1}{0}{1}{2}", throwAwayException.Message, vbCrLf, throwAwayException.InnerException.Message, tt.ToString))
                Else
                    Throw New Exception(String.Format("Error when saving {2} record:{1}{0}", throwAwayException.Message, vbCrLf, tt.ToString))
                End If
            End If
        End Try

        If Not notePairAsString Is Nothing Then
            If ACTFunctions.isMainEntity(tt) AndAlso Not actRecord Is Nothing Then
                AddNote(notePairAsString, actRecord)
            Else
                AddNote(notePairAsString, parentRecordAsRecordList)
            End If
        End If
    End Sub


End Class
