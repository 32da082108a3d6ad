' Starts the add-in's main window against the same Act database the host has open, logging on with
' credentials remembered per database and per user in HKCU. LaunchIt maps the host's database path
' to a PAD path and looks it up in the value list under Software\...\DBs with GetDatabaseIndex. It
' reads the encrypted password from the matching DB<n> subkey, then calls LogonFM, which falls
' back to a logon form and records what the user picked. The shared Key field is closed and
' reopened by every helper, so a caller can't keep using Key across calls to GetDatabaseIndex,
' GetNextIndex or LogonFM. The rest of the module is error reporting and small helpers.
Option Explicit On

Imports Act.Framework
Imports Microsoft.Win32
Imports Act.Framework.ActFramework
Imports Act.Framework.MutableEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Activities
Imports Act.Framework.Integrated
Imports Act.Framework.ComponentModel
Imports Act.Framework.Opportunities
Imports Act.Framework.Groups
Imports Act.UI.Core
Imports Act.UI
Imports Act.Shared
Imports Act.Shared.Collections

Module Module1
    Public cAppName As String = "AddToGroups"
    Public cAppVersion As String = "4.4.0"
    ''' <summary>
    ''' Base registry path under HKCU for this add-in; LaunchIt opens its "\Application" subkey to
    ''' read the "Loaded" flag.
    ''' </summary>
    Public cAppKey As String = "Software\Fenmelix\" & cAppName
    Public cAppPath As String = Application.StartupPath & "\Plugins\Fenmelix\" & cAppName
    ''' <summary>
    ''' A framework instance separate from the host's, used for the add-in's own logon; LaunchIt
    ''' logs it off in its Finally block.
    ''' </summary>
    Public ACTFM As ActFramework = New ActFramework
    Public ACTAPP As ActApplication
    ''' <summary>
    ''' Single registry handle shared by this module and Plugin; whoever reopens it closes the
    ''' previous handle first.
    ''' </summary>
    Public Key As RegistryKey
    Public ex As Exception
    Public frmMain As frmMain
    Public sDatabasePath As String
    Public sCurrentUserName As String
    Private sPassWord As String

    Public fACTdbFile As FileInfoExt
    Public Bug As Boolean ' Set when the PAD file of the database cannot be found

    Public Sub LaunchIt(ByVal ACTAPPL As Act.UI.ActApplication)

        ' Each handler is removed before it is added, so repeated launches leave exactly one
        ' subscription of each.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
        RemoveHandler Application.ThreadException, AddressOf GlobalExceptionControl
        AddHandler Application.ThreadException, AddressOf GlobalExceptionControl
        ACTAPP = ACTAPPL

        ' Get a FileInfo object for the current PAD file
        '-------------------------------------------------------------------
        If Not Key Is Nothing Then Key.Close()
        ' CreateSubKey opens the key or creates it if absent, so the lookups below work on first
        ' run too.
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Try
            ' The extension is matched in any case. "C:\DB\Sales.ADF" and "C:\DB\Sales.adf" both
            ' become "C:\DB\Sales.PAD".
            fACTdbFile = New FileInfoExt(Replace(ACTAPP.ActFramework.ActDatabase.DatabasePath, ".ADF", ".PAD", 1, -1, CompareMethod.Text))
        Catch ex As Exception
            MessageBox.Show("Unable to find the database path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Index of the database's entry in the DBs value list, or -1 when the path is not stored
        ' yet.
        Dim Index As Integer
        Try
            sCurrentUserName = ACTAPP.ActFramework.CurrentUser.UserLogOn
        Catch ex As Exception
            MessageBox.Show("Unable to retrieve current user name.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' If the PAD file exists it is the logon path; otherwise the real path must come from the
        ' "TruePath" value saved by LogonFM.
        If fACTdbFile.Exists Then
            Bug = False

            'The PAD file exists so get the current database name from this file...
            sDatabasePath = fACTdbFile.Fullname

            ' Get the database index.
            '-------------------------------------------------------------------
            Index = CType(GetDatabaseIndex(sDatabasePath), Integer)

            ' With no stored entry, sPassWord keeps whatever value the module field already had,
            ' and LogonFM's logon form handles the rest.
            If Index <> -1 Then

                ' Get the password
                '-------------------------------------------------------------------
                If Not Key Is Nothing Then Key.Close()
                ' Entry index 2, for example, opens "...\DBs\DB2", where the value named after the
                ' user's logon holds that user's encrypted password.
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\" & "DB" & CStr(Index))
                sPassWord = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
            End If
        Else
            ' The PAD file was not found, so read the stored path and password
            '-------------------------------------------------------------------
            Bug = True
            ' The missing PAD path is still the lookup key, because LogonFM stores it in the list
            ' when Bug is set.
            Index = CType(GetDatabaseIndex(fACTdbFile.Fullname), Integer)

            If Index <> -1 Then
                If Not Key Is Nothing Then Key.Close()
                Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\" & "DB" & CStr(Index))
                sDatabasePath = CStr(Key.GetValue("TruePath"))
                sPassWord = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))

            End If
        End If

        ' Both branches meet here; a failed or cancelled logon ends the launch before the main
        ' window is shown.
        If Not LogonFM(fACTdbFile, sDatabasePath, sCurrentUserName, sPassWord) Then
            MessageBox.Show("Unable to logon to your database. Please try again later with the correct password!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey(cAppKey & "\Application")

        ' Check whether an instance of the application is already running
        '--------------------------------------------------------------------------------------------------
        Try
            ' Only the string "1" blocks a second window; Plugin.OnLoad writes "0" each time the
            ' plugin loads.
            If Key.GetValue("Loaded", "0") = "1" Then
                MessageBox.Show("An instance of the application is already running!", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                frmMain = New frmMain
                frmMain.ShowDialog()
            End If
        Finally
            ' Finally also runs on the Exit Sub above, so the add-in's framework session ends
            ' whether or not the window opened.
            Module1.ACTFM.LogOff()
        End Try

    End Sub

    ''' <summary>
    ''' Handles exceptions no other code caught in the AppDomain; the same filter is used for
    ''' UI-thread exceptions below.
    ''' </summary>
    Public Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)

        ' Only exceptions whose text contains "Fenmelix", in any case, are shown, so host errors
        ' are not reported by this add-in.
        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frmerr As New FormError(cAppName, cAppVersion, "Unhandled Exception" & Chr(13) & ex.ToString)
            frmerr.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Receives Windows Forms UI-thread exceptions and applies the same text filter before showing
    ''' FormError.
    ''' </summary>
    Public Sub GlobalExceptionControl(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception = CType(t.Exception, Exception)

        If InStr(ex.ToString, "Fenmelix", CompareMethod.Text) > 0 Then
            Dim frmerr As New FormError(cAppName, cAppVersion, "Global Exception" & Chr(13) & ex.ToString)
            frmerr.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Shows any exception it is given, with no text filter, for callers that catch errors
    ''' themselves.
    ''' </summary>
    Public Sub Report_Error(ByVal ex As Exception)

        Dim frmerr As New FormError(cAppName, cAppVersion, ex.ToString)
        frmerr.ShowDialog()
    End Sub

    ''' <summary>
    ''' The process list includes this process, so UBound &gt; 0 means at least two. One process
    ''' gives UBound 0 and returns False.
    ''' </summary>
    Public Function PrevInstance() As Boolean
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Tries the stored credentials first. On any exception it shows FormLogon; if that returns OK,
    ''' it saves the chosen database and encrypted password for the next launch. The result is
    ''' ACTFM's logon state after the form closes, because no further LogOn call is made here.
    ''' </summary>
    Private Function LogonFM(ByVal DBName As FileInfoExt, ByVal DBPath As String, ByVal User As String, ByVal Password As String) As Boolean
        ' Kept before DBName is replaced with the form's choice, so the original path is still
        ' available as the list entry.
        Dim DBFullName As String = DBName.Fullname
        Try
            ACTFM.LogOn(DBPath, User, Password)

        Catch ex As Exception
            Dim frmLogon As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
            If Not (frmLogon.ShowDialog() = DialogResult.OK) Then
                Return ACTFM.IsLoggedOn
            End If

            DBName = New FileInfoExt(frmLogon.ReturnedDB)
            If Not Key Is Nothing Then Key.Close()
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")

            Dim DBIndex As Integer
            ' When the PAD file was missing, the PAD path becomes the list entry and the logon
            ' path; otherwise the path passed in is stored.
            If Bug Then
                DBIndex = CType(GetDatabaseIndex(DBFullName), Integer)
                ' A database seen for the first time gets the next free index, which is the
                ' current number of values.
                If DBIndex = -1 Then DBIndex = GetNextIndex()
                Key.SetValue(CStr(DBIndex), DBFullName)
                sDatabasePath = DBFullName
            Else
                DBIndex = CType(GetDatabaseIndex(DBPath), Integer)
                If DBIndex = -1 Then DBIndex = GetNextIndex()
                Key.SetValue(CStr(DBIndex), DBPath)
            End If

            If Not Key Is Nothing Then Key.Close()
            ' The DB<n> subkey holds one encrypted password per user logon, plus "TruePath" with
            ' the database actually chosen in the form.
            Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\" & "DB" & CStr(DBIndex))
            Key.SetValue(User, Crypto.EncryptString(frmLogon.ReturnedPassword))
            Key.SetValue("TruePath", frmLogon.ReturnedDB)
        End Try

        Return ACTFM.IsLoggedOn
    End Function
    ''' <summary>
    ''' Returns the position of the matching value in GetValueNames order, not a number parsed from
    ''' the value's name. The return type is undeclared, so callers convert it with CType.
    ''' </summary>
    Private Function GetDatabaseIndex(ByVal Path As String)
        ' This function returns the index number for the given database.
        ' The search for the index number is based on searching registry values under
        ' the HKCU registry key HKCU:\Software\Fenmelix\DBs for the value that represents
        ' the path of the database.
        '-----------------------------------------------------------------------------------
        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim Item() As String = Key.GetValueNames
        Dim i As Integer

        ' A key with no values gives an empty array, so the loop does not run and -1 is returned.
        If Not Item Is Nothing Then
            For i = 0 To Item.GetUpperBound(0)
                If Key.GetValue(Item(i)) = Path Then Return i
            Next
        End If

        Return -1

    End Function
    ''' <summary>
    ''' Returns the current value count. With 3 values the upper bound is 2, giving 3; with no
    ''' values it is -1 + 1 = 0.
    ''' </summary>
    Private Function GetNextIndex() As Integer

        If Not Key Is Nothing Then Key.Close()
        Key = Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim Item() As String = Key.GetValueNames
        Return Item.GetUpperBound(0) + 1

    End Function
    ''' <summary>
    ''' Returns the Right (decimal places) of the first attribute whose text contains
    ''' "DecimalPrecisionAttribute", or 0 when the field has none.
    ''' </summary>
    Public Function GetDecimalAttribute(ByVal Field As DBFieldDescriptor) As Integer
        ' enumerate the fieldDescriptor attributes
        Dim ChangeEnum As IEnumerator = Field.Attributes.GetEnumerator
        'define attribute
        Dim Decimalvalue As Integer
        ' look for the decimal precision attribute
        Do Until Not ChangeEnum.MoveNext

            If InStr(ChangeEnum.Current.ToString, "DecimalPrecisionAttribute", CompareMethod.Binary) > 0 Then
                ' cast the attribute
                Dim DPA As MutableEntities.DecimalPrecisionAttribute = CType(ChangeEnum.Current, DecimalPrecisionAttribute)
                ' read the number of decimals
                Decimalvalue = DPA.Right
                Exit Do
            End If
        Loop
        Return Decimalvalue

    End Function

End Module
