' Keeps the plugin's shared state and helpers: registry-backed database and credential look-ups,
' an ACT logon step that falls back to a logon dialog, and a small condition evaluator.
' Initialize_DBData fills sCurrentUserName, sDatabasePath, sPassword, fACTdbFile and Bug from the
' registry, and LogonFM reads Bug and sCurrentUserName, so it relies on that call having run.
' Databases are indexed under Software\Fenmelix\DBs, where each value name is an index and its
' data a path. Credentials sit in a DB<index> subkey, keyed by user name. The registry helpers all
' reassign the single Key field.
Imports Act.Framework
Imports Fenmelix

Friend Module Module1

  ''' <summary>
  ''' Shared by every registry helper here. GetDatabaseIndex and GetNextIndex close whatever it
  ''' holds before reopening it, so a caller's open key does not survive those calls.
  ''' </summary>
  Public Key As Microsoft.Win32.RegistryKey
  Public sDatabasePath, sPassword, sCurrentUserName As String
  Public cAppName As String = "Advanced Layout Tools Notifier Pack"
	Public cAppVersion As String = "4.4.0"
	Public cSoftwareCode As String = "NPC"
	Public cTrialDays As Integer = 21
  Public fACTdbFile As FileInfoExt
  ''' <summary>
  ''' Set by Initialize_DBData: False when the stored DBPath file exists, True when it does not. In
  ''' that case LogonFM records the stored file name instead of DBPath.
  ''' </summary>
  Public Bug As Boolean

  Public cPluginKey As String = "Software\Fenmelix\Advanced Layout Tools"
  ''' <summary>
  ''' Both are built from cAppName when the module initialises, so renaming the app moves its
  ''' registry key and plugin folder.
  ''' </summary>
  Public cAppKey As String = "Software\Fenmelix\" & cAppName
  Public cAppPath As String = Windows.Forms.Application.StartupPath & "\Plugins\Fenmelix\" & cAppName

	Public ExpReg As New FenmelixRegistrationInfo(3, 15, 4, "11,?,?,2,3,8,5,10,4,1,?,7,6,9,?", "NOTIFIERNOTIFIER")

  ''' <summary>
  ''' Returns the position, among the DBs value names, of the first name whose data equals Path as a
  ''' string, or -1 when none does. LogonFM writes names as those same positions; for example, the
  ''' third path stored gets the name "2".
  ''' </summary>
  Function GetDatabaseIndex(ByVal Path As String)
    If Key IsNot Nothing Then Key.Close()
    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
    Dim [String] As String()
    Dim I As Integer
    [String] = Key.GetValueNames

    If Not [String] Is Nothing Then
      For I = 0 To [String].GetUpperBound(0)
        If Key.GetValue([String](I)) = Path Then Return I
      Next
    End If

    Return -1
  End Function

  ''' <summary>
  ''' Returns the count of DBs value names, which is the next free position. An empty key gives an
  ''' upper bound of -1, so the result is 0.
  ''' </summary>
  Function GetNextIndex() As Integer
    If Key IsNot Nothing Then Key.Close()
    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
    Dim [String] As String()
    Dim I As Integer
    [String] = Key.GetValueNames
    Return [String].GetUpperBound(0) + 1
  End Function

  Sub Initialize_DBData()
    Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cPluginKey & "\Current")
    sCurrentUserName = Crypto.DecryptString(Key.GetValue("UserN"))
    ' A decrypted name containing Chr(195) is discarded in favour of the plain User value.
    If sCurrentUserName.IndexOf(Chr(195)) > -1 Then sCurrentUserName = CStr(Key.GetValue("User"))
    Dim DBIndex As Integer
    Dim sDB As String
    sDB = CStr(Key.GetValue("DBPath"))
    ' A blank DBPath leaves sDatabasePath, sPassword, fACTdbFile and Bug as they were.
    If sDB <> "" Then
      Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
      fACTdbFile = New FileInfoExt(sDB)
      ' When the file exists, its full name serves as both the lookup key and the database path.
      If fACTdbFile.Exists Then
        Bug = False
        sDatabasePath = fACTdbFile.Fullname
        DBIndex = GetDatabaseIndex(sDatabasePath)
        If DBIndex <> -1 Then
          Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & DBIndex)
          sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
        End If
      Else
        ' When the file is missing, the TruePath stored under the matching DB<index> key becomes
        ' the path. If no index matches, sDatabasePath is left unchanged.
        Bug = True
        DBIndex = GetDatabaseIndex(fACTdbFile.Fullname)
        If DBIndex <> -1 Then
          Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & DBIndex)
          sDatabasePath = CStr(Key.GetValue("TruePath"))
          sPassword = Crypto.DecryptString(Key.GetValue(sCurrentUserName))
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Tries ACTFM.LogOn, and any exception opens FormLogon. On OK, the database is registered under
  ''' DBs, reusing its index or taking the next one. The returned password, encrypted, and the
  ''' returned path as TruePath are then saved in DB&lt;index&gt; for User. The result is
  ''' ACTFM.IsLoggedOn, read after either branch, not the outcome of the LogOn call.
  ''' </summary>
  Function LogonFM( _
    ByVal DBName As FileInfoExt, _
    ByVal DBPath As String, _
    ByVal User As String, _
    ByVal Password As String) As Boolean

    Dim sDBTMP As String = DBName.Fullname
    Try
      ACTFM.LogOn(DBPath, User, Password)
    Catch ex As System.Exception
      Dim f As New FormLogon(DBName.CoreFileName, DBPath, sCurrentUserName)
      If f.ShowDialog = Windows.Forms.DialogResult.OK Then
        DBName = New FileInfoExt(f.ReturnedDB)
        ' GetDatabaseIndex and GetNextIndex close and reopen Key, so the SetValue below writes
        ' through the DBs key they leave open.
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs")
        Dim DBIndex As Integer
        ' With Bug set, the entry uses DBName's full name captured before the dialog, and that
        ' name also becomes sDatabasePath.
        If Bug Then
          DBIndex = GetDatabaseIndex(sDBTMP)
          If DBIndex = -1 Then DBIndex = GetNextIndex()
          Key.SetValue(CStr(DBIndex), sDBTMP)
          sDatabasePath = sDBTMP
        Else
          DBIndex = GetDatabaseIndex(DBPath)
          If DBIndex = -1 Then DBIndex = GetNextIndex()
          Key.SetValue(CStr(DBIndex), DBPath)
        End If
        Key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Fenmelix\DBs\DB" & DBIndex)
        Key.SetValue(User, Crypto.EncryptString(f.ReturnedPassword))
        Key.SetValue("TruePath", f.ReturnedDB)
      End If
    End Try
    Return ACTFM.IsLoggedOn
  End Function

  ''' <summary>
  ''' The first character is the operator, joined by a second one when that is =, &gt; or &lt;. So
  ''' "&lt;&gt;5" gives operator "&lt;&gt;" and operand "5", and "=&gt;10" gives "=&gt;" and "10".
  ''' Quotes and outer spaces are stripped from the operand. Operands are compared as dates first,
  ''' then as decimals, then as strings, and an operator no case lists returns False.
  ''' </summary>
  Function ConditionIsMet(ByVal Condition As String, ByVal Value As String) As Boolean
    ' A Nothing condition is never met, and a Nothing value is compared as an empty string.
    If Condition Is Nothing Then Return False
    If Value Is Nothing Then Value = ""
    Dim cFinalCondition, cCondValue, cRevVal, cDateAdd, cMode As String
    cFinalCondition = Left(Condition, 1)
    cMode = Mid(Condition, 2, 1)

    Select Case cMode
      Case "=", ">", "<"
        cFinalCondition &= cMode
        cCondValue = Trim(Mid(Condition, 3)).Replace("""", "")
      Case Else
        cCondValue = Trim(Mid(Condition, 2)).Replace("""", "")
    End Select

    ' An operand starting with "Now(n)" becomes now shifted by n days, so "Now(-7)" is a week ago.
    ' A non-numeric n, as in "Now()", gives now itself.
    If InStr(cCondValue, "Now(", CompareMethod.Text) = 1 Then
      cDateAdd = Replace(cCondValue, "Now(", "")
      cDateAdd = Replace(cDateAdd, ")", "")
      If IsNumeric(cDateAdd) Then
        cCondValue = CStr(DateAdd(DateInterval.Day, CInt(cDateAdd), Now()))
      Else
        cCondValue = CStr(Now())
      End If
    End If

    ' Dates are compared at day precision. Both sides are formatted yyyyMMdd, whose string order
    ' matches date order, so the time of day is ignored.
    If IsDate(cCondValue) AndAlso IsDate(Value) Then
      Select Case cFinalCondition
        Case "="
          Return Format(CDate(Value), "yyyyMMdd") = Format(CDate(cCondValue), "yyyyMMdd")
        Case ">"
          Return Format(CDate(Value), "yyyyMMdd") > Format(CDate(cCondValue), "yyyyMMdd")
        Case "<"
          Return Format(CDate(Value), "yyyyMMdd") < Format(CDate(cCondValue), "yyyyMMdd")
        Case "<>"
          Return Format(CDate(Value), "yyyyMMdd") <> Format(CDate(cCondValue), "yyyyMMdd")
        Case ">=", "=>"
          Return Format(CDate(Value), "yyyyMMdd") >= Format(CDate(cCondValue), "yyyyMMdd")
        Case "<=", "=<"
          Return Format(CDate(Value), "yyyyMMdd") <= Format(CDate(cCondValue), "yyyyMMdd")
      End Select
    End If

    ' Reached when either side is not a date. For example, value "5" against ">10" compares 5 < 10
    ' numerically here, not as text.
    If IsNumeric(cCondValue) AndAlso IsNumeric(Value) Then
      Select Case cFinalCondition
        Case "="
          Return CDec(Value) = CDec(cCondValue)
        Case ">"
          Return CDec(Value) > CDec(cCondValue)
        Case "<"
          Return CDec(Value) < CDec(cCondValue)
        Case "<>"
          Return CDec(Value) <> CDec(cCondValue)
        Case ">=", "=>"
          Return CDec(Value) >= CDec(cCondValue)
        Case "<=", "=<"
          Return CDec(Value) <= CDec(cCondValue)
      End Select
    End If

    ' Text comparison is the last resort, so value "9a" against ">10" is True because "9" sorts
    ' after "1".
    Select Case cFinalCondition
      Case "="
        Return Value = cCondValue
      Case ">"
        Return Value > cCondValue
      Case "<"
        Return Value < cCondValue
      Case "<>"
        Return Value <> cCondValue
      Case ">=", "=>"
        Return Value >= cCondValue
      Case "<=", "=<"
        Return Value <= cCondValue
    End Select

  End Function

  ''' <summary>
  ''' Returns "/" when Path contains any forward slash, otherwise "\", which includes an empty path.
  ''' </summary>
  Function GetFolderSeparator(ByVal Path As String) As Char
    If InStr(Path, "/") > 0 Then Return "/" Else Return "\"
  End Function
End Module
