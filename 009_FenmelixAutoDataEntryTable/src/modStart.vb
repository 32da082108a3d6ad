' Holds the add-in's shared state and entry points: constants, registry key paths, the host
' application reference, the loaded schemes and a field-change monitor. Init must run first, with
' the host ActApplication; it opens the trace log, resolves the open database, derives the
' settings file path, reads registration and trial state and loads the schemes. LaunchIt runs
' afterwards: it installs error handlers, shows the trial form when unregistered, reloads the
' schemes and opens the main form modally. Monitor_ChangeEvent passes each edited host field to
' the first matching active scheme of the current view.
Imports System.Threading
Module modStart

    Public Enum NumberType
        Contact = 0
        Company = 1
        Group = 2
        Opp = 3
    End Enum

    Public Delegate Sub EventResultHandler(ByVal Result As Object)
    Public Event EventResult As EventResultHandler
    Public cAppName As String = "Automatic Data Entry - Table"
    Public cAppVersion As String = "5.3.21"
    Public cUpdateCode As String = "477"
    Public cSoftwareCode As String = "TAB"
    Public cTrialDays As Integer = 21

    Public ACTAPP As Act.UI.ActApplication
    ''' <summary>
    ''' Registration state. Init sets Username to the current logon and RegCode from the registry,
    ''' then reads Registered.
    ''' </summary>
    Public ExpReg As New FenmelixRegistrationInfo(1, 15 - 1, 4, "1,7,?,8,?,9,2,3,6,?,10,5,4,?", "AUTOTABLEAUTOTABLE")
    Public Key As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Built from cAppName when the module initializes. Module fields initialize in declaration
    ''' order, so cAppName must stay declared above these two lines.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    ''' <summary>
    ''' Default folder for the per-database .ini files and for Trace.log.
    ''' </summary>
    Public cAppPath As String = Application.StartupPath + "\Plugins\Fenmelix\" & cAppName
    Public sDBName As String

    Public ex As Exception
    Public ACTFM As New Act.Framework.ActFramework
    Dim StartupKey As Microsoft.Win32.RegistryKey
    Public frmMain As frmMain
    Public sCurrentViewName As String
    Public sDatabasePath As String
    Public sCurrentUserName As String
    Public fACTdbFile As FileInfoExt
    Public Bug As Boolean
    Public iCurrentView As Global.Fenmelix.AutoDataEntryTable.modGetCurrentView.View
    Public sDataPath As String
    Public bAuto(3) As Boolean
    ''' <summary>
    ''' WithEvents lets Monitor_ChangeEvent below handle its ChangeEvent through a Handles clause.
    ''' </summary>
    Public WithEvents Monitor As New Fenmelix.Monitor.TriggerMonitor
    Public bRegistered As Boolean
    Public curSchemes As clsSchemes
    Public cMax As Integer = 20
    Public Log As clsTraceLog
    Public sActualDBName As String

    Public Sub Main()

    End Sub
    Sub Init(ByVal ACTAPPL As Act.UI.ActApplication)
        ACTAPP = ACTAPPL
        Log = New clsTraceLog(ACTAPP, cAppPath & "\Trace.log", True)

        ' If the open database file cannot be resolved, Init stops before setting sDataPath,
        ' registration or schemes. curSchemes then stays Nothing, so field changes are ignored.
        Try
            fACTdbFile = New FileInfoExt(ACTAPP.PADFileToOpen)
        Catch ex As Exception
            MessageBox.Show("Unable to find the database path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        If fACTdbFile IsNot Nothing Then
            sActualDBName = fACTdbFile.CoreFileName
        Else
            Log.Write("fACTdbFile is Nothing")
        End If

        ' The Application subkey maps the real database name to a stored name. A missing value
        ' reads as Nothing, which equals "" in VB, so the real name is used. The local sDBName
        ' shadows the module field, hence the modStart qualifier.
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
        Dim sDBName As String = Key.GetValue(sActualDBName)
        If sDBName <> "" Then
            modStart.sDBName = sDBName
        Else
            modStart.sDBName = sActualDBName
        End If
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        ' With no DataPath value, a database named Sales uses cAppPath & "\Sales.ini".
        sDataPath = Key.GetValue("DataPath", cAppPath) & "\" & modStart.sDBName & ".ini"

        ExpReg.Username = ACTAPP.ActFramework.CurrentUser.UserLogOn

        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Registration")
        ExpReg.RegCode = Key.GetValue(ExpReg.Username)

        bRegistered = ExpReg.Registered

        ' The trial ends once used days exceed cTrialDays. At 22 used days, 21 - 22 = -1 and Init
        ' exits before loading schemes; at 21 it gives 0 and Init continues. Any failure reading
        ' the lock also exits.
        If bRegistered = False Then
            Try
                Dim lk As New clsLock(cAppName, cSoftwareCode)
                If cTrialDays - lk.UsedDays < 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        End If


        curSchemes = Global.Fenmelix.AutoDataEntryTable.LoadSaveSettings.LoadSettings(sDataPath)

    End Sub
    Sub LaunchIt(ByVal Action As String)
        ' Removing before adding keeps repeated launches from attaching each handler twice;
        ' RemoveHandler does nothing when no handler is attached.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler Application.ThreadException, AddressOf GlobalExceptionControl

        Dim frmMainForm As frmMain
        Try
            sCurrentUserName = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve current user name.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        If bRegistered = False Then
            Dim frmForm As New FormTrial(ExpReg, cAppName, cSoftwareCode, cTrialDays, cAppKey)
            ' Any result other than OK stores Loaded = "0" under the Application key and returns
            ' without opening the main form.
            If frmForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Else
                Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")
                Key.SetValue("Loaded", "0")
                Exit Sub
            End If
        End If

        ' Schemes are read from sDataPath again on every launch, so the main form starts from the
        ' saved file rather than from what Init loaded.
        curSchemes = Global.Fenmelix.AutoDataEntryTable.LoadSaveSettings.LoadSettings(sDataPath)

        frmMainForm = New frmMain(GetCurrentView)
        frmMainForm.ShowDialog()
    End Sub
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = e.ExceptionObject
        ' Only exceptions whose text mentions "Fenmelix" (case-insensitive) are reported, so errors
        ' raised by the host or other add-ins are left alone.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Report As New FormError(cAppName, cAppVersion, "Unhandled Exception" & vbCr & ex.ToString)
            Report.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Applies the same text filter as UnhandledException, here to exceptions raised on Windows
    ''' Forms threads.
    ''' </summary>
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        Dim ex As Exception = t.Exception

        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim Report As New FormError(cAppName, cAppVersion, "Global Exception" & vbCr & ex.ToString)
            Report.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the two handlers above, reports any exception without filtering.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As Exception)
        Dim Report As New FormError(cAppName, cAppVersion, ex.ToString)
        Report.ShowDialog()
    End Sub

    Private Sub Monitor_ChangeEvent(ByVal ac As Fenmelix.Monitor.ACTFieldControl) Handles Monitor.ChangeEvent
        If curSchemes IsNot Nothing Then
            Dim rs() As clsScheme = curSchemes.GetSchemesForCurrentView(GetCurrentView)
            If rs IsNot Nothing Then
                Dim i As Integer
                Dim s As clsScheme
                ' For an empty array GetUpperBound(0) is -1, so the loop does not run. Exit For
                ' means at most one scheme handles a change: the first match in array order.
                For i = 0 To rs.GetUpperBound(0)
                    s = rs(i)
                    If s.isActive Then
                        If s.ReferenceField = ac.Name Then
                            modTreatScheme.Treat_Scheme(ac, s)
                            Exit For
                        End If

                    End If
                Next
            End If
        End If
    End Sub
End Module
