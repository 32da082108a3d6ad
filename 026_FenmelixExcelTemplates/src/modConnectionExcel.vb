' Polls two registry values once a second for signals written by another process and turns each
' signal into an action on the contact that is current in ACT!. Timer_Tick reads and deletes
' Return1 and Return2, then hands each non-empty value to TreatIt. TreatIt either parses a
' caret-separated request into history records and attachments, or, for the literal
' ReturningValues, copies fields from Return.fld into the contact through UpdateACT. Polling
' starts only after Listen is called and stops with StopListening, and the busy and error flags
' are shared across ticks.
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Collections
Imports Microsoft.Office.Interop.Word

Imports System.Windows.Forms

Imports Act.Framework
Imports Act.Framework.ObjectModel
Imports Act.Framework.Contacts

Imports Act
Imports Act.Framework.Global
Imports Act.Framework.ComponentModel
Imports Fenmelix.Act


Module modConnectionExcel

    ''' <summary>
    ''' Ticks arrive through the window message loop. A MessageBox shown while a signal is handled
    ''' keeps pumping messages, so a tick can start inside another one, which bBusy prevents.
    ''' </summary>
    Dim WithEvents Timer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' TreatIt sets this from the AttachToTab preference. It is True when the value is "0", which
    ''' makes the file travel inside the history record that carries the regarding text.
    ''' </summary>
    Dim bToHistoryTab As Boolean
    ''' <summary>
    ''' Once set, nothing resets it, so only the first timer failure of the session is logged.
    ''' </summary>
    Dim bError As Boolean
    Dim bBusy As Boolean

    Public Sub Listen()
        Timer.Interval = 1000
        Timer.Enabled = True
    End Sub

    Public Sub StopListening()
        Timer.Enabled = False
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' A tick raised while a signal is still being handled is skipped; the signal stays in
        ' the registry for a later tick.
        If bBusy Then Exit Sub
        bBusy = True
        Dim tempKey As RegistryKey = Nothing
        Try
            ' CreateSubKey opens the key or creates it if absent, so a missing key does not throw
            ' and simply yields no values.
            tempKey = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\Temp\Temp")

            Dim x As String = tempKey.GetValue("Return1")
            ' GetValue returns Nothing for an absent value, and Nothing compares equal to an empty
            ' string in VB, so only a non-empty signal is handled.
            If x <> "" Then
                Try
                    ' The value is removed before it is processed so the next tick does not pick
                    ' up the same signal again; a failed delete is ignored.
                    tempKey.DeleteValue("Return1")
                Catch ex As Exception
                End Try
                TreatIt(x)
            End If

            x = tempKey.GetValue("Return2")
            If x <> "" Then
                Try
                    tempKey.DeleteValue("Return2")
                Catch ex As Exception
                End Try
                TreatIt(x)
            End If

        Catch ex As Exception
            If Not bError Then
                bError = True
                ' The log is created just for this message and released right after, as TreatIt
                ' also does.
                If Plugin.Log Is Nothing Then Plugin.Log = New clsTraceLog(Plugin.ACTAPP, Plugin.cAppPath & "\Trace.Log", Plugin.cAppName, Plugin.cAppVersion, True)
                Plugin.Log.Write("Timer error: " & ex.Message)
                Plugin.Log = Nothing
            End If
        Finally
            If tempKey IsNot Nothing Then tempKey.Close()
            bBusy = False
        End Try
    End Sub

    Private Sub TreatIt(ByVal info As String)

        If Plugin.Log Is Nothing Then Plugin.Log = New clsTraceLog(Plugin.ACTAPP, Plugin.cAppPath & "\Trace.Log", Plugin.cAppName, Plugin.cAppVersion, True)
        Plugin.Log.Write("Connection detected")
        If Not info Is Nothing Then Plugin.Log.Write("Info: " & info)

        ' A request has the form attach^history^regarding^path. For example,
        ' "True^False^^C:\x.xlsx" attaches the file without a history note. A first part of
        ' "Unattended" passes the second part to Plugin.LaunchIt, unless that second part is
        ' "True".
        If info.IndexOf("^") <> -1 Then
            Dim parts() As String = info.Split("^"c)
            Dim prefKey As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")
            Dim attachTo As Object = prefKey.GetValue("AttachToTab", "0")
            prefKey.Close()
            ' attachTo is an Object, so this comparison with a string is resolved at run time; a
            ' missing preference defaults to "0".
            If attachTo = "0" Then
                bToHistoryTab = True
                Plugin.Log.Write("Preferences: Attachment to History")
            Else
                bToHistoryTab = False
                Plugin.Log.Write("Preferences: Attachment to Library")
            End If
            If parts(1) = "True" Then
                If parts(0) = "True" Then
                    ' With the History tab preference, one history record carries both the
                    ' regarding text and the file. Otherwise a plain history is written first and
                    ' the file is attached separately.
                    If bToHistoryTab Then
                        If parts(3) <> "" Then
                            Plugin.Log.Write("Attaching + History")
                            CreateHistory(parts(2), parts(3))
                        Else
                            MessageBox.Show("Unable to retrieve the file path.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End If
                    Else
                        Plugin.Log.Write("Creating History first...")
                        CreateHistory(parts(2))
                        If parts(3) <> "" Then
                            Plugin.Log.Write("Attaching to Library...")
                            CreateAttach(parts(3))
                        End If
                    End If
                Else
                    Plugin.Log.Write("Writing to History only")
                    CreateHistory(parts(2))
                End If
            ElseIf parts(0) = "True" Then
                Plugin.Log.Write("Attachment only")
                If parts(3) <> "" Then
                    Plugin.Log.Write("Attaching...")
                    CreateAttach(parts(3))
                Else
                    MessageBox.Show("Unable to retrieve the file path.", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            ElseIf parts(0) = "Unattended" Then
                Plugin.Log.Write("Unattended")
                Plugin.LaunchIt(Plugin.ACTAPP, parts(1))
            End If

        Else
            ' A caret-free value other than ReturningValues is logged and otherwise ignored.
            If info = "ReturningValues" Then UpdateACT()
        End If
        If Not Plugin.Log Is Nothing Then Plugin.Log = Nothing
    End Sub

    ''' <summary>
    ''' Writes a "Letter Sent" history for the current contact, with start and end both set to now
    ''' and Regarding as its text. Any failure is shown as a message and no record is written.
    ''' </summary>
    Private Sub CreateHistory(ByVal Regarding As String)
        Try
            Dim hisContact As Framework.Contacts.Contact = Plugin.ACTAPP.ApplicationState.CurrentContact
            Dim hisHType As Framework.Histories.HistoryType = Plugin.ACTAPP.ActFramework.Histories.GetHistoryType("Letter Sent")
            Dim hisHistory As Framework.Histories.History = Plugin.ACTAPP.ActFramework.Histories.CreateHistory(hisContact, Guid.Empty, hisHType, False, Date.Now, Date.Now, Regarding, "")
            hisHistory.Update()
        Catch ex As Exception
            MessageBox.Show("Unable to create History record!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the one-argument overload but attaches the file to the history. If the file is
    ''' missing, its path is shown and no record is written.
    ''' </summary>
    Private Sub CreateHistory(ByVal Regarding As String, ByVal FileToAttach As String)
        Dim fiFile As New FileInfo(FileToAttach)
        If fiFile.Exists Then
            Try
                ' Strips the directory and separators from the full path, leaving only the file
                ' name, which is used as the attachment's display name. For example,
                ' C:\Docs\Quote.xlsx becomes Quote.xlsx.
                Dim stAttName As String = fiFile.FullName.Replace(fiFile.DirectoryName, "").Replace("//", "").Replace("\", "")
                Dim hisAtt As Framework.SupplementalFiles.Attachment = Plugin.ACTAPP.ActFramework.SupplementalFileManager.CreateAttachment(Framework.SupplementalFiles.AttachmentMate.FilePath, FileToAttach, stAttName, False)
                Dim hisContact As Framework.Contacts.Contact = Plugin.ACTAPP.ApplicationState.CurrentContact
                Dim hisHType As Framework.Histories.HistoryType = Plugin.ACTAPP.ActFramework.Histories.GetHistoryType("Letter Sent")
                Dim hisHistory As Framework.Histories.History = Plugin.ACTAPP.ActFramework.Histories.CreateHistory(hisContact, Guid.Empty, hisHType, False, Date.Now, Date.Now, Regarding, "", hisAtt)
                hisHistory.Update()
            Catch ex As Exception
                MessageBox.Show("Unable to create History record with attachment!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & fiFile.FullName, Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    ''' <summary>
    ''' Records the file as an attachment history whose regarding text is the file name. The history
    ''' type is read again from the AttachToTab preference rather than taken from bToHistoryTab.
    ''' </summary>
    Private Sub CreateAttach(ByVal FileToAttach As String)
        Dim fiFile As New FileInfo(FileToAttach)
        If fiFile.Exists Then
            Try
                Dim stAttName As String = fiFile.FullName.Replace(fiFile.DirectoryName, "").Replace("//", "").Replace("\", "")
                Dim hisAtt As Framework.SupplementalFiles.Attachment = Plugin.ACTAPP.ActFramework.SupplementalFileManager.CreateAttachment(Framework.SupplementalFiles.AttachmentMate.FilePath, FileToAttach, stAttName, False)
                Dim hisContact As Framework.Contacts.Contact = Plugin.ACTAPP.ApplicationState.CurrentContact
                Dim prefKey As RegistryKey = Registry.CurrentUser.CreateSubKey(Plugin.cAppKey & "\Preferences")
                Dim attachTo As Object = prefKey.GetValue("AttachToTab", "0")
                prefKey.Close()
                Dim hisHType As Framework.Histories.HistoryType
                If attachTo = "0" Then
                    hisHType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.FileAttachmentEmailMessages)
                Else
                    hisHType = New Framework.Histories.HistoryType(Framework.Histories.SystemHistoryType.FileAttachmentLibrary)
                End If
                Dim hisHistory As Framework.Histories.History = Plugin.ACTAPP.ActFramework.Histories.CreateHistory(hisContact, Guid.Empty, hisHType, False, Date.Now, Date.Now, fiFile.Name, "", hisAtt)
                hisHistory.Update()
            Catch ex As Exception
                MessageBox.Show("Unable to create the attachment!", Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & fiFile.FullName, Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
    End Sub

    ''' <summary>
    ''' Return.fld is read as an INI file whose section names are ACT! contact field names and whose
    ''' Value key holds the data to write. For example, a section [City] with Value=Paris sets the
    ''' current contact's City.
    ''' </summary>
    Private Sub UpdateACT()
        Dim tmp As New IniReader(Plugin.cAppPath & "\Return.fld")
        Dim fields As ArrayList = tmp.GetSectionNames

        ' A result of one empty section name is treated as a file with no fields, so nothing is
        ' written.
        If fields(0) = "" And fields.Count = 1 Then
            MessageBox.Show("You selected the option to update ACT! but in the chosen template, there are no Excel->ACT! fields!", "Cannot update the current contact", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
        Else
            Dim field As String
            Dim cfd As ContactFieldDescriptor
            For Each field In fields
                Try
                    ' A field name ACT! does not recognise shows a message and is skipped; the
                    ' remaining fields are still written.
                    cfd = Plugin.ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(field)
                Catch ex As Exception
                    MessageBox.Show("Unable to update the field: " & vbCr & field, Plugin.cAppName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Continue For
                End Try
                WriteToField.WriteDataToField(cfd, Plugin.ACTAPP.ApplicationState.CurrentContact, tmp.ReadString(field, "Value", ""), "")
            Next
            ACTAPP1 = Plugin.ACTAPP
            ' Clicking the File > Save menu item through the toolbar manager saves the updated
            ' contact the same way a user would.
            Dim x As Object = ACTAPP1.MenuToolbarManager.Items("act-ui://com.act/application/menu/file/save")
            x.RaiseClick()
        End If

    End Sub

End Module
