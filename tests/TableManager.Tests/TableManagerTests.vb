' 071 MailChimp Table Manager: its window (frmMain) logs an administrator on to the stand-in database
' and runs the settings file's actions (frmPB) on it, as the program started on its own does.
Imports System.IO
Imports Act.Framework
Imports Fenmelix.MailChimpTableManager

Public Class TableManagerTests
    Implements IDisposable

    ''' <summary>
    ''' The test output folder, holding the database file and the shipped settings file.
    ''' </summary>
    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly Pad As String = Path.Combine(Folder, "ActDemo.pad")
    ''' <summary>
    ''' The settings file the program reads; the constructor copies the shipped one here and Dispose
    ''' deletes it, so a test that rewrites or deletes it does not affect the next one.
    ''' </summary>
    Private Shared ReadOnly Installed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fenmelix", "MailChimp Table Manager III", "Settings.ini")
    ''' <summary>The test's own session: it keeps the in-memory database after the program logs off.</summary>
    Private ReadOnly Db As New ActFramework
    ''' <summary>
    ''' Binding flags for the non-public instance fields read from Mono's message box and file
    ''' dialog, and for frmPB's handler.
    ''' </summary>
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from the shipped settings
    ''' file and a fresh session.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(Installed))
        File.Copy(Path.Combine(Folder, "MailChimp Table Manager III", "Settings.ini"), Installed, True)
        ' Logged on before any window opens, so Fields reads the database that frmMain's run
        ' changes.
        Db.LogOn(Pad, "Chris Huffman", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Logs off before the settings file is removed.
        Db.LogOff()
        File.Delete(Installed)
    End Sub

    ''' <summary>Types the logon into the window and clicks OK; returns the texts of the message boxes
    ''' and, once its run has ended, the action runner's log, in the order they showed.</summary>
    Private Shared Function Logon(ByVal f As frmMain, ByVal user As String, ByVal password As String, Optional ByVal database As String = Nothing) As List(Of String)
        f.Controls("txtDBPath").Text = If(database, Pad)
        f.Controls("txtUsername").Text = user
        f.Controls("txtPassword").Text = password
        ' The click blocks while the windows it opens are shown, so it runs inside Answering.
        Return Answering(Sub() CType(f.Controls("btnOK"), Button).PerformClick())
    End Function

    ''' <summary>Runs the command, answering each window it opens from a timer as a user would: message
    ''' boxes read and closed, the action runner closed once its run has ended, a file dialog given the file.</summary>
    Private Shared Function Answering(ByVal command As System.Action, Optional ByVal file As String = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' No form is marked as seen, so one still open is met again
                                       ' on the next tick; frmPB is acted on only once its Cancel
                                       ' button is enabled, which adds its log a single time.
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.Modal).ToList()
                                           Select Case f.GetType().Name
                                               Case "MessageBoxForm"
                                                   shown.Add(CStr(f.GetType().GetField("msgbox_text", Flags).GetValue(f)))
                                                   f.Close()
                                               Case "frmPB"
                                                   If f.Controls("btnCancel").Enabled Then
                                                       shown.Add(f.Controls("txtLog").Text)
                                                       ' Cancel closes the runner and lets the logon click
                                                       ' return.
                                                       CType(f.Controls("btnCancel"), Button).PerformClick()
                                                   End If
                                               Case "DialogForm"
                                                   ' The dialog form's owner field holds the
                                                   ' FileDialog, whose file name box and Open button
                                                   ' are its own private fields.
                                                   Dim dialog = f.GetType().GetField("owner", Flags).GetValue(f)
                                                   ' file is Nothing unless the caller passed one.
                                                   CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog), ComboBox).Text = file
                                                   CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dialog), Button).PerformClick()
                                           End Select
                                       Next
                                   End Sub
            timer.Start()
            command()
        End Using
        Return shown
    End Function

    Private Function Fields(ByVal table As String) As String()
        Dim ced = Db.CustomEntities.GetCustomEntityDescriptor(table)
        ' Nothing means no such table; a table with no fields gives an empty array.
        If ced Is Nothing Then Return Nothing
        Return Db.CustomEntities.GetSubEntityManager(Of CustomEntities.CustomSubEntity)(ced).GetFieldDescriptors().Select(Function(d) d.DisplayName).ToArray()
    End Function

    <Fact>
    Public Sub AnAdministratorsLogonAddsTheMailChimpTablesWithTheirFields()
        Using f As New frmMain
            f.Show()
            Dim shown = Logon(f, "Chris Huffman", "")
            ' The completion message box comes first, then the runner's log.
            Assert.Equal("Process completed successfully! Please close and restart Act! for the changes to take effect.", shown(0))
            Assert.Contains("Table MC Campaign Results created.", shown(1))
            ' After a successful run the window hides.
            Assert.False(f.Visible)
        End Using
        Assert.Equal({"List ID", "List Name"}, Fields("EXPO_MCLISTS"))
        Assert.Equal({"Campaign ID", "Campaign Name", "Campaign Date", "List ID"}, Fields("EXPO_MCCAMPAIGNS"))
        ' The results table gets 14 fields.
        Assert.Equal(14, Fields("EXPO_MCRESULTS").Length)
    End Sub

    <Fact>
    Public Sub LogonOfAUserWhoIsNoAdministratorIsRefusedAndTheLogonIsRemembered()
        Using f As New frmMain
            f.Show()
            ' A single message, and the window stays open for another try.
            Assert.Equal({"The logon information entered is not for a user with admin rights!"}, Logon(f, "Allison Mikola", "secret"))
            Assert.True(f.Visible)
        End Using
        Assert.Null(Fields("EXPO_MCLISTS"))
        Using f As New frmMain
            f.Show()
            ' A new window fills in the database and user of the last logon, even though that
            ' logon was refused.
            Assert.Equal({Pad, "Allison Mikola"}, {f.Controls("txtDBPath").Text, f.Controls("txtUsername").Text})
        End Using
    End Sub

    <Fact>
    Public Sub LogonRefusesAWrongPasswordAMissingDatabaseFileAnEmptyUserAndARemoteCopy()
        Dim remote = Path.Combine(Path.GetTempPath(), "Remote.pad")
        ' A copy of the database file with Subscriber="true" added to its root element, which the
        ' program treats as a remote copy.
        File.WriteAllText(remote, File.ReadAllText(Pad).Replace("<ActDatabase ", "<ActDatabase Subscriber=""true"" "))
        Using f As New frmMain
            f.Show()
            Assert.Equal({"Unable to log you on: The user name or password is not valid.", "Logon unsuccessful!"}, Logon(f, "Chris Huffman", "wrong"))
            ' A missing database file gets the version message rather than a missing-file one.
            Assert.Equal({"Wrong version of Act!. This program was designed for Act! 2013 and up."}, Logon(f, "Chris Huffman", "", Path.Combine(Folder, "Missing.pad")))
            ' A user name of only a space counts as empty.
            Assert.Equal({"You need to enter a username!"}, Logon(f, " ", ""))
            ' The remote copy gets one message and no run.
            Assert.StartsWith("This database is a remote database.", Logon(f, "Chris Huffman", "", remote).Single())
            Assert.Null(Fields("EXPO_MCLISTS"))
            ' The remote copy's session is closed: the main database chosen next gets the tables.
            Assert.StartsWith("Process completed successfully!", Logon(f, "Chris Huffman", "")(0))
        End Using
        Assert.NotNull(Fields("EXPO_MCLISTS"))
    End Sub

    <Fact>
    Public Sub AnExistingTableGetsOnlyTheFieldsItLacks()
        Dim lists = Db.CustomEntities.CreateCustomSubEntity("EXPO_MCLISTS", "MC Lists", CustomEntities.ParentEntity.Database, True, "")
        ' The table is made beforehand with only the first of its two fields.
        Db.Fields.Save(New Database.FieldDescriptor("List ID", "LIST_ID", lists, Database.FieldDataType.Character))
        Using f As New frmMain
            f.Show()
            Dim log = Logon(f, "Chris Huffman", "")(1)
            Assert.Contains("Field List Name added to MC Lists.", log)
            Assert.DoesNotContain("Field List ID added to MC Lists.", log)
            ' Neither the existing field nor the existing table is made again.
            Assert.DoesNotContain("Table MC Lists created.", log)
        End Using
        Assert.Equal({"List ID", "List Name"}, Fields("EXPO_MCLISTS"))
    End Sub

    <Fact>
    Public Sub ActionsRunInTheirOrderUntilOneFails()
        Db.CustomEntities.CreateCustomSubEntity("EXPO_OLD", "Old", CustomEntities.ParentEntity.Contact, True, "")
        ' Action1 deletes EXPO_OLD; Action2 makes a table whose field line fails; Action3 must
        ' never run.
        File.WriteAllText(Installed, String.Join(vbLf, "[Action1]", "Type=DeleteTable", "Name=EXPO_OLD", "Description=Remove Old",
                                                 "[Action2]", "Name=EXPO_BAD", "Description=Bad", "Field1=CODE|Code|Text|ten",
                                                 "[Action3]", "Name=EXPO_NEXT", "Description=Next"))
        Using f As New frmMain
            f.Show()
            Dim shown = Logon(f, "Chris Huffman", "")
            Assert.Equal("Unable to complete the process!", shown(0))
            Assert.Contains("Remove Old completed.", shown(1))
            Assert.Contains("Process interrupted: ", shown(1))
        End Using
        ' Null means the table is gone or was never made, while Empty means it was made with no
        ' fields: Action2 failed after its table was created.
        Assert.Null(Fields("EXPO_OLD"))
        Assert.Empty(Fields("EXPO_BAD"))
        Assert.Null(Fields("EXPO_NEXT"))
    End Sub

    <Fact>
    Public Sub ARunThatEndsWithAnErrorIsReportedAsFailedAndWritesNoCompletionFlag()
        Const Tracking = "Software\Fenmelix\Opportunity Stage Tracking Table Manager"
        ' False lets the delete pass when the flag is absent.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Tracking).DeleteValue("UpdateCompleted", False)
        ' An empty settings file gives the run no actions.
        File.WriteAllText(Installed, "")
        Using f As New frmMain, pb As New frmPB
            f.Show()
            pb.Show()
            ' The completion handler is invoked directly with an error in its event arguments,
            ' without running the worker.
            Dim completed = GetType(frmPB).GetMethod("BackgroundWorker1_RunWorkerCompleted", Flags)
            ' The arguments are no result, the error, and not cancelled.
            Dim worker As New System.ComponentModel.RunWorkerCompletedEventArgs(Nothing, New InvalidOperationException("The database is locked."), False)
            Assert.Equal({"Unable to complete the process!"}, Answering(Sub() completed.Invoke(pb, {Nothing, worker})))
            Assert.Contains("Process interrupted: The database is locked.", pb.Controls("txtLog").Text)
        End Using
        ' No completion flag was written under the key.
        Assert.Null(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Tracking).GetValue("UpdateCompleted"))
    End Sub

    <Fact>
    Public Sub IniFileKeepsKeysAndSections()
        ' A new file under a unique name, so no keys are left from another run.
        Dim ini As New IniFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ini"))
        Assert.True(ini.SetKeyValue(IniFile.SectionEnum.MailChimp, IniFile.KeyEnum.APIKey, "abc-us1"))
        ini.SetKeyValue("Logon", "Username", "Chris")
        Assert.Equal("abc-us1", ini.GetKeyValue(IniFile.SectionEnum.MailChimp, IniFile.KeyEnum.APIKey))
        ' The third argument is returned for a missing key.
        Assert.Equal("none", ini.GetKeyValue("Logon", "Password", "none"))
        ' Sections are listed in the order they were first written.
        Assert.Equal({"MailChimp", "Logon"}, ini.GetSectionNames())
    End Sub

    <Fact>
    Public Sub LoadSettingsFileRunsTheActionsOfTheChosenFile()
        ' With no settings file, OK stays disabled until one is loaded.
        File.Delete(Installed)
        Dim other = Path.Combine(Path.GetTempPath(), "Other.ini")
        File.WriteAllText(other, "[Action1]" & vbLf & "Name=EXPO_NOTES" & vbLf & "Field1=NOTE|Note|Memo" & vbLf)
        Using f As New frmMain
            f.Show()
            Assert.False(f.Controls("btnOK").Enabled)
            ' The first item of the window's context menu opens the file dialog, which Answering
            ' fills with the other file.
            Answering(Sub() f.ContextMenuStrip.Items(0).PerformClick(), other)
            Assert.True(f.Controls("btnOK").Enabled)
            Assert.Contains("Table EXPO_NOTES created.", Logon(f, "Chris Huffman", "")(1))
        End Using
        Assert.Equal({"Note"}, Fields("EXPO_NOTES"))
        ' Only the loaded file's actions ran, so none of the shipped tables were made.
        Assert.Null(Fields("EXPO_MCLISTS"))
    End Sub
End Class
