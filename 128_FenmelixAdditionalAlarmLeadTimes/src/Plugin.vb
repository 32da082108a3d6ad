' Host plugin that, once a user has logged on, watches for the scheduling owner-edit dialog and
' rebuilds its alarm combo box. When LeadTimes.txt exists in the add-on's data folder, the list
' becomes "No alarm", "0 minute" and then each line of that file as entered. It then formats the
' activity's lead minutes as text and selects the matching entry. If the activity reports -1, the
' value is read from the database first. A link label is also placed on the dialog's bottom panel.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO
Imports Act.Framework.Activities
Imports Act.Framework.Services
Imports Act.Framework
Imports Act.UI
Imports System.Data
Imports System.Data.SqlClient
Imports Fenmelix.ActWinMonitoring
Imports Fenmelix.ACTExpo

Friend Class Plugin
    Implements IPlugin

    Public Shared ThisAddon As New FenmelixAddon("Additional Alarm Lead Times", 0, FenmelixAddon.ActVersion.Act2007, "", "")
    Public Shared WithEvents ACTAPPL As ActApplication

    Friend WithEvents WinMonitor As OpenWindowsMonitor
    ''' <summary>
    ''' Each line of this file is added verbatim as one alarm choice, so a line is only preselected
    ''' if it is spelled in the format built below, such as "2 hours" or "1 day 3 hours".
    ''' </summary>
    Private DataFile As String = ThisAddon.DataFolder & "\LeadTimes.txt"
    ''' <summary>
    ''' Set only after the label is actually placed, so only the first dialog whose bottom panel is
    ''' found gets the link during this plugin's lifetime.
    ''' </summary>
    Private AlreadyAdded As Boolean
    ''' <summary>
    ''' Declared WithEvents so FormClosing can clear the reference when the dialog goes away.
    ''' </summary>
    Private WithEvents schForm As SchedDialogOwnerEdit
    Dim ds As Object

    Public Sub OnLoad(ByVal actApp As ActApplication) Implements IPlugin.OnLoad
        Try

            ACTAPPL = actApp
            ' The window monitor is created only in the AfterLogon handler, so no dialog is
            ' adjusted before a logon.
            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            Dim h As New ErrorHandler(ThisAddon)
            ' Add the event handler for handling non-UI thread exceptions to the event. 
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf h.UnhandledException
            ' Add the event handler for handling UI thread exceptions to the event.
            AddHandler Application.ThreadException, AddressOf h.GlobalExceptionControl

        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As EventArgs)
        WinMonitor = New OpenWindowsMonitor
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad
        'the plugin can implement save and housekeeping code that is executed when the application closes.
    End Sub

    Private Sub WinMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs) Handles WinMonitor.WindowOpen
        If e.TypeOfForm = EventOpenWindowsArgs.FormType.SchedDialogOwnerEdit Then
            schForm = CType(e.Form, SchedDialogOwnerEdit)
            ' Both lookups use field names of the dialog; if the activity cannot be fetched, act
            ' stays Nothing and the list is rebuilt without any preselection.
            Dim dl As ComboBox = CType(Hack.GetFieldValue(schForm, "cboAlarm"), ComboBox)
            Dim act As Object = Nothing
            Try
                act = Hack.GetFieldValue(schForm, "activity")
            Catch
            End Try

            If Not dl Is Nothing Then
                Try
                    Dim dataF As New FileInfo(DataFile)
                    If dataF.Exists Then
                        ' A data-bound ComboBox rejects direct changes to Items, so the binding
                        ' must be removed before clearing and refilling.
                        dl.DataSource = Nothing
                        dl.Items.Clear()

                        ' These two fixed entries keep index 0 as "No alarm", which the fallback
                        ' selection further down relies on.
                        Dim at As New AlarmTime(CType(-1, SchedulingPrefsTime), "No alarm")
                        dl.Items.Add(at)
                        at = New AlarmTime(CType(0, SchedulingPrefsTime), "0 minute")
                        dl.Items.Add(at)

                        Dim sR As StreamReader = New StreamReader(dataF.FullName)
                        Try
                            Dim line As String = sR.ReadLine
                            While Not line Is Nothing
                                dl.Items.Add(line)
                                line = sR.ReadLine
                            End While
                        Catch
                        Finally
                            Try
                                sR.Close()
                            Catch
                            End Try
                        End Try

                        If Not act Is Nothing Then
                            ' act is a late-bound Object, so LeadMinutes and ActivityId are
                            ' resolved at run time; -1 here means the value must come from the
                            ' database.
                            Dim min As Integer = act.LeadMinutes
                            Dim ut As String
                            If min = -1 Then
                                min = GetLeadTime(CType(act.ActivityId, Guid))
                            End If
                            ' Worked cases: 0 gives "0 minute", 45 gives "45 minutes", 90 gives "1
                            ' hour 30 minutes", 1440 gives "1 day" and 1500 (1 day, 1 hour, 0
                            ' minutes) gives "1 day 1 hour".
                            If min > -1 Then
                                Dim ts As TimeSpan = New TimeSpan(0, min, 0)
                                If min < 60 Then
                                    ut = Trim(String.Format("{0} minute{1}", min, If(min > 1, "s", "")))
                                ElseIf min < 1440 Then
                                    If ts.Minutes = 0 Then
                                        ut = Trim(String.Format("{0} hour{1}", ts.Hours, IIf(ts.Hours > 1, "s", "")))
                                    Else
                                        ut = Trim(String.Format("{0} hour{1} {2} minute{3}", _
                                         ts.Hours, IIf(ts.Hours > 1, "s", ""), _
                                         ts.Minutes, IIf(ts.Minutes > 1, "s", "")))
                                    End If

                                Else
                                    If ts.Minutes = 0 Then
                                        If ts.Hours = 0 Then
                                            ut = Trim(String.Format("{0} day{1}", ts.Days, IIf(ts.Days > 1, "s", "")))
                                        Else
                                            ut = Trim(String.Format("{0} day{1} {2} hour{3}", _
                                             ts.Days, IIf(ts.Days > 1, "s", ""), _
                                             ts.Hours, IIf(ts.Hours > 1, "s", "")))
                                        End If
                                    Else
                                        ut = Trim(String.Format("{0} day{1} {2} hour{3} {4} minute{5}", _
                                         ts.Days, IIf(ts.Days > 1, "s", ""), _
                                         ts.Hours, IIf(ts.Hours > 1, "s", ""), _
                                         ts.Minutes, IIf(ts.Minutes > 1, "s", "")))
                                    End If
                                End If

                                ' Matching is case-insensitive and ignores surrounding spaces,
                                ' comparing each item's ToString with the formatted text, and the
                                ' first equal item wins.
                                If ut <> String.Empty Then
                                    Dim idx As Integer
                                    For idx = 0 To dl.Items.Count - 1
                                        Dim ti As String = Trim(dl.Items.Item(idx).ToString.ToLower)
                                        Dim t2 As String = Trim(ut.ToLower)
                                        If ti = t2 Then
                                            dl.SelectedIndex = idx
                                            Exit For
                                        End If
                                    Next

                                    ' When no item matches, the formatted text is still shown in
                                    ' the box's edit area.
                                    If dl.SelectedIndex = -1 Then
                                        dl.Text = ut
                                    End If

                                End If
                            Else
                                ' Reached when the lead time is still -1 after the database
                                ' lookup, selecting the "No alarm" entry.
                                dl.SelectedIndex = 0
                            End If
                        End If
                    End If
                    ' The label is added even when the data file is missing, since this check sits
                    ' outside the file branch.
                    If Not AlreadyAdded Then
                        Dim l As New LinkLabel
                        l.Name = "FenmelixLink"
                        l.Text = "Additional Alarm Lead Times provided by Fenmelix"
                        l.Left = 6
                        l.Top = 26
                        l.Width = 250
                        l.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                        AddHandler l.Click, AddressOf Link_Click
                        Dim p As Panel = CType(Hack.GetFieldValue(schForm, "pnlBottom"), Panel)
                        If Not p Is Nothing Then
                            p.Controls.Add(l)
                            AlreadyAdded = True
                        End If
                    End If

                Catch
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing the field also detaches its FormClosing handler until the next dialog is assigned.
    ''' </summary>
    Private Sub schForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles schForm.FormClosing
        schForm = Nothing
    End Sub

    ''' <summary>
    ''' Opens the vendor page with the system's default handler; any failure to launch is ignored.
    ''' </summary>
    Private Sub Link_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start( _
             "http://www.addinvendor.example")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns LEADMINUTES from the first matching row, or -1 when no row exists or anything fails.
    ''' A failed connection makes StartSession return Nothing, so ExecuteReader throws and the catch
    ''' keeps -1.
    ''' </summary>
    Private Function GetLeadTime(ByVal guid As Guid) As Integer
        Dim lt As Integer = -1
        Dim cmd As New SqlClient.SqlCommand
        Dim c As New ACTConnection
        Dim dataReader As SqlClient.SqlDataReader = Nothing
        Try
            cmd.Connection = c.StartSession
            cmd.CommandText = "SELECT LEADMINUTES FROM TBL_ACCESSOR_ACTIVITY WHERE ACTIVITYID=@ActivityId"
            ' The Guid is sent as its string form in a parameter, not concatenated into the SQL
            ' text.
            cmd.Parameters.AddWithValue("@ActivityId", guid.ToString)
            dataReader = cmd.ExecuteReader
            If dataReader.HasRows Then
                dataReader.Read()
                lt = CInt(dataReader.Item(0))
            End If
        Catch
        Finally
            Try
                If dataReader IsNot Nothing Then dataReader.Close()
                ' The reader is closed before the connection, and both run in Finally so a failed
                ' query still releases the session.
                c.CloseConexion()
            Catch
            End Try
        End Try
        Return lt
    End Function
End Class
