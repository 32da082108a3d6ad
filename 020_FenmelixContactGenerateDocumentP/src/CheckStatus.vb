' Decides whether the plugin may run by checking several registration sources kept in the current
' user's registry hive. GetStatus first calls Initialize_DBData to load the user name, database
' path and password. It then accepts, in order, a matching serial file, a valid stored
' registration code or trial days still left. GetDatabaseIndex and GetNextIndex treat the value
' names under the DBs key as a numbered list of database paths. State passes through shared
' module-level variables such as Key, sDatabasePath and sCurrentUserName, so Initialize_DBData
' must run before anything reads them.
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32.RegistryKey

Module CheckStatus

    Public Enum Status
        NotChecked = 0
        OK = 1
        NotOK = 2
    End Enum

    ''' <summary>
    ''' When no database path was loaded, no Return is reached, so the function yields the enum's
    ''' default value 0, which is NotChecked.
    ''' </summary>
    Public Function GetStatus() As Status
        Initialize_DBData()

        If clsLanlerex.isRegBySerial Then
            If clsLanlerex.Registered(cPluginKey) Then
                Return Status.OK
            End If
        End If

        ' init values 
        If sDatabasePath <> "" Then
            ' Register username
            ExpReg.Username = sCurrentUserName

            'Load database reg info :   
            Key = CurrentUser.CreateSubKey(cAppKey & "\Registration")
            ' The code is stored under a value named after the user, so each user name reads its
            ' own registration code.
            ExpReg.RegCode = CStr(Key.GetValue(ExpReg.Username))


            If clsRegBySerialNumber.isRegBySerial Then
                bRegistered = clsRegBySerialNumber.Registered
            Else
                bRegistered = ExpReg.Registered
            End If
            If bRegistered Then
                Return Status.OK
            Else
                Lock = New clsLock(cAppName, cSoftwareCode)
                ' This holds days remaining, not days used: with 30 trial days and 31 used it is
                ' -1 and NotOK is returned, while exactly 30 used gives 0 and still OK.
                Dim UsedDays As Integer = cTrialDays - CInt(Lock.UsedDays)
                If UsedDays >= 0 Then
                    Return Status.OK
                Else
                    Return Status.NotOK
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns the position of the first value whose data equals Path, in the order GetValueNames
    ''' reports them, or -1 if none matches. With no declared return type it returns Object, which
    ''' is why callers apply CInt.
    ''' </summary>
    Public Function GetDatabaseIndex(ByVal Path As String)
        Dim i As Integer

        Key = CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim s As String() = Key.GetValueNames

        If s IsNot Nothing Then

            For i = 0 To s.GetUpperBound(0)
                If Key.GetValue(s(i)) = Path Then
                    Return i
                End If
            Next
        End If
        Return -1

    End Function
    Public Function GetNextIndex() As Integer
        Key = CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim s As String() = Key.GetValueNames

        ' An empty key gives an empty array with upper bound -1, so the next index is 0; with
        ' three values it is 3.
        Return s.GetUpperBound(0) + 1
    End Function
    Public Sub Initialize_DBData()
        Dim Index As Integer
        Key = CurrentUser.CreateSubKey(cPluginKey & "\Current")
        ' This is userid :
        sCurrentUserName = Crypto.DecryptString(CStr(Key.GetValue("UserN")))
        ' Check for error...
        If sCurrentUserName.IndexOf(Chr(195)) > -1 Then
            sCurrentUserName = CStr(Key.GetValue("User"))
        End If

        Dim sDBPath As String = CStr(Key.GetValue("DBPath"))
        If sDBPath <> "" Then
            Key = CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
            fACTdbFile = New FileInfoExt(CStr(sDBPath))
            If fACTdbFile.Exists Then
                sDatabasePath = fACTdbFile.Fullname
                Index = CInt(GetDatabaseIndex(sDatabasePath))

                ' The position found among the DBs values selects the DB<n> subkey, whose value
                ' named after the user holds that user's encrypted password.
                If Index <> -1 Then
                    Key = CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & CStr(Index))
                    sPassword = Crypto.DecryptString(CStr(Key.GetValue(sCurrentUserName)))
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Any "/" anywhere in the path selects "/"; InStr is 1-based, so every match is above 0.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then Return "/"c
        Return "\"c
    End Function
End Module
