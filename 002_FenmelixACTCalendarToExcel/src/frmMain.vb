Imports Act.Framework.Activities

''' <summary>
''' The add-on's window: the template (from the template folder), the range of days, the activities'
''' filters and the display options. Export writes the range's activities for the template and runs
''' the Excel add-in on it; Edit template opens the template in Excel. The choices are kept in
''' Last.CAL and shown again next time.
''' </summary>
Public Class frmMain

    ''' <summary>The view it was opened from; the window is the same from every view.</summary>
    Public Sub New(ByVal View As Fenmelix.ACTExpo.ACTFunctions.ViewType)
        InitializeComponent()
        Me.Text = ThisAddon.Name
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        curSettings = New clsSettings
        curSettings.Load(LAST_SETTINGSFILE)
        DataFile = New Fenmelix.ACTExpo.Files.OldIniFile(ThisAddon.DataFolder & "\Calendar.dat")

        If IO.Directory.Exists(TemplateLocation) Then
            For Each f In IO.Directory.GetFiles(TemplateLocation, "*.xl*")
                cboTemplate.Items.Add(IO.Path.GetFileName(f))
            Next
        End If
        cboTemplate.SelectedIndex = Math.Max(cboTemplate.Items.IndexOf(curSettings.Template), If(cboTemplate.Items.Count > 0, 0, -1))

        dtpStart.Value = curSettings.StartDate
        dtpEnd.Value = curSettings.EndDate.AddDays(-1)
        With ACTAPPL.ActFramework
            Fill(clbTypes, .Activities.GetActivityTypes().Select(Function(t) t.Name), curSettings.Types)
            Fill(clbPriorities, .Activities.GetActivityPriorities(False).Select(Function(p) p.Name), curSettings.Priorities)
            Fill(clbUsers, .Users.Users.Select(Function(u) u.DisplayName), curSettings.Users)
        End With
        chkShowCleared.Checked = curSettings.ShowCleared
        chkDoNotPrintEmpty.Checked = curSettings.DoNotPrintEmpty
        chkDoNotPrintWeekEnds.Checked = curSettings.DoNotPrintWeekEnds
        chkUseColors.Checked = curSettings.UseColors
        chkAutoFit.Checked = curSettings.AutoFit
        chkDoNotStrikeThrough.Checked = curSettings.DoNotStrikeThrough
    End Sub

    ''' <summary>Lists the items, the chosen ones checked (every one when none is chosen).</summary>
    Private Shared Sub Fill(ByVal List As CheckedListBox, ByVal Items As IEnumerable(Of String), ByVal Chosen As List(Of String))
        For Each item In Items
            List.Items.Add(item, Chosen.Count = 0 OrElse Chosen.Contains(item))
        Next
    End Sub

    ''' <summary>The checked items; none when every one (or none) is checked, which means all of them.</summary>
    Private Shared Function Chosen(ByVal List As CheckedListBox) As List(Of String)
        If List.CheckedItems.Count = List.Items.Count Then Return New List(Of String)
        Return List.CheckedItems.Cast(Of String)().ToList()
    End Function

    ''' <summary>Takes the window's choices into the current settings and keeps them in Last.CAL.</summary>
    Private Sub SaveChoices()
        curSettings.Template = cboTemplate.Text
        curSettings.StartDate = dtpStart.Value.Date
        curSettings.EndDate = dtpEnd.Value.Date.AddDays(1)
        curSettings.Types = Chosen(clbTypes)
        curSettings.Priorities = Chosen(clbPriorities)
        curSettings.Users = Chosen(clbUsers)
        curSettings.ShowCleared = chkShowCleared.Checked
        curSettings.DoNotPrintEmpty = chkDoNotPrintEmpty.Checked
        curSettings.DoNotPrintWeekEnds = chkDoNotPrintWeekEnds.Checked
        curSettings.UseColors = chkUseColors.Checked
        curSettings.AutoFit = chkAutoFit.Checked
        curSettings.DoNotStrikeThrough = chkDoNotStrikeThrough.Checked
        curSettings.Save(LAST_SETTINGSFILE)
    End Sub

    Private Function TemplatePath() As String
        If cboTemplate.Text = "" Then Return ""
        Return TemplateLocation & "\" & cboTemplate.Text
    End Function

    ''' <summary>The activities of the chosen types, priorities and users, by their start (the export reads them in that order).</summary>
    Private Function GetActivities() As ActivityList
        Dim acts = ACTAPPL.ActFramework.Activities
        Dim filters As New List(Of IActivityFilterCriteria)
        If curSettings.Types.Count > 0 Then filters.Add(New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.adfTypeId), curSettings.Types.Select(Function(t) acts.GetActivityType(t).ActivityTypeId)))
        If curSettings.Priorities.Count > 0 Then filters.Add(New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.adfPriorityId), curSettings.Priorities.Select(Function(p) acts.GetActivityPriority(p).Id)))
        If curSettings.Users.Count > 0 Then filters.Add(New ActivityInFilterCriteria(New ActivityFieldDescriptor(ActivityField.adfScheduledFor), curSettings.Users))
        Return acts.GetActivities(filters.ToArray(), New ActivitySortCriteria(New ActivityFieldDescriptor(ActivityField.adfOccurTime), System.ComponentModel.ListSortDirection.Ascending))
    End Function

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        SaveChoices()
        If Launch_Excel(Me, TemplatePath(), False, GetActivities(), curSettings) Then Me.Close()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        SaveChoices()
        Launch_Excel(Me, TemplatePath(), True, Nothing, curSettings)
    End Sub
End Class
