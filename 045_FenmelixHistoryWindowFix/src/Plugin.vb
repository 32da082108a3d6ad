' Adjusts the history-record dialog of the host application when it opens. After logon, a window
' monitor is started, and this class checks whether any of four companion plugin assemblies sit
' beside its own DLL. When a record dialog opens that holds no edit history, a default activity
' type and result are read from a text file in the addon's data folder and preselected. The
' dialog's private controls are reached by reflection. Shared flags make sure each dialog is
' handled once, and tie the simulated key press to the result selection it triggers.
Imports ACT.UI.History
Imports ACT.UI
Imports ACT.Framework.Histories
Imports Fenmelix.ActWinMonitoring
Imports Fenmelix.ACTExpo
Imports System.IO
Imports System.Reflection


Class Plugin
    Implements IPlugin
    Public Shared AddonCommandInterface As Command
    ''' <summary>
    ''' Shared addon descriptor; supplies the data folder read for defaults and the context passed
    ''' to error reporting.
    ''' </summary>
    Public Shared ThisAddon As FenmelixAddon = New FenmelixAddon("History Window Fix")

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Created only at logon, so window events begin after the user has logged on; the Handles
    ''' clause wires WindowOpen to it.
    ''' </summary>
    Friend WithEvents WinMonitor As OpenWindowsMonitor

    ''' <summary>
    ''' True when a companion plugin assembly is present; suppresses the added link label.
    ''' </summary>
    Dim bSkipLink As Boolean
    ''' <summary>
    ''' Set when a record dialog is processed and cleared when a HistoryNew window opens, so
    ''' repeated record events between two new-history windows are ignored.
    ''' </summary>
    Dim bSkip As Boolean
    ''' <summary>
    ''' Marks that the next activity-type change comes from the simulated Down key, not from the
    ''' user.
    ''' </summary>
    Dim bAuto As Boolean
    Dim schForm As NuRecordHistoryDialog
    ''' <summary>
    ''' Fallbacks used when the defaults file is absent; a value read from the file replaces it for
    ''' later dialogs too.
    ''' </summary>
    Dim actyName As String = "Call"
    Dim actyResult As String = Nothing

    ''' <summary>
    ''' Only wires handlers here; window monitoring waits for AfterLogon.
    ''' </summary>
    Public Sub OnLoad(ByVal actApp As ACT.UI.ActApplication) Implements ACT.UI.IPlugin.OnLoad
        Try

            AddHandler actApp.AfterLogon, AddressOf ACTAPP_AfterLogon
            Dim err As New ErrorHandler(ThisAddon)
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf err.UnhandledException
            AddHandler Application.ThreadException, AddressOf err.GlobalExceptionControl
        Catch ex As Exception
            GlobalError.ShowError(ThisAddon, ex)
        End Try
    End Sub

    Private Sub ACTAPP_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)

        WinMonitor = New OpenWindowsMonitor
        ' Companion assemblies are looked for in the directory of this plugin's own DLL; the
        ' checks stop at the first one found.
        Dim exefile As New FileInfo(Assembly.GetExecutingAssembly().Location)
        Dim pluginfile As FileInfo = New FileInfo(Path.Combine(exefile.DirectoryName, "Fenmelix.UniversalDialer.dll"))
        If pluginfile.Exists() Then
            bSkipLink = True
        Else
            pluginfile = New FileInfo(Path.Combine(exefile.DirectoryName, "Fenmelix.ClickDialer.dll"))
            If pluginfile.Exists() Then
                bSkipLink = True
            Else
                pluginfile = New FileInfo(Path.Combine(exefile.DirectoryName, "Fenmelix.SkypePlugin.dll"))
                If pluginfile.Exists() Then
                    bSkipLink = True
                Else
                    pluginfile = New FileInfo(Path.Combine(exefile.DirectoryName, "Fenmelix.MagicJackPlugin.dll"))
                    If pluginfile.Exists() Then
                        bSkipLink = True
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub OnUnLoad() Implements ACT.UI.IPlugin.OnUnLoad


    End Sub



    Private Sub WinMonitor_WindowOpen(ByVal sender As Object, ByVal e As EventOpenWindowsArgs) Handles WinMonitor.WindowOpen
        If e.TypeOfForm = EventOpenWindowsArgs.FormType.HistoryRecord AndAlso Not bSkip Then
            bSkip = True
            schForm = CType(e.Form, NuRecordHistoryDialog)
            Dim hist As History = Nothing
            Try
                ' Reads a private field by reflection; a failure leaves hist Nothing and is
                ' treated like an empty dialog.
                hist = CType(Hack.GetFieldValue(schForm, "editHistory"), History)
            Catch ex As Exception
            End Try
            If hist Is Nothing Then
                Dim datefilehistodefault As FileInfo
                Dim sr As StreamReader
                Try
                    'on check si un fichier datefilehistodefault existe
                    datefilehistodefault = New FileInfo(ThisAddon.DataFolder & "\DefaultActivity.txt")
                    If datefilehistodefault.Exists Then
                        sr = New StreamReader(datefilehistodefault.FullName)
                        actyName = Trim(sr.ReadLine)
                        actyResult = Trim(sr.ReadLine)
                        sr.Close()
                    End If

                Catch ex As Exception
                End Try

                ' An appointment type keeps its combo untouched and only gets the result
                ' preselected.
                If actyName.ToLower <> "appointment" Then
                    Try

                        Dim cboActivityType As ComboBox = CType(OpenWindow.GetPropertyValue(schForm, "activityTypeComboBox"), ComboBox)
                        If cboActivityType IsNot Nothing Then
                            cboActivityType.SelectedText = ""

                            If actyName IsNot Nothing Then
                                Dim index As Integer = 0
                                For i = 0 To cboActivityType.Items.Count - 1
                                    If cboActivityType.Items.Item(i).ToString.ToLower = actyName.ToLower Then
                                        ' Selects the item just before the match so the Down key
                                        ' below lands on it as a real change. If the match is item
                                        ' 0, the index is -1 and Down selects item 0; with no
                                        ' match, index 0 plus Down selects item 1.
                                        index = i - 1
                                        Exit For
                                    End If
                                Next
                                cboActivityType.SelectedIndex = index
                            End If

                            AddHandler cboActivityType.SelectedIndexChanged, AddressOf cbo_SelectedIndexChanged
                            cboActivityType.Focus()
                            bAuto = True
                            SendKeys.Send("{DOWN}")
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    ' Runs SelectResult directly, because no key press follows on this path.
                    SelectResult()
                End If

                If Not bSkipLink Then
                    ' Looks through nested controls so the link is never added twice to the same
                    ' dialog.
                    If schForm.Controls.Find("FenmelixLink", True).Length = 0 Then
                        Dim link As LinkLabel = New LinkLabel()
                        link.Name = "FenmelixLink"
                        link.Text = vbCrLf & "History Window Fix provided by Fenmelix"
                        link.Top = 10
                        link.Width = 350
                        link.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                        link.Font = New Font("Microsoft Sans Serif", CType(6.75, Single), FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        AddHandler link.Click, AddressOf Link_Click
                        Dim table As TableLayoutPanel = CType(Hack.GetFieldValue(schForm, "tableLayoutPanel1"), TableLayoutPanel)
                        If table IsNot Nothing Then
                            table.SetColumnSpan(link, 2)
                            table.Controls.Add(link, 2, 10)
                        End If
                    End If
                End If
            End If
        ElseIf e.TypeOfForm = EventOpenWindowsArgs.FormType.HistoryNew Then
            ' A new-history window re-arms processing for the next record dialog.
            bSkip = False
        End If
    End Sub

    Sub SelectResult()
        ' In VB, Nothing compares equal to an empty string, so a missing result line skips the
        ' whole lookup.
        If actyResult <> String.Empty AndAlso actyResult.ToLower <> "" Then
            Try
                Dim cboResult As ComboBox = CType(OpenWindow.GetPropertyValue(schForm, "typeComboBox"), ComboBox)
                If cboResult IsNot Nothing Then
                    If actyResult IsNot Nothing Then
                        For i = 0 To cboResult.Items.Count - 1
                            ' Items are late-bound and matched by their Name, ignoring case; the
                            ' last match wins since the loop does not stop.
                            If cboResult.Items.Item(i).Name.ToString.ToLower = actyResult.ToLower Then
                                cboResult.SelectedIndex = i
                            End If
                        Next

                    End If
                End If
            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Picks the result only for the first, programmatic change; every change then moves focus
        ' to the regarding box.
        If bAuto Then
            bAuto = False
            SelectResult()
        End If
        If schForm IsNot Nothing Then
            ' Searches only the children of the form's first control.
            For Each contr As Control In schForm.Controls(0).Controls
                If contr.Name = "regardingTextBox" Then
                    contr.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Link_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Process.Start("http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

End Class
