' 028 HistoryButton: a history of the current record, recorded at once or through the host's
' record-history dialog that the button fills in.
<Collection("Host")>
Public Class HistoryButtonTests
    Implements IClassFixture(Of ButtonsFixture), IDisposable

    ''' <summary>
    ''' The host launched once by the shared ButtonsFixture.
    ''' </summary>
    Private ReadOnly Fixture As HostFixture

    ''' <summary>
    ''' The trial state is not reset here; record 1 is made current before every test.
    ''' </summary>
    Public Sub New(ByVal launched As ButtonsFixture)
        Fixture = launched.Host
        Fixture.App.Show()
        Fixture.App.ShowDetailView("Contact")
        Fixture.App.ApplicationState.CurrentContact = Fixture.App.ApplicationState.CurrentContactList(1)
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for every test, so this runs after each one and undoes the dialog
    ''' marking a test makes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UnmarkActive()
    End Sub

    Private ReadOnly Property Button As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.HistoryButton.Component.HistoryButton")
        End Get
    End Property

    ''' <summary>The history rows of the stand-in database recorded by the click.</summary>
    Private Function Recorded(ByVal click As Action) As List(Of DataRow)
        ' Reflection reads the framework's private Store, then its Tables data set, to reach the
        ' history table directly.
        Dim store = GetType(Act.Framework.ActFramework).GetField("Store", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Fixture.App.ActFramework)
        Dim table = CType(store.GetType().GetField("Tables", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(store), DataSet).Tables("TBL_HISTORY")
        ' Taken before the click; Except then leaves only the rows the click added.
        Dim before = table.Rows.Cast(Of DataRow)().ToList()
        click()
        Return table.Rows.Cast(Of DataRow)().Except(before).ToList()
    End Function

    <Fact>
    Public Sub SkippingTheWindowRecordsTheHistoryForTheRecordAtOnce()
        ' With SkipHistoryWindow on, the click must record at once and open no window.
        CObj(Button).SkipHistoryWindow = True : CObj(Button).Type = "Call Completed" : CObj(Button).Duration = 30 : CObj(Button).Regarding = "Renewal"
        Dim rows = Recorded(Sub() Assert.Empty(Shown(Sub() Click(Button))))
        Dim contact = Fixture.App.ApplicationState.CurrentContact
        ' "Call Completed" is expected to be stored as TYPE Call and RESULT Call Completed, with
        ' the duration of 30 as given.
        Assert.Equal({contact.ID.ToString() & "|Call|Call Completed|Renewal|30|Chris Huffman"},
                     rows.Select(Function(r) String.Join("|", r("CONTACTID"), r("TYPE"), r("RESULT"), r("REGARDING"), r("DURATION"), r("RECORD_MANAGER"))))
    End Sub

    <Fact>
    Public Sub OtherwiseTheHistoryWindowOpensFilledInAndOKRecordsIt()
        ' Same click with the window on; the button must fill the host's dialog from these values.
        CObj(Button).SkipHistoryWindow = False : CObj(Button).Type = "Call Left Message" : CObj(Button).Duration = 45 : CObj(Button).Regarding = "Voicemail" : CObj(Button).Timer = 300
        Dim filled As String = Nothing
        Dim rows = Recorded(Sub() Assert.Equal({"NuRecordHistoryDialog"}, Shown(Sub() Click(Button), New Dictionary(Of String, Action(Of Form)) From {
            {"NuRecordHistoryDialog", Sub(f)
                                          MarkActive(f)
                                          ' The dialog is filled after it opens, so the test waits
                                          ' up to five seconds for the result box before reading
                                          ' any box.
                                          WaitFor(Function() Find(Of ComboBox)(f, "typeComboBox").Text = "Call Left Message")
                                          filled = Find(Of ComboBox)(f, "activityTypeComboBox").Text & "|" & Find(Of ComboBox)(f, "typeComboBox").Text & "|" & Find(Of ComboBox)(f, "durationCombo").Text & "|" & Find(Of TextBox)(f, "textBox").Text
                                          f.DialogResult = DialogResult.OK
                                      End Sub}})))
        ' The duration shows as "45 minutes" in the dialog but is stored as 45.
        Assert.Equal("Call|Call Left Message|45 minutes|Voicemail", filled)
        Assert.Equal({"Call Left Message|45|Voicemail"}, rows.Select(Function(r) r("RESULT") & "|" & r("DURATION") & "|" & r("REGARDING")))
    End Sub

    <Fact>
    Public Sub FirstTickGoesOnWhenTheDialogHadNoActivityTypeBox()
        ' A button not clicked before holds no activity type box, as after a failed lookup in the dialog.
        Using fresh = CType(Activator.CreateInstance(Button.GetType()), Control), tick As New Timer With {.Enabled = True}
            ' tmr1_tick is private, so reflection calls it with the test's timer as the sender.
            fresh.GetType().GetMethod("tmr1_tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fresh, {tick, EventArgs.Empty})
            ' The tick must still stop its timer.
            Assert.False(tick.Enabled)
        End Using
    End Sub
End Class
