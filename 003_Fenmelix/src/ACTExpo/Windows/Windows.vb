' Gathers unrelated helpers in one module: native Windows calls for finding, reading and
' reordering windows and for pausing control repainting, plus managed helpers for temp files, date
' checks, string cleanup, color shading, file permissions and web access. Several public members
' are raw Declare statements that the wrappers below also use, such as GetWindow and GetWindowText
' inside FindWindowLike and SetWindowPos inside the two SetACTWindow methods. State is kept in the
' counter i, which FindWindowLike shares across its recursive calls, and in two public fields
' filled from the current environment and culture when the module initializes. FreezeControl and
' UnfreezeControl work as a pair, since only the second one turns drawing back on.
Namespace ACTExpo.Windows
Public Module Windows

    ''' <summary>
    ''' Auto picks the character set and the title lands in a StringBuilder; the GetWindowText
    ''' declared further down is an ANSI overload that fills a preallocated String, and overload
    ''' resolution picks between the two by argument types.
    ''' </summary>
    Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer

    Private hwnd As Integer
    ''' <summary>
    ''' Insert-after values for SetWindowPos: -1 places a window in the topmost band above all
    ''' non-topmost windows, and -2 moves it back out of that band.
    ''' </summary>
    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_NOTOPMOST As Integer = -2
    ''' <summary>
    ''' Combined, these flags make SetWindowPos ignore the x, y, cx and cy arguments, so only the
    ''' z-order changes.
    ''' </summary>
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOSIZE As Integer = &H1
    ''' <summary>
    ''' WM_SETREDRAW turns a window's repainting off when wParam is zero and back on when wParam is
    ''' nonzero.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB

    Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer

    Declare Function GetForegroundWindow Lib "user32" () As Integer

    Public Function GetTopWindowText() As String
        ' GetWindowText is told the buffer's 256-character capacity, so a longer title comes back
        ' cut short; the result is then trimmed of surrounding spaces.
        Dim txtBuffer As New System.Text.StringBuilder(256)
        GetWindowText(GetForegroundWindow, txtBuffer, txtBuffer.Capacity) 'get text of the top window on the screen
        Return Trim(txtBuffer.ToString)
    End Function

    Private Declare Function SetWindowPos Lib "user32" _
Alias "SetWindowPos" (ByVal hwnd As Integer, _
ByVal hWndInsertAfter As Integer, ByVal x As Integer, _
ByVal y As Integer, ByVal cx As Integer, _
ByVal cy As Integer, ByVal wFlags As Integer) As Integer


    Private Declare Auto Function FindExecutable Lib "shell32.dll" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As System.Text.StringBuilder) As Integer


    'Generic Type Signature for SendMessage for various Forms
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function GetWindowText Lib "user32" Alias _
       "GetWindowTextA" (ByVal hwnd As Integer, ByVal _
       lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetDesktopWindow Lib _
       "user32" () As Integer

    'Constants
    Public Const GW_HWNDFIRST As Integer = 0
    Public Const GW_HWNDLAST As Integer = 1
    Public Const GW_HWNDNEXT As Integer = 2
    Public Const GW_HWNDPREV As Integer = 3
    Public Const GW_OWNER As Integer = 4
    ''' <summary>
    ''' GetWindow with GW_CHILD returns a window's first child and with GW_HWNDNEXT the next
    ''' sibling, which is how FindWindowLike walks the window tree.
    ''' </summary>
    Public Const GW_CHILD As Integer = 5

    ''' <summary>
    ''' ANSI form that fills a preallocated String and takes the buffer size by reference; the
    ''' parameterless GetUserName below wraps it.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" _
      (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    ''' <summary>
    ''' Returns Nothing both when the source does not exist and when the copy throws, otherwise the
    ''' path of the temp file holding the copy; GetTempFileName has already created that file empty,
    ''' so overwrite True is what lets Copy succeed.
    ''' </summary>
    Public Function CopyFileToTempFile(ByVal FileToCopy As String) As String
        Dim tempFile As String = Nothing
        If IO.File.Exists(FileToCopy) Then
            tempFile = IO.Path.GetTempFileName
            Try
                IO.File.Copy(FileToCopy, tempFile, True)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return tempFile
    End Function

    ''' <summary>
    ''' Takes the current thread's culture patterns and tries them one at a time with an exact
    ''' parse, returning True at the first match; the order only decides which pattern is tried
    ''' first, not the outcome. d is converted to String at each call, and an exception there is
    ''' caught and gives False, as does a value that fits none of the patterns.
    ''' </summary>
    Public Function isDate(ByVal d) As Boolean
        Dim s As String = d.ToString
        Dim provider As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Dim format As System.Globalization.DateTimeFormatInfo = provider.DateTimeFormat
        Dim shortDatePattern As String = format.ShortDatePattern
        Dim longDatePattern As String = format.LongDatePattern
        Dim shortTimePattern As String = format.ShortTimePattern
        Dim longTimePattern As String = format.LongTimePattern
        Dim fullDateTimePattern As String = format.FullDateTimePattern
        Dim sortableDateTimePattern As String = format.SortableDateTimePattern
        Dim universalSortableDateTimePattern As String = format.UniversalSortableDateTimePattern

        Try
            If _IsDate(d, shortDatePattern, provider) Then Return True
            If _IsDate(d, shortDatePattern + " " + longTimePattern, provider) Then Return True
            If _IsDate(d, shortDatePattern + " " + shortTimePattern, provider) Then Return True

            If _IsDate(d, longDatePattern, provider) Then Return True

            If _IsDate(d, shortTimePattern, provider) Then Return True
            If _IsDate(d, longTimePattern, provider) Then Return True

            If _IsDate(d, fullDateTimePattern, provider) Then Return True
            If _IsDate(d, sortableDateTimePattern, provider) Then Return True
            If _IsDate(d, universalSortableDateTimePattern, provider) Then Return True

        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' ParseExact throws when the text does not fit the pattern exactly; that exception becomes
    ''' False, and the parsed value itself is discarded.
    ''' </summary>
    Private Function _IsDate(ByVal d As String, ByVal pattern As String, ByVal culture As System.Globalization.CultureInfo)

        Try
            Dim result As DateTime = DateTime.ParseExact(d, pattern, culture)
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Depth counter shared by every FindWindowLike call: zero marks the start of a new search, it
    ''' rises on each nested call and falls when a call ends without a match, and a match resets it
    ''' to zero.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Walks the window tree depth-first from hWndStart, or from the desktop when 0 is passed to
    ''' the outermost call, and returns the first window whose title matches the Like pattern
    ''' WindowText, or 0 when none does. A window's children are searched before its own title is
    ''' tested, so a matching descendant wins over a matching parent. Example: the pattern "Report*"
    ''' returns the first window whose title starts with Report.
    ''' </summary>
    Public Function FindWindowLike(ByVal hWndStart As Integer, _
       ByVal WindowText As String) As Integer

        Dim hwndTemp As Long
        Dim sTemp As String
        Dim nRet As Integer

        ' The desktop is substituted only while i is zero, so a 0 handle seen inside the recursion
        ' is never replaced.
        If i = 0 Then  'If it's the first time through the loop...
            If hWndStart = 0 Then 'If hWndStart wasn't specified, start with the Desktop window
                hWndStart = GetDesktopWindow()
            End If
        End If
        i = i + 1

        hwndTemp = GetWindow(hWndStart, GW_CHILD)
        Do While hwndTemp <> 0
            'Search children.
            'Recursive call to discover any children.
            nRet = FindWindowLike(hwndTemp, WindowText)
            ' A nonzero result from the nested call is a match found deeper; it is passed straight
            ' up without testing the remaining siblings.
            If nRet <> 0 Then
                Return nRet
            End If
            ' The 255-space String is the ANSI buffer; GetWindowText returns how many characters
            ' it copied and Left keeps only those, so a window without a title yields an empty
            ' string.
            sTemp = Space(255)
            'Get the window's title.
            nRet = GetWindowText(hwndTemp, sTemp, 255)
            'Only get nRet characters.
            sTemp = Left(sTemp, nRet)
            'Is this supposed to be the one?
            If sTemp Like WindowText Then
                ' Resetting i lets the next search start from the desktop again; the enclosing
                ' calls then return this handle through the nRet check without changing i.
                i = 0
                'Yes, we're done (possibly several levels of recursion ago)...
                FindWindowLike = hwndTemp
                Exit Function
            End If
            'Get the next window.
            hwndTemp = GetWindow(hwndTemp, GW_HWNDNEXT)
        Loop
        ' Reaching here means nothing under hWndStart matched, so the result stays 0, and undoing
        ' the increment brings i back to zero once the outermost call ends.
        i = i - 1
    End Function

    ''' <summary>
    ''' Writes Data and a line break to a new file in the temp folder and returns its path.
    ''' GetTempFileName has already created the file empty, so Append mode and the seek to the end
    ''' both start writing at position zero; closing the writer also closes the FileStream.
    ''' </summary>
    Function WriteToTempFile(ByVal Data As String) As String
        Dim TempFileName As String = System.IO.Path.GetTempFileName

        Dim fs As New System.IO.FileStream(TempFileName, IO.FileMode.Append, IO.FileAccess.Write)
        Dim tw As New System.IO.StreamWriter(fs)
        tw.BaseStream.Seek(0, IO.SeekOrigin.End)
        tw.WriteLine(Data)
        tw.Flush()
        tw.Close()
        Return TempFileName
    End Function

    ''' <summary>
    ''' Hands the native call a 50-character buffer, which it fills with the name followed by a null
    ''' character; the text before the first null is returned.
    ''' </summary>
    Function GetUserName() As String
        Dim strBuf As New String(" ", 50)
        Dim strBufSize As Integer = 50
        Dim lngRet As Integer = GetUserName(strBuf, strBufSize)
        Return strBuf.Substring(0, strBuf.IndexOf(ControlChars.NullChar))
    End Function


    ''' <summary>
    ''' In VB the = comparison treats Nothing as equal to String.Empty, so Nothing and empty input
    ''' both come back unchanged. Example: ("abcdef", 3) gives "abc", while ("ab", 3) gives "ab".
    ''' </summary>
    Public Function Truncate(ByVal str As String, ByVal maxLength As Integer) As String
        Dim returnStr As String = str
        If returnStr = String.Empty Then Return returnStr
        If returnStr.Length > maxLength Then returnStr = _
           returnStr.Substring(0, maxLength)
        Return returnStr
    End Function

    ''' <summary>
    ''' Returns the path of the program associated with FileName, or on failure text such as "Error:
    ''' (2)" carrying the native code, so callers have to tell the two apart by content; the empty
    ''' string is passed as the folder argument.
    ''' </summary>
    Function FindExecutableToRunFile(ByVal FileName As String) As String
        Const MAX_PATH As Integer = 1024
        Dim sb As New Text.StringBuilder(MAX_PATH)
        Dim intRet As Integer = 0
        Dim StrDirectory As String = String.Empty

        intRet = FindExecutable(FileName, StrDirectory, sb)

        'FindExecutable returns an integer greater than 32 if successful. 
        'Otherwise it returns an error code
        If intRet > 32 Then
            Return sb.ToString
        Else
            Return String.Format("Error: ({0})", intRet)
        End If
    End Function

    ''' <summary>
    ''' Stops the control from repainting until UnfreezeControl is called on it, so changes made in
    ''' between are not shown.
    ''' </summary>
    Public Sub FreezeControl(ByVal ctrl As System.Windows.Forms.Control)
        SendMessage(ctrl.Handle, WM_SETREDRAW, System.IntPtr.Zero, System.IntPtr.Zero)
    End Sub
    Public Sub UnfreezeControl(ByVal ctrl As System.Windows.Forms.Control)
        ' -1 is a nonzero wParam, which turns drawing back on; since nothing was painted while
        ' frozen, the control and its parent are then refreshed to show their current state.
        SendMessage(ctrl.Handle, WM_SETREDRAW, New IntPtr(-1), System.IntPtr.Zero)
        ctrl.Refresh()
        If ctrl.Parent IsNot Nothing Then ctrl.Parent.Refresh()
    End Sub
    '
    ' Summary:
    '     This Method creates lighter or darker variants of a Color. 
    '
    ' Parameters:
    '   color:
    '     Base Color
    '
    '   correctionFactor:
    '     The brightness correction factor. Must be between -1 and 1. 
    '     Negative values produce darker colors.
    '
    ' Returns:
    '     A new Color.
    Public Function ChangeColorBrightness(ByVal color As System.Drawing.Color, ByVal correctionFactor As Single) As System.Drawing.Color
        ' Examples with R = 100: factor -0.5 becomes 0.5 and gives 50, while factor 0.5 gives (255
        ' - 100) * 0.5 + 100 = 177.5, which CInt rounds to even, 178. Factor -1 gives 0 and factor
        ' 1 gives 255 on every channel, and alpha is kept; a factor beyond the -1 to 1 range can
        ' push a channel outside 0 to 255, which FromArgb rejects with an exception.
        Dim red As Single = CSng(color.R)
        Dim green As Single = CSng(color.G)
        Dim blue As Single = CSng(color.B)
        If (correctionFactor < 0) Then
            correctionFactor = 1 + correctionFactor
            red = red * correctionFactor
            green = green * correctionFactor
            blue = blue * correctionFactor
        Else
            red = (255 - red) * correctionFactor + red
            green = (255 - green) * correctionFactor + green
            blue = (255 - blue) * correctionFactor + blue
        End If
        Return System.Drawing.Color.FromArgb(color.A, CInt(red), CInt(green), CInt(blue))
    End Function

    ''' <summary>
    ''' Repairs four accented letters whose UTF-8 bytes were read as single-byte text, each
    ''' appearing as Ã followed by a second character; for à that second character is the no-break
    ''' space, written as ChrW(&amp;HA0) so it cannot be lost from the source. Any other such
    ''' sequence is left as it is.
    ''' </summary>
    Public Function ConvertIsoToUnicode(ByVal text As String) As String
        Dim str As String = text
        str = str.Replace("Ã©", "é").Replace("Ã¨", "è").Replace("Ãª", "ê")
        str = str.Replace("Ã" & ChrW(&HA0), "à")
        Return str
    End Function

    ''' <summary>
    ''' True only when a read stream to the fixed web address opens; any exception, whether from
    ''' name lookup, timeout or an error status, gives False. Nothing is read, and Using closes the
    ''' stream and client at once.
    ''' </summary>
    Public Function IsInternetConnectionUp() As Boolean
        Try
            Using client = New System.Net.WebClient(), stream = client.OpenRead("http://google.com/generate_204")
                Return True
            End Using
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Probes by creating a randomly named file with a one-byte buffer and DeleteOnClose, so
    ''' leaving the Using block removes it again; any exception, such as a missing folder or denied
    ''' access, gives False.
    ''' </summary>
    Public Function HasWriteAccess(ByVal folder As String) As Boolean
        Try
            Using fs = IO.File.Create(
          IO.Path.Combine(folder, IO.Path.GetRandomFileName()),
          1,
          IO.FileOptions.DeleteOnClose)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Filled when the module initializes; as a public field it can be overwritten by any caller.
    ''' </summary>
    Public AllUsersApplicationDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

    ''' <summary>
    ''' Retourne le séparateur de dossier utilisé dans un chemin.
    ''' </summary>
    ''' <param name="Path">Chemin à analyser.</param>
    Function GetFolderSeparator(ByVal Path As String) As Char
        ' Example: "C:/data/x.txt" gives / and "C:\data\x.txt" gives \; a path with no separator
        ' at all also gives \.
        Dim PosBackSlash As Integer
        PosBackSlash = InStr(Path, "/")
        If PosBackSlash > 0 Then Return CChar("/") Else Return CChar("\")
    End Function

    ''' <summary>
    ''' Downloads the picture at a web address; Nothing when it can't be had, with the reason in Err.
    ''' </summary>
    Public Function GetImageFromURL(ByVal URL As String, Optional ByRef Err As String = Nothing) As System.Drawing.Bitmap
        ' The MemoryStream is left open because a Bitmap built from a stream keeps reading from it
        ' for the Bitmap's lifetime; any failure, from the download to data that is not an image,
        ' lands in the Catch.
        Try
            Using client As New System.Net.WebClient()
                Return New System.Drawing.Bitmap(New System.IO.MemoryStream(client.DownloadData(URL)))
            End Using
        Catch ex As Exception
            Err = ex.Message
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Retourne un nom de fichier temporaire, par défaut avec l'extension ".tmp"
    ''' </summary>
    ''' <param name="extension">Extension à utiliser pour ce fichier, ou ".tmp" par défaut.</param>
    ''' <returns>Chemin et nom du fichier.</returns>
    Public Function GetTempFileName(Optional ByVal [extension] As String = ".tmp")
        ' Unlike IO.Path.GetTempFileName this only builds a path and creates no file. Example:
        ' with ".csv" a random name such as x1y2z3ab.k4q becomes x1y2z3ab.csv under the temp
        ' folder.
        Dim tempName As String
        tempName = IO.Path.GetRandomFileName
        tempName = IO.Path.ChangeExtension(tempName, [extension])
        Return IO.Path.Combine(IO.Path.GetTempPath, tempName)
    End Function

    ''' <summary>
    ''' Captured from the current culture when the module initializes, so a later culture change on
    ''' the thread is not reflected here.
    ''' </summary>
    Public NumberDecimalSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    ''' <summary>
    ''' Removes ? / \ . : &gt; &lt; * | and the double quote; the dot goes too, so "report.v2"
    ''' becomes "reportv2" and any extension must be added after the call.
    ''' </summary>
    Function RemoveCharactersIllegalForFileNaming(ByVal FileName As String)
        Dim fn As String = FileName.Replace("?", "").Replace("/", "").Replace("\", "").Replace(".", "")
        fn = fn.Replace(":", "").Replace(">", "").Replace("<", "")
        fn = fn.Replace("*", "").Replace("|", "").Replace("""", "")
        Return fn
    End Function

    ''' <summary>
    ''' Same characters as the overload above, each replaced by replacementCharacter instead; with
    ''' "_" the name "a:b.txt" becomes "a_b_txt".
    ''' </summary>
    Function RemoveCharactersIllegalForFileNaming(ByVal FileName As String, ByVal replacementCharacter As String)
        Dim fn As String = FileName.Replace("?", replacementCharacter).Replace("/", replacementCharacter).Replace("\", replacementCharacter).Replace(".", replacementCharacter)
        fn = fn.Replace(":", replacementCharacter).Replace(">", replacementCharacter).Replace("<", replacementCharacter)
        fn = fn.Replace("*", replacementCharacter).Replace("|", replacementCharacter).Replace("""", replacementCharacter)
        Return fn
    End Function

    ''' <summary>
    ''' Enlève les caractères de formatage spéciaux d'une chaine de caractères
    ''' </summary>
    ''' <param name="s">Chaine de caractères</param>
    ''' <returns>Chaine de caractères épurée des caractères de formatage</returns>
    ''' <remarks>Ex : "L'endroit où tu vas" sera converti en "L'endroit ou tu vas".</remarks>
    Function RemoveAccents(ByVal s As String) As String
        ' FormD splits an accented letter into its base letter and a combining mark, for example é
        ' into e plus an acute accent, so dropping NonSpacingMark characters leaves the bare
        ' letter; letters without a decomposition, such as ø, pass through unchanged.
        Dim sNormalizedString = s.Normalize(System.Text.NormalizationForm.FormD)
        Dim stringBuilder As New System.Text.StringBuilder()

        Dim i As Integer = 0
        While i < sNormalizedString.Length
            Dim c As Char = sNormalizedString(i)
            Dim unicodeCategory As Globalization.UnicodeCategory = Globalization.CharUnicodeInfo.GetUnicodeCategory(c)
            If unicodeCategory <> Globalization.UnicodeCategory.NonSpacingMark Then
                stringBuilder.Append(c)
            End If
            i += 1
        End While

        Return stringBuilder.ToString()
    End Function

    ''' <summary>
    ''' Do we have access to this file or folder?
    ''' </summary>
    ''' <param name="FileOrFolder">Full pathname of file or folder</param>
    ''' <returns>True if we have write access</returns>
    Function CurrentUserHasPermissionToReadWrite(ByVal FileOrFolder As String) As Boolean
        ' Reads explicit and inherited access rules and returns False only when a Deny rule for
        ' the account whose name equals My.User.Name carries one of the listed right sets; every
        ' other case, including Allow rules and rules for groups, returns True. Select Case
        ' compares the whole FileSystemRights value, so a Deny rule whose flags differ from every
        ' listed set does not match.
        Dim AC As System.Security.AccessControl.FileSecurity
        AC = System.IO.File.GetAccessControl(FileOrFolder, System.Security.AccessControl.AccessControlSections.Access)
        Dim AccRules As System.Security.AccessControl.AuthorizationRuleCollection = _
                         AC.GetAccessRules(True, True, GetType(System.Security.Principal.NTAccount))
        For Each AccRule As System.Security.AccessControl.FileSystemAccessRule In AccRules
            If AccRule.IdentityReference.Value = My.User.Name Then
                If AccRule.AccessControlType = System.Security.AccessControl.AccessControlType.Deny Then
                    Select Case AccRule.FileSystemRights
                        Case System.Security.AccessControl.FileSystemRights.ReadData, _
                          System.Security.AccessControl.FileSystemRights.WriteData, _
                          System.Security.AccessControl.FileSystemRights.Write, _
                          System.Security.AccessControl.FileSystemRights.Read, _
                          System.Security.AccessControl.FileSystemRights.ReadAndExecute
                            Return False
                        Case (System.Security.AccessControl.FileSystemRights.ReadData Or _
                          System.Security.AccessControl.FileSystemRights.WriteData Or _
                          System.Security.AccessControl.FileSystemRights.AppendData Or _
                          System.Security.AccessControl.FileSystemRights.ReadExtendedAttributes Or _
                          System.Security.AccessControl.FileSystemRights.WriteExtendedAttributes Or _
                          System.Security.AccessControl.FileSystemRights.ReadAttributes Or _
                          System.Security.AccessControl.FileSystemRights.WriteAttributes Or _
                          System.Security.AccessControl.FileSystemRights.ReadPermissions)
                            Return False
                        Case (System.Security.AccessControl.FileSystemRights.ReadData Or _
                          System.Security.AccessControl.FileSystemRights.WriteData Or _
                          System.Security.AccessControl.FileSystemRights.AppendData Or _
                          System.Security.AccessControl.FileSystemRights.ReadExtendedAttributes Or _
                          System.Security.AccessControl.FileSystemRights.WriteExtendedAttributes Or _
                          System.Security.AccessControl.FileSystemRights.ExecuteFile Or _
                          System.Security.AccessControl.FileSystemRights.ReadAttributes Or _
                          System.Security.AccessControl.FileSystemRights.WriteAttributes Or _
                          System.Security.AccessControl.FileSystemRights.ReadPermissions)
                            Return False
                        Case (System.Security.AccessControl.FileSystemRights.Modify)
                            Return False
                        Case (System.Security.AccessControl.FileSystemRights.FullControl)
                            Return False
                    End Select
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Met la fenêtre principale d'ACT à cet endroit dans l'ordre des fenêtre actives.
    ''' </summary>
    ''' <param name="ACTHwnd">The referencehandle of the form in ACT (not the REGContainerForm!)</param>
    Public Sub SetACTWindowNotTopMost(ByVal ACTHwnd As Integer)
        ' Searches from the desktop for a window whose title matches the Like pattern "Act!"; in
        ' both branches ACTHwnd is taken out of the topmost band, and a window that was found is
        ' then placed into it.
        Dim ActWindow As Integer = FindWindowLike(0, "Act!")
        If ActWindow = 0 Then
            SetWindowPos(ACTHwnd, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        Else
            SetWindowPos(ACTHwnd, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
            SetWindowPos(ActWindow, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        End If
    End Sub

    ''' <summary>
    ''' Met la fenêtre principale d'ACT à cet endroit dans l'ordre des fenêtre actives.
    ''' </summary>
    ''' <param name="ACTHwnd">The referencehandle of the form in ACT (not the REGContainerForm!)</param>
    Public Sub SetACTWindowTopMost(ByVal ACTHwnd As Integer)
        ' Places the window in the topmost band above all non-topmost windows, where it stays
        ' until SetACTWindowNotTopMost or another SetWindowPos call moves it out.
        SetWindowPos(ACTHwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
    End Sub

    ''' <summary>
    ''' Retourne les fichiers à partir d'un objet dossier et d'une liste des masques d'extension de fichiers.
    ''' </summary>
    ''' <param name="di">Dossier sur lequel faire la recherche.</param>
    ''' <param name="searchPatterns">Masques des extensions rechechées.</param>
    ''' <returns>Tableau des fichiers trouvés, ou null si aucun fichier trouvé.</returns>
    Public Function GetFilesInDirectory(ByVal di As IO.DirectoryInfo, ByVal ParamArray searchPatterns() As String) As IO.FileInfo()
        ' Results are appended pattern by pattern in the given order, so a file matching two
        ' patterns appears twice, and calling with no patterns gives Nothing just as finding no
        ' files does.
        Dim arrFi As New List(Of IO.FileInfo)
        For Each sp As String In searchPatterns
            arrFi.AddRange(di.GetFiles(sp))
        Next
        If arrFi.Count = 0 Then
            Return Nothing
        Else
            Return arrFi.ToArray
        End If
    End Function

End Module
End Namespace
