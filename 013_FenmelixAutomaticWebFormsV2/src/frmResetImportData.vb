' Lets a user browse past import sessions for one form within a recent time window and flag form
' results from the selected sessions to be imported again. Loading fills the range list, then
' copies the forms from the main window's combo and selects the same one, which sets the current
' form and triggers the first session fetch. Each later change of form or range fetches again and
' binds the sessions to the grid as SessionEnhanced rows. Viewing the selected rows fetches their
' results and shows them in frmImportedRecords. The results picked there are sent back to the
' service to be reimported. Grid column widths and the non-admin checkbox are stored as
' database-located application settings.
Imports Fenmelix.ACTExpo
Imports Fenmelix.AutomaticWebFormsV2.AutoForms

Public Class frmResetImportData

    ''' <summary>
    ''' System.Enum.GetValues returns these values in ascending order (0, 1, 2, 7, 30, 90), and the
    ''' range combo relies on that order because combo index i stands for the value at position i +
    ''' 1.
    ''' </summary>
    Private Enum Range
        Custom
        Last_24_Hours = 1
        Last_48_hours = 2
        Last_7_Days = 7
        Last_30_Days = 30
        Last_90_Days = 90
    End Enum

    ''' <summary>
    ''' Holds the form whose sessions are listed; it is set only in cboForms_SelectedIndexChanged,
    ''' and while it is Nothing the grid is not refreshed.
    ''' </summary>
    Private _curForm As AutoFormV2

    Private _frmMain As frmMain
    Public Sub New(frm As frmMain)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _frmMain = frm
    End Sub

    ''' <summary>
    ''' The setting is saved on every close and read back in frmResetImportData_Load.
    ''' </summary>
    Private Sub frmResetImportData_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save whether or not we allow non-admins to access this screen.
        Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS, chkNonAdmin.Checked, ACTExpo.ApplicationSettings.Location.Database)
    End Sub

    Private Sub frmResetImportData_Load(sender As Object, e As EventArgs) Handles Me.Load

        btnView.Enabled = False

        'Do not add options if the roll-out period is too long.

        Dim p As Range = Range.Custom

        ' Position 0 (Custom) is skipped. Each preset smaller than KeepAfterImportPeriod is
        ' offered, and the first one that is not smaller is kept in p and ends the loop. Example:
        ' with a period of 10, the 24 hour, 48 hour and 7 day entries are added and p becomes
        ' Last_30_Days.
        For s = 1 To System.Enum.GetNames(GetType(Range)).Length - 1
            If Plugin.CustomerUser.KeepAfterImportPeriod > System.Enum.GetValues(GetType(Range))(s) Then
                Me.cboRange.Items.Add(System.Enum.GetNames(GetType(Range))(s).Replace("_", " "))
            Else
                p = System.Enum.GetValues(GetType(Range))(s)
                Exit For
            End If
        Next

        ' p stays Custom only when the period exceeds 90. Otherwise an entry naming the period is
        ' appended, e.g. "Last 10 Days", so the combo always has an item before index 0 is
        ' selected.
        If p > Range.Custom Then
            Me.cboRange.Items.Add(String.Format("Last {0} Days", Plugin.CustomerUser.KeepAfterImportPeriod))
        End If

        ' bLoading stops this selection from fetching before any form is chosen; the first fetch
        ' happens when cboForms is set below.
        bLoading = True
        Me.cboRange.SelectedIndex = 0
        bLoading = False

        'Add forms.
        For Each frm As Object In _frmMain.cboForms.Items
            ' Only AutoFormV2 entries are copied, because cboForms_SelectedIndexChanged casts the
            ' selection to that type.
            If TypeOf frm Is AutoFormV2 Then
                Me.cboForms.Items.Add(frm)
            End If
        Next

        Me.cboForms.DisplayMember = "DisplayName"
        ' Selecting the main window's current form raises cboForms_SelectedIndexChanged, which
        ' sets _curForm and runs the first fetch with the range chosen above.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        chkNonAdmin.Checked = Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS, ACTExpo.ApplicationSettings.Location.Database)

    End Sub

    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click

        ' This handler is also reached from a grid double-click with Nothing arguments, which it
        ' never reads.
        If dg.SelectedRows.Count = 0 Then
            MessageBox.Show("You need to select at least one Import Session.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim lstImportSession As New List(Of ImportSession)
        For Each r As DataGridViewRow In dg.SelectedRows
            ' Rows hold SessionEnhanced objects because the grid is bound to a List(Of
            ' SessionEnhanced).
            Dim s As SessionEnhanced = CType(r.DataBoundItem, SessionEnhanced)
            lstImportSession.Add(s.Session)
        Next

        Dim results As List(Of FormResult) = Plugin.ServiceClient.GetFormResultsBySessionIDs(lstImportSession, Me._curForm.ID, Plugin.CustomerUser.APIKey)

        ' When the service returns Nothing or an empty list, the messages below choose singular or
        ' plural wording from the Imported value of the first selected row only.
        If results IsNot Nothing AndAlso results.Count > 0 Then
            Dim frm As New frmImportedRecords(results, Me._curForm)

            If frm.ShowDialog() = DialogResult.OK Then
                ' Results are flagged for reimport only after OK, and only those the dialog left
                ' in lstResultsToBeImportedAgain.
                If frm.lstResultsToBeImportedAgain IsNot Nothing AndAlso frm.lstResultsToBeImportedAgain.Count > 0 Then
                    If Plugin.ServiceClient.SetFormResultToBeImportedStatus(frm.lstResultsToBeImportedAgain, True, Plugin.CustomerUser.CustomerID) Then
                        ' For example, 1 result gives "1 form result has been added..." and 3 give
                        ' "3 form results have been added...".
                        MessageBox.Show(String.Format("{0} form result{1} been added to the list of form results to be imported.", frm.lstResultsToBeImportedAgain.Count, IIf(frm.lstResultsToBeImportedAgain.Count > 1, "s have", " has")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(String.Format("Error trying to add the {0} form result{1} to the list of form results to be imported.", frm.lstResultsToBeImportedAgain.Count, IIf(frm.lstResultsToBeImportedAgain.Count > 1, "s", "")), Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
            ' The dialog is disposed here however it was closed.
            frm.Dispose()

        ElseIf dg.SelectedRows(0).Cells("Imported").Value = 1 Then
            'No results found: the session's records were reimported later.
            MessageBox.Show("The record of this session has been reimported in a later session.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show("The records of this session have been reimported in a later session.", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' True only during Load, while cboRange gets its first selection.
    ''' </summary>
    Private bLoading As Boolean

    Private Sub cboRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRange.SelectedIndexChanged

        If bLoading Then Exit Sub

        ' The index is shifted by one to skip Custom, so index 0 maps to Last_24_Hours and the
        ' appended period entry maps to the preset stored as p in Load.
        Dim r As Range = System.Enum.GetValues(GetType(Range))(Me.cboRange.SelectedIndex + 1)

        Dim CutoffDate As DateTime

        ' The hour ranges count back from the current UTC time, while the day ranges count back
        ' from UTC midnight today, so "Last 7 Days" spans slightly more than seven full days.
        Select Case r
            Case Range.Last_24_Hours
                CutoffDate = DateTime.UtcNow.AddHours(-24)
            Case Range.Last_48_hours
                CutoffDate = DateTime.UtcNow.AddHours(-48)
            Case Range.Last_7_Days
                CutoffDate = DateTime.UtcNow.Date.AddDays(-7)
            Case Range.Last_30_Days
                CutoffDate = DateTime.UtcNow.Date.AddDays(-30)
            Case Range.Last_90_Days
                CutoffDate = DateTime.UtcNow.Date.AddDays(-90)
        End Select

        ' Without a service client or a form the grid keeps what it showed before.
        If Plugin.ServiceClient IsNot Nothing AndAlso Me._curForm IsNot Nothing Then
            Dim sessions As List(Of ImportSession) = Plugin.ServiceClient.GetImportSessions(Me._curForm.ID, CutoffDate)

            ' Nothing clears the grid and shows lbNoData, whereas an empty list still binds,
            ' leaving the grid empty and the label hidden.
            If sessions IsNot Nothing Then
                Me.lbNoData.Visible = False

                Dim i As New List(Of SessionEnhanced)

                For Each s In sessions
                    Dim enhanced As New SessionEnhanced(s)
                    i.Add(enhanced)
                Next

                dg.DataSource = i

                ' These column names come from the SessionEnhanced property names when the list is
                ' bound.
                dg.Columns("ID").Visible = False
                dg.Columns("Session").Visible = False
                dg.Columns("Imported").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                dg.Columns("Imported").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dg.Columns("Imported").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dg.Columns("Auto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                dg.Columns("Auto").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Widths saved by dg_ColumnWidthChanged are read back here, defaulting to 150.
                ' Each assignment raises that handler again, which stores the width just set.
                dg.Columns("Date").Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_Date", 150), ACTExpo.ApplicationSettings.Location.Database)
                dg.Columns("User").Width = Plugin.ThisAddon.ApplicationSettings.GetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_User", 150), ACTExpo.ApplicationSettings.Location.Database)
                dg.Columns("Auto").Width = 40
            Else
                dg.DataSource = Nothing
                dg.Refresh()
                Me.lbNoData.Visible = True
            End If

        End If

    End Sub

    Private Sub dg_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dg.ColumnWidthChanged
        Try
            If e.Column.DataPropertyName <> String.Empty Then
                ' The key is "ImportSessionGrid_" plus the bound property name, matching the keys
                ' read when the grid is filled. Columns without a property name are skipped, and
                ' any error while saving is ignored.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_" & e.Column.DataPropertyName, 0), e.Column.Width, ACTExpo.ApplicationSettings.Location.Database)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dg_DoubleClick(sender As Object, e As EventArgs) Handles dg.DoubleClick
        btnView_Click(Nothing, Nothing)
    End Sub

    Private Sub dg_SelectionChanged(sender As Object, e As EventArgs) Handles dg.SelectionChanged
        ' btnView_Click still checks the selection itself, since a double-click reaches it without
        ' the button.
        Me.btnView.Enabled = dg.SelectedRows.Count > 0
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged
        ' Each form change refreshes the grid using the range currently selected.
        _curForm = CType(Me.cboForms.SelectedItem, AutoFormV2)
        Me.cboRange_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class

''' <summary>
''' Flattens an ImportSession into bindable properties, each becoming a grid column. Session keeps
''' the original so btnView_Click can pass it back to the service.
''' </summary>
Public Class SessionEnhanced
    Public Property ID() As String
    Public Property [Date]() As DateTime
    Public Property Auto() As String
    Public Property User() As String
    Public Property Imported() As Integer
    Public Property Session() As ImportSession

    Public Sub New(s As ImportSession)

        Me.Session = s

        Me.ID = s.ID
        ' The session time is converted with ToLocalTime before display.
        Me.Date = s.Date.ToLocalTime
        Me.Imported = s.ImportCount

        ' Manual sessions leave Auto as Nothing, which shows as an empty cell.
        If s.Automatic Then
            Me.Auto = "X"
        End If

        ' UserID is parsed as a Guid. A malformed value or a failed lookup is ignored and leaves
        ' User as Nothing, so that row shows no user while the rest of the list still loads.
        If s.UserID <> String.Empty Then
            Dim actUser As Act.Framework.Users.User = Nothing

            Try
                actUser = Plugin.ACTAPPL.ActFramework.Users.GetUser(New Guid(s.UserID))
            Catch ex As Exception
            End Try

            If actUser IsNot Nothing Then
                Me.User = actUser.Contact.FullName
            End If
        End If

    End Sub
End Class
