''' <summary>
''' Lets the user pick a form and a time range, lists that form's import sessions from the service
''' in a grid, and flags the form results of chosen sessions for import again. Load fills both
''' combos; selecting the main form's current form raises cboForms_SelectedIndexChanged, which sets
''' _curForm and runs the range handler to query sessions. bLoading keeps that handler from querying
''' while Load sets the first range. Grid column widths and the non-admin checkbox persist in
''' machine-level settings. SessionEnhanced wraps each session as a bindable grid row.
''' </summary>
Public Class frmResetImportData

    Private _curForm As AutoForms.AutoForm
    Private _frmMain As frmMain
    Private bLoading As Boolean

    ''' <summary>
    ''' The order must match the combo items, because the range handler casts SelectedIndex straight
    ''' to Range; Last_7_Days is shown as "Last 7 Days".
    ''' </summary>
    Private Enum Range
        Last_24_Hours
        Last_48_hours
        Last_7_Days
        Last_30_Days
        Last_90_Days
    End Enum

    Public Sub New(frm As frmMain)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _frmMain = frm
    End Sub

    Private Sub frmResetImportData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs however the dialog closes, so the checkbox state is always saved at machine level.
        ThisAddon.ApplicationSettings.SetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS, chkNonAdmin.Checked, ACTExpo.ApplicationSettings.Location.Machine)
    End Sub

    Private Sub frmResetImportData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays disabled until dg_SelectionChanged sees a selected row.
        btnView.Enabled = False

        For Each s As String In [Enum].GetNames(GetType(Range))
            cboRange.Items.Add(s.Replace("_", " "))
        Next

        bLoading = True
        cboRange.SelectedIndex = 0
        bLoading = False

        ' Only AutoForm items are copied; any other item in the main combo is skipped.
        For Each frm In _frmMain.cboForms.Items
            If TypeOf frm Is AutoForms.AutoForm Then
                cboForms.Items.Add(frm)
            End If
        Next
        cboForms.DisplayMember = "DisplayName"
        ' When the item is in the list, this raises cboForms_SelectedIndexChanged, which loads the
        ' sessions.
        cboForms.SelectedItem = _frmMain.cboForms.SelectedItem

        chkNonAdmin.Checked = ThisAddon.ApplicationSettings.GetSetting(AppSettings.DISABLE_ADMINBLOCK_RESETIMPORTS, ACTExpo.ApplicationSettings.Location.Machine)

    End Sub

    ''' <summary>
    ''' Also called from dg_DoubleClick with Nothing arguments, so sender and e must stay unused.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        If dg.SelectedRows.Count = 0 Then
            MessageBox.Show("You need to select at least one Import Session.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Get all Session.
        Dim session As SessionEnhanced
        Dim lstSession As New List(Of AutoForms.ImportSession)
        For Each row As DataGridViewRow In dg.SelectedRows
            ' The cast holds because the grid is bound to a List(Of SessionEnhanced) in the range
            ' handler.
            session = CType(row.DataBoundItem, SessionEnhanced)
            lstSession.Add(session.Session)
        Next

        'Check all form result ids.
        Dim lstForm As List(Of AutoForms.FormResult) = ServiceClient.GetFormResultsBySessionIDs(lstSession, _curForm.ID, CustomerUser.APIKey)
        If lstForm IsNot Nothing AndAlso lstForm.Count > 0 Then
            'Show Viewer Form.
            Dim frmViewer As New frmImportedRecords(lstForm, _curForm)
            ' Only OK sends the viewer's list; any other result discards it.
            If frmViewer.ShowDialog() = DialogResult.OK Then
                If frmViewer.lstResultsToBeImportedAgain IsNot Nothing AndAlso frmViewer.lstResultsToBeImportedAgain.Count > 0 Then
                    If ServiceClient.SetFormResultToBeImportedStatus(frmViewer.lstResultsToBeImportedAgain, True, CustomerUser.CustomerID) Then
                        ' Pluralised by count: 1 gives "1 form result has been added", 3 gives "3
                        ' form results have been added".
                        MessageBox.Show(String.Format("{0} form result{1} been added to the list of form results to be imported.", frmViewer.lstResultsToBeImportedAgain.Count, IIf(frmViewer.lstResultsToBeImportedAgain.Count > 1, "s have", " has")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(String.Format("Error trying to add the {0} form result{1} to the list of form results to be imported.", frmViewer.lstResultsToBeImportedAgain.Count, IIf(frmViewer.lstResultsToBeImportedAgain.Count > 1, "s", "")), ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
            ' ShowDialog does not dispose the form, so it is disposed here once its list has been
            ' read.
            frmViewer.Dispose()
        Else
            ' Cell 3 of the first selected row picks the wording: a value of 1 gives the singular
            ' message, anything else the plural.
            If dg.SelectedRows(0).Cells.Item(3).Value = 1 Then
                MessageBox.Show("The record of this session has been reimported in a later session.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("The records of this session have been reimported in a later session.", ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Also called directly, with Nothing arguments, after the form selection changes.
    ''' </summary>
    Private Sub cboRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRange.SelectedIndexChanged

        If bLoading Then Exit Sub

        Dim rngFrom As DateTime
        ' Hour ranges count back from now; day ranges count back from UTC midnight. At 15:00 UTC,
        ' Last 7 Days starts at 00:00 UTC seven days earlier, spanning 7 days 15 hours.
        Select Case CType(cboRange.SelectedIndex, Range)
            Case Range.Last_24_Hours
                rngFrom = DateTime.UtcNow.AddHours(-24)
            Case Range.Last_48_hours
                rngFrom = DateTime.UtcNow.AddHours(-48)
            Case Range.Last_7_Days
                rngFrom = DateTime.UtcNow.Date.AddDays(-7)
            Case Range.Last_30_Days
                rngFrom = DateTime.UtcNow.Date.AddDays(-30)
            Case Range.Last_90_Days
                rngFrom = DateTime.UtcNow.Date.AddDays(-90)
        End Select

        'Read Session from the Server
        'Store the result in Grid.
        If ServiceClient Is Nothing OrElse _curForm Is Nothing Then Exit Sub
        ' Nothing shows the no-data label; an empty list still binds, giving an empty grid with
        ' the label hidden.
        Dim lstSessions As List(Of AutoForms.ImportSession) = ServiceClient.GetImportSessions(_curForm.ID, rngFrom)
        If lstSessions IsNot Nothing Then
            lbNoData.Visible = False

            'Grid will contain datetime, user and import count.
            Dim lstSessionEnhanced As New List(Of SessionEnhanced)
            For Each s As AutoForms.ImportSession In lstSessions
                Dim se As New SessionEnhanced(s)
                lstSessionEnhanced.Add(se)
            Next
            dg.DataSource = lstSessionEnhanced
            dg.Columns("ID").Visible = False
            ' Session stays bound but hidden so btnView_Click can read the underlying
            ' ImportSession.
            dg.Columns("Session").Visible = False
            dg.Columns("Imported").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dg.Columns("Imported").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dg.Columns("Imported").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' The width is read from key "ImportSessionGrid_Date", default 150; setting it raises
            ' dg_ColumnWidthChanged, which stores the same value back.
            dg.Columns("Date").Width = ThisAddon.ApplicationSettings.GetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_" & "Date", 150), ACTExpo.ApplicationSettings.Location.Machine)
            dg.Columns("User").Width = ThisAddon.ApplicationSettings.GetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_" & "User", 150), ACTExpo.ApplicationSettings.Location.Machine)
        Else
            dg.DataSource = Nothing
            dg.Refresh()
            lbNoData.Visible = True
        End If

    End Sub

    Private Sub dg_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dg.ColumnWidthChanged
        Try
            ' Columns with no DataPropertyName are not saved; the key matches the one read when
            ' the grid is filled. Exceptions are swallowed so a failed save never breaks resizing.
            If e.Column.DataPropertyName <> String.Empty Then
                ThisAddon.ApplicationSettings.SetSetting(New ACTExpo.ApplicationSettings.StringSetting("ImportSessionGrid_" & e.Column.DataPropertyName, 0), e.Column.Width, ACTExpo.ApplicationSettings.Location.Machine)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dg_DoubleClick(sender As Object, e As EventArgs) Handles dg.DoubleClick
        ' Reuses the View logic, including its no-selection message.
        btnView_Click(Nothing, Nothing)
    End Sub

    Private Sub dg_SelectionChanged(sender As Object, e As EventArgs) Handles dg.SelectionChanged
        btnView.Enabled = dg.SelectedRows.Count > 0
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged
        ' If nothing is selected, _curForm becomes Nothing and the range handler exits before
        ' querying.
        _curForm = CType(cboForms.SelectedItem, AutoForms.AutoForm)
        cboRange_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class

Public Class SessionEnhanced

    Public Property ID As String
    Public Property [Date] As Date
    Public Property User As String
    Public Property Imported As Integer
    Public Property Session As AutoForms.ImportSession

    Public Sub New(s As AutoForms.ImportSession)
        Session = s
        ID = s.ID
        ' Converted to local time for display.
        [Date] = s.Date.ToLocalTime
        Imported = s.ImportCount
        ' An empty UserID leaves User as Nothing.
        If Not s.UserID = String.Empty Then
            '  Load the user of the session here.
            Dim u As Act.Framework.Users.User = Nothing
            ' A malformed Guid or a failed lookup is swallowed, leaving User as Nothing.
            Try
                u = ACTAPPL.ActFramework.Users.GetUser(New Guid(s.UserID))
            Catch ex As Exception
            End Try
            If u IsNot Nothing Then
                User = u.Contact.FullName
            End If
        End If
    End Sub

End Class
