' Puts a drop-down button on the group fields that have a list definition and opens a popup of
' static lists chosen by another field's value. It also holds helpers for file paths, an online
' update check, classifying a typed registration code, a trace log and a serial-file licence
' check. DisplayGroupDDList loads the definitions once into the shared GroupListsManager, finds
' each target field's control and wires its combo-box button to GroupButton_Click. The click
' handler finds the pick-list control, reads the reference field, maps its value to list names and
' opens frmDD under the control. The update class queries on construction, and the trace log
' writes its header when tracing is first turned on.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
#Region "clsGroupTreeList"
Friend Module modGroupTreatList
    ''' <summary>
    ''' Holds the one open popup; each click disposes the previous popup before it creates a new
    ''' one.
    ''' </summary>
    Private dd As frmDD
    ''' <summary>
    ''' Matches the Win32 RECT layout so GetWindowRect can fill it with screen coordinates; only
    ''' Left and Top are read.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer
    ''' <summary>
    ''' The manager and the group view wrapper are created only when missing and are then reused on
    ''' later calls. If loading returns Nothing, no button is wired. A missing descriptor or control
    ''' for one list is logged, and the loop moves on to the next list.
    ''' </summary>
    Public Sub DisplayGroupDDList()
        If GroupListsManager Is Nothing Then GroupListsManager = LoadSaveSettings.LoadLists(sGroupListFile)
        If GroupListsManager Is Nothing Then Exit Sub
        If gv Is Nothing Then gv = New Fenmelix.UI.clsGroupView(ACTAPPL)
        Dim i As Integer
        Dim lists() As clsList = GroupListsManager.GetLists
        Dim ctrlTarget As Object
        Dim gFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor
        If Not (lists Is Nothing) Then
            For i = 0 To lists.GetUpperBound(0)
                gFieldDescriptor = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(lists(i).TargetField)
                ' Short-circuits so GetGroupControl is never called with a Nothing descriptor.
                ctrlTarget = If(gFieldDescriptor Is Nothing, Nothing, GetGroupControl(gv, gFieldDescriptor))
                If Not ctrlTarget Is Nothing Then
                    ShowGroupDDButton(ctrlTarget, gFieldDescriptor.Name, lists(i).IsActivated)
                Else
                    ErrorLog.Write("Unable to get ctrlTarget for " & lists(i).TargetField)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only the direct children of ctrl and their descendants are searched, and the first combo-box
    ''' button found is used. Removing the handler before adding it keeps repeated calls to
    ''' DisplayGroupDDList from attaching GroupButton_Click twice. The log line is reached only when
    ''' no child holds a button.
    ''' </summary>
    Private Sub ShowGroupDDButton(ByVal ctrl As Control, ByVal fieldname As String, ByVal bShow As Boolean)
        Dim i As Integer
        Dim ddButton As Control
        For i = 0 To ctrl.Controls.Count - 1
            ddButton = GetDDButton(ctrl.Controls(i))
            If Not ddButton Is Nothing Then
                ddButton.Visible = bShow
                RemoveHandler ddButton.Click, AddressOf GroupButton_Click
                AddHandler ddButton.Click, AddressOf GroupButton_Click
                Exit Sub
            End If
        Next
        ErrorLog.Write("Unable to find DD Button for " & fieldname & ".")
    End Sub
    ''' <summary>
    ''' Walks from the clicked button up to its pick-list control and gets that field's list
    ''' definition by name. It reads the reference field's value, from its layout control when one
    ''' exists and otherwise from the current group. It then maps that value to static list names,
    ''' falling back to DefaultList when it is not empty. If names are found the popup opens;
    ''' otherwise a warning names the value that had no list.
    ''' </summary>
    Private Sub GroupButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fieldDescr As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim mvField As Act.Framework.ComponentModel.DBFieldDescriptor
        Dim mvctrl As Object
        ' sender is typed Object, so Parent is resolved late at run time; the popup is aligned
        ' under this control.
        Dim parentForm As Control = sender.parent
        mvctrl = GetMasterGroupControl(sender)
        Try
            ' If this late-bound read fails, mvField stays Nothing and slistnames stays Nothing,
            ' so the click ends in the warning branch.
            mvField = mvctrl.GroupFieldDescriptor
        Catch ex As Exception
            ErrorLog.Write("Cannot get GroupFieldDescriptor of Master control")
        End Try
        Dim li As clsList
        Dim slists() As clsStaticList
        Dim slistnames() As String
        Dim referenceValue As String
        If Not mvField Is Nothing Then
            li = GroupListsManager.GetList(mvField.Name)
            If Not li Is Nothing Then
                Try
                    fieldDescr = ACTAPPL.ActFramework.Groups.GetGroupFieldDescriptor(li.ReferenceField, True)
                Catch ex As Exception
                    ErrorLog.Write("Unable to get reference field descriptor in GroupButton_Click")
                End Try
                If Not (fieldDescr Is Nothing) Then
                    Dim fieldControl As Monitor.ACTFieldControl
                    ' If the layout lookup throws, fieldControl stays Nothing and the next step
                    ' reads the value stored on the current group instead.
                    Try
                        fieldControl = Monitor.LayoutFieldManager.GetControl(fieldDescr)
                        If Not (fieldControl Is Nothing) Then referenceValue = fieldControl.Value
                    Catch ex As Exception
                    End Try
                    If fieldControl Is Nothing Then referenceValue = fieldDescr.GetValue(ACTAPPL.ApplicationState.CurrentGroup)
                    slistnames = li.GetListNames(referenceValue)
                    If slistnames Is Nothing Then
                        ' Example: if the reference value "North" maps to no list and DefaultList
                        ' is "General", slistnames becomes a one-item array holding "General".
                        If Not (li.DefaultList = String.Empty) Then
                            ReDim slistnames(0)
                            slistnames(0) = li.DefaultList
                        End If
                    End If
                    If Not (slistnames Is Nothing) Then
                        slists = StaticListsManager.GetStaticLists(slistnames)
                    End If
                Else
                    ErrorLog.Write("GroupFieldDescriptor of Ref field is nothing")
                End If
            End If
        Else
            ErrorLog.Write("GroupFieldDescriptor of Master control is nothing")
        End If
        If Not (slistnames Is Nothing) Then
            Dim pos As RECT
            ' Example: a control at screen position (100, 200) with height 20 and width 150 gives
            ' a popup at (100, 220), 150 wide, directly below it.
            GetWindowRect(parentForm.Handle, pos)
            If Not dd Is Nothing Then dd.Dispose()
            dd = New frmDD(mvField, parentForm, slists, pos.Left, pos.Top + parentForm.Height, parentForm.Width)
            dd.TopMost = True
            dd.Show()
        Else
            ' fieldDescr is Nothing when the master or reference descriptor could not be resolved,
            ' so DisplayName throws and the generic message in the Catch is shown.
            Try
                If referenceValue = String.Empty Then
                    MessageBox.Show("There is no Advanced Dropdown List specified when field '" & fieldDescr.DisplayName & "' is blank (see Default Static List).", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show("There is no Advanced Dropdown List specified when field '" & fieldDescr.DisplayName & "' has a value of '" & referenceValue & "'", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Catch ex As Exception
                MessageBox.Show("There is no Advanced Dropdown List specified for this value of the reference field", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Checks the top panel first and then each user tab in order, returning the first control that
    ''' lays out the field. It returns Nothing when the top panel is missing or no tab has the
    ''' field.
    ''' </summary>
    Private Function GetGroupControl(ByVal gv As Fenmelix.UI.clsGroupView, ByVal f As Act.Framework.Groups.GroupFieldDescriptor) As Object
        Dim tmpObject As Object
        Dim result As Object
        Dim i As Integer
        Dim topPanel As Fenmelix.UI.clsGroupsTopPanel
        topPanel = gv.TopPanel
        If topPanel Is Nothing Then Exit Function
        tmpObject = topPanel.LayoutControl(f)
        If Not (tmpObject Is Nothing) Then
            result = tmpObject
        Else
            For i = 0 To gv.UsersTab.GetUpperBound(0)
                tmpObject = gv.UsersTab(i).LayoutControl(f)
                If Not (tmpObject Is Nothing) Then
                    result = tmpObject
                    Exit For
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Depth-first search by run-time type name, with ctrl itself checked first; returns the first
    ''' button found or Nothing.
    ''' </summary>
    Private Function GetDDButton(ByVal ctrl As Control) As Control
        Dim tmp As Object
        Dim result As Control
        Dim i As Integer
        If ctrl.GetType.ToString = "Act.Shared.Windows.Forms.ThemedComboBoxButton" Then
            result = ctrl
        Else
            For i = 0 To ctrl.Controls.Count - 1
                tmp = GetDDButton(ctrl.Controls(i))
                If Not (tmp Is Nothing) Then
                    result = tmp
                    Exit For
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' The button sits one to three levels below the pick-list control; this returns the nearest
    ''' such ancestor, or Nothing if none of the three levels matches.
    ''' </summary>
    Private Function GetMasterGroupControl(ByVal ctrl As Control) As Object
        Dim result As Object
        If ctrl.Parent.GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
            result = ctrl.Parent
        ElseIf ctrl.Parent.Parent.GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
            result = ctrl.Parent.Parent
        ElseIf ctrl.Parent.Parent.Parent.GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
            result = ctrl.Parent.Parent.Parent
        End If
        Return result
    End Function
End Module
#End Region
#Region "File Info Management"
''' <summary>
''' Wraps a FileInfo and adds the bare name without folder or extension, plus drive-letter helpers.
''' </summary>
Public Class FileInfoExt
    Private m_fFile As FileInfo
    Sub New(ByVal File As String)
        m_fFile = New FileInfo(File)
    End Sub

    Public ReadOnly Property CoreFileName() As String
        Get
            ' Example: "C:\data\lists.xml" becomes "\lists.xml" once the folder is removed, then
            ' "\lists" once the extension is removed, and the separator step leaves "lists". Each
            ' Replace removes every occurrence, not only the last one.
            Dim sName As String = m_fFile.FullName.Replace(m_fFile.DirectoryName, "")
            If m_fFile.Extension <> "" Then sName = sName.Replace(m_fFile.Extension, "")
            Return sName.Replace(GetFolderSeparator(m_fFile.DirectoryName), "")
        End Get
    End Property
    Public Sub Delete()
        m_fFile.Delete()
    End Sub
    Public ReadOnly Property Exists() As Boolean
        Get
            Return m_fFile.Exists
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_fFile.Name
        End Get
    End Property
    ''' <summary>
    ''' The bracketed name lets a property be called ToString; it returns CoreFileName.
    ''' </summary>
    Public ReadOnly Property [ToString]() As String
        Get
            Return CoreFileName
        End Get
    End Property
    Public ReadOnly Property Extension() As String
        Get
            Return m_fFile.Extension
        End Get
    End Property
    Public ReadOnly Property Fullname() As String
        Get
            Return m_fFile.FullName
        End Get
    End Property

    Public ReadOnly Property DirectoryName() As String
        Get
            Return m_fFile.DirectoryName
        End Get
    End Property
    ''' <summary>
    ''' Returns the first character when the path has a colon, for example "C" for "C:\data\x.txt";
    ''' otherwise it returns Nothing.
    ''' </summary>
    Public ReadOnly Property GetDriveLetter() As String
        Get
            If (m_fFile.FullName.IndexOf(":") > -1) Then
                Return m_fFile.FullName.Substring(0, 1)
            Else
            End If
        End Get
    End Property
    ''' <summary>
    ''' Drops the first two characters when a colon is present, for example "C:\data\x.txt" becomes
    ''' "\data\x.txt".
    ''' </summary>
    Public ReadOnly Property FullNameWithoutDriveLetter() As String
        Get
            If (m_fFile.FullName.IndexOf(":") > -1) Then
                Return m_fFile.FullName.Substring(2)
            Else
                Return m_fFile.FullName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Forward slash if the path has one anywhere, otherwise backslash.
    ''' </summary>
    Public Function GetFolderSeparator(ByVal Path As String) As Char
        If InStr(Path, "/") > 0 Then
            Return "/"
        Else
            Return "\"
        End If
    End Function
End Class
#End Region
#Region "clsUpdate"
''' <summary>
''' Asks the update service for the newest release of an add-on once, in the constructor; callers
''' then only read the stored results.
''' </summary>
Public Class clsUpdate
    ''' <summary>
    ''' Base query address; the add-on code and host version are added as query parameters.
    ''' </summary>
    Private urlbase As String = "http://updates.addon-vendor.example/getaddoninfo.php?"
    Public Enum UpdateStatus
        UpToDate
        Obsolete
        NotFoundError
        NotConnectedError
    End Enum
    Private Content As String
    Private Key As RegistryKey
    Private _curVersion As String
    Private _code As String
    Private _actVersion As String
    Private _UpdateStatus As UpdateStatus
    Private _downloadURL As String
    Private _NewestVersion As String
    Sub New(ByVal Code As String, ByVal ACTVersion As String, ByVal CurrentVersion As String)
        _code = Code
        _actVersion = ACTVersion
        _curVersion = CurrentVersion
        ' The constructor blocks on the web request. GetStatus fills the newest-version and
        ' download-link fields through its ByRef parameters.
        _UpdateStatus = GetStatus(_NewestVersion, _downloadURL)
    End Sub

    ''' <summary>
    ''' An HTTP 404 maps to NotFoundError and any other request failure to NotConnectedError; both
    ''' leave the ByRef outputs unset. Otherwise the first Version and Link elements are taken from
    ''' the body with non-greedy patterns.
    ''' </summary>
    Private Function GetStatus(ByRef NewestVersion As String, ByRef downloadURL As String) As UpdateStatus
        Dim reg As Regex
        Dim Match As Match
        Dim pattern As String

        Dim sn As System.IO.StreamReader
        Dim strURL As String = urlbase & "CODE=" & _code & "&" & "ACT=" & _actVersion

        Dim request As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create(strURL), System.Net.HttpWebRequest)
        Dim response As System.Net.WebResponse
        Try
            response = request.GetResponse
        Catch err As Exception
            If TypeOf err Is System.Net.WebException AndAlso TypeOf CType(err, System.Net.WebException).Response Is System.Net.HttpWebResponse AndAlso CType(CType(err, System.Net.WebException).Response, System.Net.HttpWebResponse).StatusCode = System.Net.HttpStatusCode.NotFound Then
                Return UpdateStatus.NotFoundError
            Else
                Return UpdateStatus.NotConnectedError
            End If
        End Try
        sn = New IO.StreamReader(response.GetResponseStream)
        Content = sn.ReadToEnd
        sn.Close()
        pattern = "<Version>(?<match>.*?)</Version>"
        reg = New Regex(pattern)
        Match = reg.Match(Content)
        If Match.Success() Then
            NewestVersion = Match.Groups("match").Value

        End If
        pattern = "<Link>(?<match>.*?)</Link>"
        reg = New Regex(pattern)
        Match = reg.Match(Content)
        If Match.Success() Then
            downloadURL = Match.Groups("match").Value
        End If
        Dim newest As Version = Nothing, current As Version = Nothing
        ' When both strings parse as System.Version, "1.10" counts as newer than "1.9". Otherwise
        ' plain string comparison is used, where "1.10" sorts before "1.9". A missing Version
        ' element leaves NewestVersion Nothing, which VB compares as an empty string, giving
        ' UpToDate.
        If If(Version.TryParse(NewestVersion, newest) AndAlso Version.TryParse(_curVersion, current), newest > current, NewestVersion > _curVersion) Then
            Return UpdateStatus.Obsolete
        Else
            Return UpdateStatus.UpToDate
        End If
    End Function

    Public ReadOnly Property GetUpdateStatus() As UpdateStatus
        Get
            Return _UpdateStatus
        End Get
    End Property
    Public ReadOnly Property DownloadURL() As String
        Get
            Return _downloadURL
        End Get
    End Property
    Public ReadOnly Property MostRecentVersion() As String
        Get
            Return _NewestVersion
        End Get
    End Property
End Class
#End Region
#Region "clsTypedRegCode"
''' <summary>
''' Decides whether a typed code is a numeric serial or a four-part hyphenated transaction code, and
''' opens the online registration page for the latter.
''' </summary>
Public Class clsTypedRegCode
    Private _TypedNumber As String
    Private _SoftwareCode As String
    Private _AppName As String
    Private _Username As String

    Public Enum TypedNumberStatus
        LooksSerial
        TransactionCode
        InvalidTransactionCode
    End Enum

    Sub New(ByVal SoftwareCode As String, ByVal AppName As String, ByVal TypedNumber As String, ByVal Username As String)
        _SoftwareCode = SoftwareCode
        _TypedNumber = TypedNumber
        _AppName = AppName
        ' Spaces become plus signs so the name can be placed in the registration query string.
        _Username = Username.Replace(" ", "+")
    End Sub
    ''' <summary>
    ''' A numeric entry counts as a serial. Otherwise it must contain exactly three hyphens. The
    ''' first segment is checked against the comma-separated software codes. On an exact match,
    ''' _AppName becomes the matching entry of the comma-separated names. Example: codes
    ''' "AB12,CD34", names "One,Two" and typed "CD34-x-y-z" give TransactionCode and "Two". Failing
    ''' that, the segment appearing anywhere in the code string also counts, and the name is left
    ''' unchanged.
    ''' </summary>
    Public Function GetTypedNumberStatus() As TypedNumberStatus
        If IsNumeric(_TypedNumber) Then
            Return TypedNumberStatus.LooksSerial
        End If
        Dim tempstring As String = _TypedNumber.Replace("-", "")
        If tempstring.Length + 3 = _TypedNumber.Length Then
            Dim fourCharArray() As String = _TypedNumber.Split("-")
            Dim tcode() As String = _SoftwareCode.Split(",")
            Dim tName() As String = _AppName.Split(",")
            Dim i As Integer
            For i = 0 To tcode.GetUpperBound(0)
                If fourCharArray(0) = tcode(i) Then
                    _AppName = tName(i)
                    Return TypedNumberStatus.TransactionCode
                End If
            Next
            If _SoftwareCode.IndexOf(fourCharArray(0)) > -1 Then Return TypedNumberStatus.TransactionCode
        End If
        Return TypedNumberStatus.InvalidTransactionCode
    End Function
    Public Sub GoToRegPage()
        ' Uses four hyphen segments, which a prior TransactionCode result guarantees. The address
        ' is opened with the shell's default handler.
        If MessageBox.Show("The code you entered is a transaction code. You need to register online to get your final unlock code/serial number. Do you want to register now?", _AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = MsgBoxResult.Yes Then
            Dim fourCharArray() As String = _TypedNumber.Split("-")
            Dim URL As String = "http://register.addon-vendor.example/addons/register.php?username=" & _Username & "&code1=" & fourCharArray(0) & "&code2=" & fourCharArray(1) & "&code3=" & fourCharArray(2) & "&code4=" & fourCharArray(3)
            System.Diagnostics.Process.Start(URL)
        End If
    End Sub

End Class
#End Region
#Region "clsTraceLog"
''' <summary>
''' Writes timestamped lines to a file only while tracing is on, starting with a header of
''' environment details.
''' </summary>
Public Class clsTraceLog
    Private _sw As StreamWriter
    Private _TracingOn As Boolean
    Private _ACTAPP As Act.UI.ActApplication
    Private _FileName As String

    Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal FileName As String)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = False
    End Sub
    Sub New(ByVal ACTAPP As Act.UI.ActApplication, ByVal FileName As String, ByVal TracingOn As Boolean)
        _ACTAPP = ACTAPP
        _FileName = FileName
        _TracingOn = TracingOn
        ' With tracing on, this constructor creates the file and writes the header at once.
        If TracingOn Then InitializeLogFile()
    End Sub

    ''' <summary>
    ''' CreateText overwrites any existing file. Write can emit the header because both callers set
    ''' _TracingOn to true first. Errors are swallowed, so _sw may stay Nothing and later writes
    ''' fail silently.
    ''' </summary>
    Private Sub InitializeLogFile()
        Try
            _sw = IO.File.CreateText(_FileName)
            Write("Database: " & _ACTAPP.PADFileToOpen)
            Write("Current User: " & _ACTAPP.ActFramework.CurrentUser.UserLogOn)
            Write("ACT Version: " & GetInfoFromACTReg("Act7Updater", "LastAppliedUpdateVersion"))
            Write("ACT Path: " & GetInfoFromACTReg("Install", "InstallPath"))
            Write("Product: " & GetInfoFromACTReg("Install", "ProductID"))
            Write("Product type: " & GetInfoFromACTReg("Install", "Type"))
            Write("Language: " & GetInfoFromACTReg("Install", "Language"))
            _sw.WriteLine("-------------------------------------")
            _sw.Flush()
        Catch ex As Exception
        End Try

    End Sub

    Public Property TracingOn() As Boolean
        Get
            Return _TracingOn
        End Get
        Set(ByVal Value As Boolean)
            _TracingOn = Value
            ' Only the first enable creates the file; turning tracing off and on again keeps the
            ' same writer and writes no new header.
            If Value AndAlso _sw Is Nothing Then InitializeLogFile()
        End Set
    End Property
    Public Sub Write(ByVal Text As String)
        If TracingOn Then
            Try
                ' Flushing after every line keeps the file current if the process ends without
                ' closing the writer.
                _sw.WriteLine("(" & Now & "): " & Text)
                _sw.Flush()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the machine hive first and the current-user hive only when that gives an empty result.
    ''' It returns Nothing if both are missing or any error occurs; the function name serves as the
    ''' result variable.
    ''' </summary>
    Private Function GetInfoFromACTReg(ByVal KeyName As String, ByVal ValueName As String) As String
        Try
            Dim tempkey As RegistryKey
            tempkey = Registry.LocalMachine.OpenSubKey("Software\ACT\" & KeyName)
            If tempkey IsNot Nothing Then
                GetInfoFromACTReg = tempkey.GetValue(ValueName)
                tempkey.Close()
            End If
            If GetInfoFromACTReg = "" Then
                tempkey = Registry.CurrentUser.OpenSubKey("Software\ACT\" & KeyName)
                If tempkey IsNot Nothing Then
                    GetInfoFromACTReg = tempkey.GetValue(ValueName)
                    tempkey.Close()
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

End Class
#End Region
Public Class clsRegBySerialNumber
    Public Shared sPath As String = cAppPath & "\Serial.dat"
    ''' <summary>
    ''' Only checks that the serial file exists, not what it contains.
    ''' </summary>
    Public Shared Function isRegBySerial() As Boolean
        Dim fs As New FileInfoExt(sPath)
        Try
            If Not fs Is Nothing Then Return fs.Exists
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each line is decrypted, and a match needs the text from the seventh character on,
    ''' lowercased, to equal the app name followed by the host licence serial. Example: name "Lists"
    ''' and serial "ABC" need that tail to be "listsabc". Reading stops at the first match.
    ''' </summary>
    Public Shared Function Registered() As Boolean
        ' Typed Object so the licence manager member is resolved late at run time.
        Dim app As Object = ACTAPPL
        Dim serialNumber As String = app.ActFramework.LicenseManager.SerialNumber
        Dim strFile As String = sPath
        Dim bReturn As Boolean = False
        Dim licFile As New FileInfoExt(strFile)
        If licFile.Exists Then
            Dim tempLine As String
            Dim sr As StreamReader = File.OpenText(strFile)
            tempLine = sr.ReadLine()
            Do Until tempLine Is Nothing
                Dim cryptText As String = Crypto.DecryptString(tempLine)
                bReturn = (Mid(cryptText.ToLower, 7) = cAppName.ToLower & serialNumber.ToLower)
                If bReturn Then Exit Do
                tempLine = sr.ReadLine()
            Loop
            sr.Close()
            Return bReturn
        Else
            Return False
        End If

    End Function
End Class
