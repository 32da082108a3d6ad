' Runs a modal lookup that finds opportunities by their stage history and makes them the
' application's current opportunity list. Load restores the window size, the stage and alert-level
' checks and the two mode choices from add-on settings, and FormClosing writes them back in the
' same pipe-joined form. OK validates the choices and fetches OSTHistory records for every stage
' or only the checked ones. It then narrows them either by days since the history started or by
' alert level, where each stage's day range is encoded as a string and tested by
' EvaluateAgainstLimit. The remaining histories become opportunity IDs, which are loaded sorted by
' name and shown as a lookup.
Imports Act.Framework.ComponentModel
Imports Act.Shared.Collections
Imports Act.Framework.Opportunities
Imports Act.Framework.MutableEntities
Imports Act.Framework
Imports Act.Framework.CustomEntities

Public Class frmLookup

    Private Sub frmLookup_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Saved sizes are stored as settings values and converted with CInt, so a non-numeric
        ' stored value fails here.
        Width = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUPWINDOW_WIDTH))
        Height = CInt(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUPWINDOW_HEIGHT))
        ' Every stage of every active process becomes one list item, and the item keeps both the
        ' process and the stage; later code reads Stage.ID from each item.
        For Each ctlProcess As Process In ACTAPPL.ActFramework.StageManager.ActiveProcesses
            For Each ctlStage As Stage In ctlProcess.Stages
                lstSelectedStages.Items.Add(New ProcessStage(ctlProcess, ctlStage))
            Next
        Next
        lstSelectedStages.DisplayMember = "Name"

        ' The saved value is stage IDs joined by "|", as written in FormClosing.
        Dim strSelectedStages As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_SELECTEDSTAGES)
        If strSelectedStages = String.Empty = False Then
            Dim arrSelectedStages As String() = strSelectedStages.Split("|")
            Dim intFirst As Integer = -1
            ' Saved IDs are matched as strings against each listed stage's ID, so IDs of stages no
            ' longer listed are silently ignored.
            For Each strStageID As String In arrSelectedStages
                For intCounter As Integer = 0 To lstSelectedStages.Items.Count - 1
                    Dim ctlProcessStage As ProcessStage = DirectCast(lstSelectedStages.Items(intCounter), ProcessStage)
                    If ctlProcessStage.Stage.ID.ToString() = strStageID Then
                        ' intFirst keeps the list position of the first saved ID that matched, in
                        ' saved order, so the list scrolls to show that item.
                        If intFirst = -1 Then
                            intFirst = intCounter
                        End If
                        lstSelectedStages.SetItemChecked(intCounter, True)
                        Exit For
                    End If
                Next
            Next
            If intFirst > -1 Then
                lstSelectedStages.TopIndex = intFirst
            End If
        End If

        Dim strSelectedLevels As String = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_SELECTEDLEVELS)
        If strSelectedLevels = String.Empty = False Then
            ' Saved levels are list indices joined by "|", such as "2|3"; only 0 to 3 are matched.
            Dim arrSelectedStages As String() = strSelectedLevels.Split("|")
            For Each strIndex As String In arrSelectedStages
                For intCounter As Integer = 0 To 3
                    ' A string is compared with an Integer here, so the saved text is converted to
                    ' a number before comparing.
                    If strIndex = intCounter Then
                        lstLevels.SetItemChecked(intCounter, True)
                        Exit For
                    End If
                Next
            Next
        End If

        ' The same LOOKUP_ANY value sets both radio buttons of the pair, so exactly one of them
        ' starts checked; LOOKUP_BYDAYS does the same for the days/levels pair below.
        rbAnyStage.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_ANY)
        rbSelectedStages.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_ANY) = False

        rbDaysPassed.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_BYDAYS)
        udDaysPassed.Value = CDec(ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_DAYSVALUE))
        rbSelectedLevels.Checked = ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.LOOKUP_BYDAYS) = False
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Validation runs before any data is fetched, and each failure shows a message and leaves
        ' the dialog open.
        If rbSelectedStages.Checked AndAlso lstSelectedStages.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select as least one stage!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If rbSelectedLevels.Checked AndAlso lstLevels.CheckedItems.Count = 0 Then
            MessageBox.Show("Please select as least one alert level!", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Level indices are 0 Not Set, 1 OK, 2 Medium and 3 High, going by the messages. Not Set
        ' must stand alone, and a pair is allowed only if contiguous, so OK + High (indices 1 and
        ' 3) is rejected. Three levels can therefore only be OK, Medium and High together.
        If rbSelectedLevels.Checked AndAlso lstLevels.CheckedItems.Count > 1 Then
            If lstLevels.GetItemChecked(0) Then
                MessageBox.Show("You can't combine Not Set with any other Alert Level.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                If rbSelectedLevels.Checked AndAlso lstLevels.CheckedItems.Count = 2 Then
                    If lstLevels.GetItemChecked(1) AndAlso lstLevels.GetItemChecked(3) Then
                        MessageBox.Show("You may select 2 alert levels, but only if they are contiguous (ie. either OK + Medium or Medium + High).", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
            End If
        End If


        Dim customList As CustomEntityList(Of OSTHistory) = Nothing
        ' In any-stage mode this returns every listed stage, so the alert-level path below still
        ' works on a full stage list.
        Dim lstSelectedStageIds As List(Of String) = GetSelectedStageIds()
        If rbAnyStage.Checked Then
            ' Passing Nothing for both sort and criteria fetches all histories without filtering.
            customList = Plugin.OSTHistoryManager.Manager.GetCustomEntities(Nothing, Nothing)
        Else
            ' If the StageID field descriptor is not found, or the query throws, customList stays
            ' Nothing and the check below reports that nothing was found.
            Dim field As DBFieldDescriptor = Plugin.OSTHistoryManager.GetFieldDescriptor(OSTHistoryManager.StageIDField)
            If field IsNot Nothing Then
                Dim criteria(0) As IFilterCriteria
                criteria(0) = New InFilterCriteria(field, lstSelectedStageIds.ToArray())

                Try
                    customList = Plugin.OSTHistoryManager.Manager.GetCustomEntities(Nothing, criteria)
                Catch ex As Exception

                End Try
            End If
        End If

        If customList Is Nothing OrElse customList.Count = 0 Then
            MessageBox.Show("No opportunities were found that met the set criteria", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If rbDaysPassed.Checked Then
            Try
                Dim lstEntityIds As New List(Of Guid)
                ' Keeps only histories with no Days value whose start date is at least the chosen
                ' number of days before today. With 5 days and today the 10th, a history that
                ' started on the 5th or earlier is kept.
                Dim lstHistories As List(Of OSTHistory) = (From h In customList Where h.Days.HasValue = False AndAlso h.StartDate.Date <= Now.Date.AddDays(Convert.ToDouble(udDaysPassed.Value * -1))).ToList()
                If CreateLookup(lstHistories) Then
                    DialogResult = DialogResult.OK
                End If
            Catch ex As Exception

            End Try
        Else
            ' Stage IDs come back lowercased, and only stages with alert settings remain, so the
            ' Contains test below compares lowercase to lowercase.
            Dim lstStageWithAlertsIds As List(Of String) = GetStageWithAlertsIds(lstSelectedStageIds)

            ' With OK, Medium and High all checked, every history in a stage that has alerts
            ' matches, so no day limits are needed.
            If lstLevels.CheckedItems.Count = 3 Then
                Dim lstHistories As List(Of OSTHistory) = (From h In customList Where lstStageWithAlertsIds.Contains(h.StageID.ToString().ToLower())).ToList()
                If CreateLookup(lstHistories) Then
                    DialogResult = DialogResult.OK
                End If
            Else
                Dim dicStageId_DayLimit As New Dictionary(Of String, String)
                If lstLevels.CheckedItems.Count = 2 Then
                    Dim bAbove As Boolean = False
                    ' Only contiguous pairs get here, so index 3 (High) checked means Medium +
                    ' High; otherwise the pair is OK + Medium.
                    If lstLevels.GetItemChecked(3) Then
                        bAbove = True
                    End If
                    PopulateLimits_2AlertStatuses(dicStageId_DayLimit, lstStageWithAlertsIds, bAbove)
                ElseIf lstLevels.CheckedItems.Count = 1 Then
                    ' The checked list index is cast directly to OppAlertStatusEnum, so the list
                    ' order must match the enum's numeric values.
                    PopulateLimits_1AlertStatus(dicStageId_DayLimit, lstStageWithAlertsIds, CType(lstLevels.CheckedIndices(0), StageAlertManager.OppAlertStatusEnum))
                End If

                ' If no stage produced a limit, the dialog just stays open with no message.
                If dicStageId_DayLimit.Count > 0 Then
                    Dim lstHistories As List(Of OSTHistory) = (From h In customList Where EvaluateAgainstLimit(h, dicStageId_DayLimit)).ToList()
                    If CreateLookup(lstHistories) Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PopulateLimits_3AlertStatus(dicStageId_DayLimit As Dictionary(Of String, String), filteredStageIds As List(Of String), v As Integer)
        For Each strStageId As String In filteredStageIds
        Next
    End Sub
    Private Sub PopulateLimits_2AlertStatuses(dicStageId_DayLimit As Dictionary(Of String, String), filteredStageIds As List(Of String), above As Boolean)
        For Each strStageId As String In filteredStageIds
            Dim strLimit As String = GetLimit_2AlertStatuses(Plugin.AlertManager.GetStageAlerts(New Guid(strStageId)), above)
            ' In Visual Basic, Nothing compared with String.Empty is equal, so a Nothing limit is
            ' skipped as well as an empty one.
            If strLimit = String.Empty = False Then
                dicStageId_DayLimit.Add(strStageId, strLimit)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only the contiguous pairs reach here. Medium + High (above) gives "at least Medium days",
    ''' falling back to High. OK + Medium gives "under High days" as a negative number. With Medium
    ''' = 10 and High = 20, above gives "10" and the lower pair gives "-20".
    ''' </summary>
    Private Function GetLimit_2AlertStatuses(alert As StageAlerts, above As Boolean) As String
        ' A DaysPassed of zero or less is treated as an unset threshold. The Integer results are
        ' converted to String implicitly by the return type.
        Dim intMedium As Integer = alert.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
        Dim intHigh As Integer = alert.GetAlert(Alert.AlertLevelEnum.High).DaysPassed
        If above Then
            If intMedium > 0 Then
                Return intMedium
            ElseIf intHigh > 0 Then
                Return intHigh
            End If
        Else
            If intHigh > 0 Then
                Return intHigh * -1
            ElseIf intMedium > 0 Then
                Return intMedium
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Each stage with alerts gets at most one entry, and it is skipped when its thresholds cannot
    ''' express the chosen level.
    ''' </summary>
    Private Sub PopulateLimits_1AlertStatus(dicStageId_DayLimit As Dictionary(Of String, String), filteredStageIds As List(Of String), alertStatus As StageAlertManager.OppAlertStatusEnum)
        For Each strStageId As String In filteredStageIds
            Dim strLimit As String = GetLimit_1AlertStatus(Plugin.AlertManager.GetStageAlerts(New Guid(strStageId)), alertStatus)
            If strLimit = String.Empty = False Then
                dicStageId_DayLimit.Add(strStageId, strLimit)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns one alert level into a range string for EvaluateAgainstLimit. With Medium = 10 and
    ''' High = 20, OK gives "-10" (under 10 days), Medium gives "10,20" and High gives "20" (20 or more
    ''' days). Returning Nothing makes the caller skip the stage.
    ''' </summary>
    Private Function GetLimit_1AlertStatus(alert As StageAlerts, alertStatus As StageAlertManager.OppAlertStatusEnum) As String
        ' With only High set, for example High = 20, OK still yields "-20" and Medium yields
        ' Nothing.
        Dim intMedium As Integer = alert.GetAlert(Alert.AlertLevelEnum.Medium).DaysPassed
        Dim intHigh As Integer = alert.GetAlert(Alert.AlertLevelEnum.High).DaysPassed

        Select Case alertStatus
            Case StageAlertManager.OppAlertStatusEnum.OK
                If intMedium > 0 Then
                    Return intMedium * -1
                ElseIf intHigh > 0 Then
                    Return intHigh * -1
                End If
            Case StageAlertManager.OppAlertStatusEnum.Medium
                If intMedium > 0 Then
                    If intHigh > 0 Then
                        Return String.Format("{0},{1}", intMedium, intHigh)
                    Else
                        Return intMedium
                    End If
                End If
            Case StageAlertManager.OppAlertStatusEnum.High
                If intHigh > 0 Then
                    Return intHigh
                End If
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Each dictionary value encodes a day range for one stage. A positive "n" means at least n
    ''' days, a negative "-n" means fewer than n days, and "a,b" means at least a but fewer than b
    ''' days. Stages missing from the dictionary never match.
    ''' </summary>
    Private Function EvaluateAgainstLimit(history As OSTHistory, dic As Dictionary(Of String, String)) As Boolean
        ' Every entry is parsed, but only the one whose key equals the history's stage ID,
        ' ignoring case, can return True.
        For Each kvp As KeyValuePair(Of String, String) In dic
            Dim intFrom As Integer
            Dim intTo As Integer = -1
            If kvp.Value.Contains(",") Then
                intFrom = CInt(kvp.Value.Split(",")(0))
                intTo = CInt(kvp.Value.Split(",")(1))
            Else
                intFrom = kvp.Value
            End If

            If kvp.Key.ToLower = history.StageID.ToLower Then
                ' Whole calendar days from the history's start date to today. With a start 12 days
                ' ago, "10,20" matches (12 is at least 10 and under 20), "-10" does not, and "20"
                ' does not.
                Dim intDays As Integer = DateDiff(DateInterval.Day, history.StartDate.Date, Now.Date)
                If intTo = -1 Then
                    ' The value is a string; it is converted numerically here and in the
                    ' comparisons below, so "-10" tests intDays < 10.
                    If CDbl(kvp.Value) < 0 Then
                        If intDays < -kvp.Value Then
                            Return True
                        End If
                    Else
                        If intDays >= kvp.Value Then
                            Return True
                        End If
                    End If
                Else
                    If intDays >= intFrom AndAlso intDays < intTo Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function
    Private Function GetStageWithAlertsIds(stageIdsList As List(Of String)) As List(Of String)
        Dim lstResult As New List(Of String)
        For Each strStageId As String In stageIdsList
            ' A stage counts as having alerts when the alert manager returns a StageAlerts object
            ' for its ID.
            Dim objAlert As StageAlerts = Plugin.AlertManager.GetStageAlerts(New Guid(strStageId))
            If objAlert IsNot Nothing Then
                lstResult.Add(strStageId.ToLower)
            End If
        Next
        Return lstResult
    End Function

    ''' <summary>
    ''' In selected-stages mode only the checked stages are returned, otherwise every listed stage;
    ''' IDs keep the casing of Guid.ToString.
    ''' </summary>
    Public Function GetSelectedStageIds() As List(Of String)
        Dim lstSelectedStageIds As New List(Of String)
        If rbSelectedStages.Checked Then
            For Each objItem As Object In lstSelectedStages.CheckedItems
                Dim objProcessStage As ProcessStage = DirectCast(objItem, ProcessStage)
                lstSelectedStageIds.Add(objProcessStage.Stage.ID.ToString())
            Next
        Else
            For Each objProcessStage As ProcessStage In lstSelectedStages.Items
                lstSelectedStageIds.Add(objProcessStage.Stage.ID.ToString())
            Next
        End If
        Return lstSelectedStageIds
    End Function

    ''' <summary>
    ''' Only histories that link to exactly one opportunity contribute an ID. If none do, the user
    ''' is told nothing matched and False is returned.
    ''' </summary>
    Public Function CreateLookup(historyList As List(Of OSTHistory)) As Boolean
        Dim lstEntityIds As New List(Of Guid)
        For Each objHistory As OSTHistory In historyList
            Dim oppList As OpportunityList = objHistory.GetOpportunities(Nothing)
            If oppList IsNot Nothing AndAlso oppList.Count = 1 Then
                lstEntityIds.Add(DirectCast(oppList(0), MutableEntity).ID)
            End If
        Next

        If lstEntityIds.Count = 0 Then
            MessageBox.Show("No opportunities were found that met the set criteria", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            ' GetOppList returns an OpportunityList, so this calls the overload that displays the
            ' results.
            Return CreateLookup(GetOppList(lstEntityIds))
        End If
    End Function

    ''' <summary>
    ''' Same mapping as the List overload, for a CustomEntityList taken straight from the history
    ''' manager.
    ''' </summary>
    Public Function CreateLookup(historyList As CustomEntityList(Of OSTHistory)) As Boolean
        Dim lstEntityIds As New List(Of Guid)
        For Each objHistory As OSTHistory In historyList
            Dim oppList As OpportunityList = objHistory.GetOpportunities(Nothing)
            If oppList IsNot Nothing AndAlso oppList.Count = 1 Then
                lstEntityIds.Add(DirectCast(oppList(0), MutableEntity).ID)
            End If
        Next

        If lstEntityIds.Count = 0 Then
            MessageBox.Show("No opportunities were found that met the set criteria", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return CreateLookup(GetOppList(lstEntityIds))
        End If
    End Function

    Private Function GetOppList(ByVal ids As List(Of Guid)) As OpportunityList
        Dim oppList As OpportunityList = Nothing
        Dim sort(0) As SortCriteria
        ' Results are sorted ascending by the opportunity name column.
        Dim field As DBFieldDescriptor = (CType(ACTAPPL.ActFramework.Opportunities, MutableEntityManager).GetFieldDescriptor("TBL_OPPORTUNITY.NAME", True))
        sort(0) = New SortCriteria(field, System.ComponentModel.ListSortDirection.Ascending)

        ' The opportunities are fetched in one call from the collected IDs.
        oppList = ACTAPPL.ActFramework.Opportunities.GetOpportunitiesByID(sort, ids.ToArray())

        Return oppList
    End Function

    Public Function CreateLookup(ByVal oppList As OpportunityList) As Boolean
        ' The ID list can be non-empty while this list is empty, so the empty case is checked
        ' again.
        If oppList.Count = 0 Then
            MessageBox.Show("No opportunities were found that met the set criteria", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Switches the application to the opportunity list view, then builds a lookup source from
        ' the list and makes it the current opportunity list.
        ACTAPPL.UIOpportunityManager.ShowListView()

        Dim oppSource As IOpportunitySource = ACTAPPL.ActFramework.Lookups.LookupOpportunities(oppList)
        ACTAPPL.ApplicationState.SetCurrentOpportunityList(oppList, oppSource)
        Return True
    End Function

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes a modally shown form, which also raises FormClosing and
        ' saves the settings.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmLookup_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' All settings go to the Database location. Load reads them back with
        ' GetSettingFromAllLocations.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUPWINDOW_WIDTH, Width, ACTExpo.ApplicationSettings.Location.Database)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUPWINDOW_HEIGHT, Height, ACTExpo.ApplicationSettings.Location.Database)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_ANY, rbAnyStage.Checked, ACTExpo.ApplicationSettings.Location.Database)
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_BYDAYS, rbDaysPassed.Checked, ACTExpo.ApplicationSettings.Location.Database)

        Dim lstStages As New List(Of String)
        ' Checked stages are saved even in any-stage mode, so switching back to selected stages
        ' later restores them.
        For Each objProcessStage As ProcessStage In lstSelectedStages.CheckedItems
            lstStages.Add(objProcessStage.Stage.ID.ToString())
        Next
        If lstStages.Count > 0 Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_SELECTEDSTAGES, String.Join("|", lstStages.ToArray), ACTExpo.ApplicationSettings.Location.Database)
        Else
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_SELECTEDSTAGES, "", ACTExpo.ApplicationSettings.Location.Database)
        End If

        Dim lstLevelsSelectedIndexes As New List(Of String)
        ' Level positions are saved as text indices, which Load compares against 0 to 3.
        For Each intIndex As Integer In lstLevels.CheckedIndices
            lstLevelsSelectedIndexes.Add(intIndex)
        Next
        If lstLevelsSelectedIndexes.Count > 0 Then
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_SELECTEDLEVELS, String.Join("|", lstLevelsSelectedIndexes.ToArray), ACTExpo.ApplicationSettings.Location.Database)
        Else
            ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_SELECTEDLEVELS, "", ACTExpo.ApplicationSettings.Location.Database)
        End If

        ThisAddon.ApplicationSettings.SetSetting(AppSettings.LOOKUP_DAYSVALUE, udDaysPassed.Value, ACTExpo.ApplicationSettings.Location.Database)
    End Sub

    Private Sub lstSelectedStages_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstSelectedStages.ItemCheck
        ' ItemCheck fires before the check state changes, so CheckedItems still shows the old
        ' state and e.NewValue supplies the new one. Checking any stage selects this mode;
        ' unchecking the last stage leaves it selected, because the old count still includes that
        ' item.
        rbSelectedStages.Checked = lstSelectedStages.CheckedItems.Count > 0 OrElse e.NewValue = CheckState.Checked
    End Sub

    Private Sub lstLevels_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstLevels.ItemCheck
        ' Same pattern for levels: checking any alert level switches the filter from days passed
        ' to selected levels.
        rbSelectedLevels.Checked = lstLevels.CheckedItems.Count > 0 OrElse e.NewValue = CheckState.Checked
    End Sub
End Class
