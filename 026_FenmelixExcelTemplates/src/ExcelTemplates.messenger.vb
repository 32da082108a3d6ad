' Listens on a fixed local port for requests and turns each request string into actions on ACT!'s
' current contact. Listen first writes the path of Comm.exe under a per-user registry key and then
' opens the port. Every request then arrives in Messenger_RequestReceived, which splits a
' caret-delimited string and dispatches to one of three things: creating a history, attaching a
' file, or an unattended launch. It also handles writing returned field values from Return.fld
' back to the contact. Failures are shown to the user in message boxes rather than passed back,
' and "OK" is set as the reply once dispatch returns.
#Region " Imports "

Imports Fenmelix.ExcelTemplates.Messaging

#End Region

Imports Act.Framework.Kernel
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Microsoft.Win32
Imports System.IO
Imports System.Windows.Forms

Module MessengerHandler

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on Messenger_RequestReceived receives its
    ''' RequestReceived events.
    ''' </summary>
    Public WithEvents Messenger As Messenger    ' The Messenger

    ''' <summary>
    ''' Listen assigns this port before switching listening on, so a sender must use the same
    ''' number.
    ''' </summary>
    Private Const cPort As Integer = 55329

    ' Create a Messenger
    Sub New()
        ' A module's Sub New runs once before any member is first used, so Messenger exists before
        ' Listen touches it.
        Messenger = New Messenger()
    End Sub

#Region " Public Methods "

    ''' <summary>
    ''' Handles messenger port listening and communication
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Listen()

        ' CreateSubKey opens the key if it already exists, so calling Listen again just overwrites
        ' the CommPath value.
        Key = Registry.CurrentUser.CreateSubKey(cSettingsPathForExcel)
        Key.SetValue("CommPath", cAppPath & "\Comm.exe")

        Messenger.Port = cPort
        Messenger.Listen = True

    End Sub

#End Region

#Region " Functions and modules used in communication with ACT! "

    Private Sub Messenger_RequestReceived(ByVal HostId As String, ByVal Topic As Fenmelix.ExcelTemplates.Messaging.MessageTopic, ByVal Message As Fenmelix.ExcelTemplates.Messaging.ArrayMessage, ByRef Reply As Fenmelix.ExcelTemplates.Messaging.ArrayMessage) Handles Messenger.RequestReceived

        ' Only the first element of the request is read; a message with no caret is treated as a
        ' plain command.
        Dim MyMessage As String = CType(Message(0), String) 'MyMessage = IsOrder^State^Regarding^TemplatePath


        If MyMessage.IndexOf("^") <> -1 Then
            ' We have work to do
            Dim MyParts() As String = MyMessage.Split("^"c)
            ' Parts 0 to 3 are read here. For example, "True^True^Quote^C:\a.xls" makes a history
            ' with an attachment, and "False^True^Quote^" makes a plain history regarding "Quote".
            ' "True^False^x^C:\a.xls" attaches the file only, and "Unattended^arg" needs just two
            ' parts.
            If MyParts(1) = "True" Then
                If MyParts(0) = "True" Then
                    If MyParts(3) <> "" Then
                        CreateHistory(MyParts(2), MyParts(3))
                    Else
                        MessageBox.Show("Unable to retrieve the file path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    CreateHistory(MyParts(2))
                End If
            ElseIf MyParts(0) = "True" Then
                If MyParts(3) <> "" Then
                    CreateAttach(MyParts(3))
                Else
                    MessageBox.Show("Unable to retrieve the file path.", cAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf MyParts(0) = "Unattended" Then
                ' In the unattended case, part 1 carries the argument for LaunchIt rather than a
                ' True/False flag.
                LaunchIt(Plugin.ACTAPP, MyParts(1))
            End If
        Else
            ' Any caret-free text other than "ReturningValues" is ignored, but it is still
            ' answered "OK".
            If MyMessage = "ReturningValues" Then
                UpdateACT()
            End If
        End If

        ' Reached after every handled branch, including ones that only showed an error box, so
        ' "OK" does not mean the action succeeded.
        Reply(0) = "OK"

    End Sub

    ''' <summary>
    ''' Logs a "Letter Sent" history on the current contact with Regarding as its text and both
    ''' times set to now; any failure is caught and shown.
    ''' </summary>
    Private Sub CreateHistory(ByVal Regarding As String)

        Try
            Dim MyContact As Act.Framework.Contacts.Contact = ACTAPP.ApplicationState.CurrentContact
            Dim MyHistoryType As Act.Framework.Histories.HistoryType = ACTAPP.ActFramework.Histories.GetHistoryType("Letter Sent")
            Dim MyHistory As Act.Framework.Histories.History = ACTAPP.ActFramework.Histories.CreateHistory( _
                MyContact, System.Guid.Empty, MyHistoryType, False, Date.Now, Date.Now, Regarding, "")

            ' The history is only saved when Update is called.
            MyHistory.Update()

        Catch ex As Exception
            MessageBox.Show("Unable to create History record!", cAppName, _
               MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the one-argument overload, but the file is first checked on disk and then attached
    ''' to the history.
    ''' </summary>
    Private Sub CreateHistory(ByVal Regarding As String, ByVal FileToAttach As String)

        Dim MyAttachment As Act.Framework.SupplementalFiles.Attachment
        Dim MySupFileName As String
        Dim MyContact As Act.Framework.Contacts.Contact
        Dim MyFileInfo As FileInfo = New FileInfo(FileToAttach)
        If MyFileInfo.Exists Then
            Try
                ' Removing the directory and then the slashes leaves the bare file name:
                ' "C:\Docs\Quote.xls" becomes "\Quote.xls" and then "Quote.xls".
                MySupFileName = MyFileInfo.FullName.Replace(MyFileInfo.DirectoryName, "").Replace("//", "").Replace("\", "")
                MyAttachment = ACTAPP.ActFramework.SupplementalFileManager.CreateAttachment( _
                        Act.Framework.SupplementalFiles.AttachmentMate.File, FileToAttach, MySupFileName, False)
                MyContact = ACTAPP.ApplicationState.CurrentContact
                Dim MyHistoryType As Act.Framework.Histories.HistoryType = ACTAPP.ActFramework.Histories.GetHistoryType("Letter Sent")
                Dim MyHistory As Act.Framework.Histories.History = ACTAPP.ActFramework.Histories.CreateHistory( _
                    MyContact, System.Guid.Empty, MyHistoryType, False, Date.Now, Date.Now, Regarding, "", MyAttachment)

                MyHistory.Update()

            Catch ex As Exception
                MessageBox.Show("Unable to create History record with attachment!", cAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & MyFileInfo.FullName, cAppName, _
                  MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Attaches a file with an "Attachment" history whose text is the file name, with no Regarding
    ''' value from the request.
    ''' </summary>
    Private Sub CreateAttach(ByVal FileToAttach As String)

        Dim MyAttachment As Act.Framework.SupplementalFiles.Attachment
        Dim MySupFileName As String
        Dim MyContact As Act.Framework.Contacts.Contact
        Dim MyFileInfo As FileInfo = New FileInfo(FileToAttach)
        If MyFileInfo.Exists Then
            Try
                MySupFileName = MyFileInfo.FullName.Replace(MyFileInfo.DirectoryName, "").Replace("//", "").Replace("\", "")
                MyAttachment = ACTAPP.ActFramework.SupplementalFileManager.CreateAttachment( _
                     Act.Framework.SupplementalFiles.AttachmentMate.File, FileToAttach, MySupFileName, False)
                MyContact = ACTAPP.ApplicationState.CurrentContact
                Dim MyHistoryType As Act.Framework.Histories.HistoryType = ACTAPP.ActFramework.Histories.GetHistoryType("Attachment")
                Dim MyHistory As Act.Framework.Histories.History = ACTAPP.ActFramework.Histories.CreateHistory( _
                    MyContact, System.Guid.Empty, MyHistoryType, False, Date.Now, Date.Now, MyFileInfo.Name, "", MyAttachment)

                MyHistory.Update()

            Catch ex As Exception
                MessageBox.Show("Unable to create the attachment!", cAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("The file to attach does not exist or is not accessible!" & vbCr & MyFileInfo.FullName, cAppName, _
                  MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Reads Return.fld from the application folder, where each section name is a contact field and
    ''' its "Value" key is the data to write to the current contact.
    ''' </summary>
    Private Sub UpdateACT()

        Dim lIniReader As IniReader = _
            New IniReader(cAppPath & "\Return.fld")
        Dim lSections As ArrayList = lIniReader.GetSectionNames
        Dim lField As ContactFieldDescriptor
        Dim lFieldName As String

        ' A file with no mapped fields shows up as a single blank section name; that case stops
        ' here with no writes.
        If lSections(0) = "" And lSections.Count = 1 Then
            ' No field to write to
            MessageBox.Show("There are no field mapped to ACT! in this document", cAppName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If


        For Each lFieldName In lSections
            Try
                ' An unknown field name throws; that field is reported and skipped while the
                ' remaining fields are still written.
                lField = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptor(lFieldName)
            Catch ex As Exception
                MessageBox.Show("Unable to update the field: " & vbCr & lFieldName, cAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Continue For
            End Try

            ' A missing "Value" key writes an empty string.
            WriteToField.WriteDataToField(lField, lIniReader.ReadString(lFieldName, "Value", ""), ACTAPP.ApplicationState.CurrentContact)

        Next

        ' Refresh errors are ignored, so a failed view refresh does not report the field writes as
        ' failed.
        Try
            ACTAPP.RefreshLoadedViews()
        Catch


        End Try

    End Sub

#End Region

End Module
