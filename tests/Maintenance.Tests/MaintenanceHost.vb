' The launcher that every test of the project shares (an add-on's registration keeps the first host
' it sees), shown, with helpers: the message loop run, modal windows answered, contacts and histories.
Imports Act.Framework

<CollectionDefinition("Maintenance")>
Public Class MaintenanceCollection
    Implements ICollectionFixture(Of MaintenanceHost)
End Class

Public Class MaintenanceHost
    Inherits HostFixture

    Public Sub New()
        App.Show()
        Pump()
    End Sub

    Public Shared Sub Pump(Optional ByVal ms As Integer = 200)
        Dim until = Now.AddMilliseconds(ms)
        Do While Now < until
            Application.DoEvents() : Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs an action while a timer hands each open window (of any thread) to the answer,
    ''' until the action returns.</summary>
    Public Shared Sub Answer(ByVal action As Action, ByVal answer As Action(Of Form))
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not TypeOf x Is Act.UI.ActApplication).ToList()
                                           answer(f)
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ''' <summary>The purge add-ons' command answered: their criteria window (showing the criteria
    ''' the test set in Plugin) by the button given (btnPurge or btnReport) and closed once that run is
    ''' over, the question before a purge by Yes, and any other window by the answer given.</summary>
    Public Shared Function Through(ByVal button As String, ByVal other As Action(Of Form)) As Action(Of Form)
        Dim pressed = False
        Return Sub(f)
                   If f.GetType().Name = "FormMain" Then
                       If pressed Then Return
                       pressed = True
                       f.BeginInvoke(Sub()
                                         Find(Of Button)(f, button).PerformClick()
                                         f.Close()
                                     End Sub)
                   ElseIf f.GetType().Name = "MessageBoxForm" AndAlso CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).EndsWith("Do you want to purge them?") Then
                       f.DialogResult = DialogResult.Yes
                   Else
                       other(f)
                   End If
               End Sub
    End Function

    ''' <summary>Runs a purge add-on's command (past its trial window) with Report pressed in its
    ''' window; returns the report's rows (type=count) and total. The report is the worker thread's
    ''' window: it is activated (filling its list; Xvfb has no window manager to do it), read and
    ''' closed on that thread; then the progress window is closed (Mono's windows of two threads can't
    ''' close at once).</summary>
    Public Shared Function Report(ByVal command As Action) As Tuple(Of String(), String)
        Dim rows As String() = Nothing, total As String = Nothing, asked = False
        Answer(command, Through("btnReport", Sub(f)
                                                 Select Case f.GetType().Name
                                                     Case "FormTrial"
                                                         Find(Of Button)(f, "btnTry").PerformClick()
                                                     Case "FormPB"
                                                         If total IsNot Nothing AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name = "frmReport") Then f.Close()
                                                     Case "frmReport"
                                                         If asked Then Return
                                                         asked = True
                                                         f.BeginInvoke(Sub()
                                                                           GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                                                           rows = Find(Of ListView)(f, "lvwReport").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
                                                                           total = Find(Of Label)(f, "lblTotal").Text
                                                                           f.Close()
                                                                       End Sub)
                                                 End Select
                                             End Sub))
        Return Tuple.Create(rows, total)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Makes a contact of the data file current, by the end of its ID (c0000000-...-00000000000n).</summary>
    Public Function Contact(ByVal n As Integer) As Contacts.Contact
        Dim c = App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid("c0000000-0000-4000-8000-00000000000" & n)})(0)
        App.ApplicationState.CurrentContact = c
        Return c
    End Function

    ''' <summary>Records a history of a type for a contact, on a day, by the logged-on user.</summary>
    Public Function AddHistory(ByVal c As Contacts.Contact, ByVal type As String, ByVal regarding As String, ByVal day As Date) As Histories.History
        Dim h = App.ActFramework.Histories.CreateHistory()
        h.ContactList = App.ActFramework.Contacts.GetContactsByID(Nothing, {c.ID})
        h.HistoryType = App.ActFramework.Histories.GetHistoryType(type)
        h.Regarding = regarding
        h.StartTime = day : h.EndTime = day
        h.ManageUserID = App.ActFramework.CurrentUser.ID
        h.Update()
        Return h
    End Function

    ''' <summary>The Regarding texts of a contact's histories.</summary>
    Public Function Regardings(ByVal c As Contacts.Contact) As String()
        Return App.ActFramework.Histories.GetHistories(Nothing, c, Nothing, True).Select(Function(h) h.Regarding).ToArray()
    End Function
End Class
