' 125 CopyToClipboardButton: a template filled with the current record's fields, on the clipboard.
Imports ActHost

''' <summary>
''' Tests the button that copies a template to the clipboard, with field names in square brackets
''' replaced by the current record's values. Lines whose fields come out empty are dropped. A blank
''' template or an empty result shows a message instead, and an expired trial shows the trial form.
''' In every one of those cases the clipboard keeps its earlier text. The designer's command verb
''' inserts a field of the layout at the caret.
''' </summary>
<Collection("Host")>
Public Class CopyToClipboardTests
    Implements IClassFixture(Of ButtonsFixture)

    Private ReadOnly Fixture As HostFixture

    Public Sub New(ByVal launched As ButtonsFixture)
        Dim fixture = launched.Host
        Me.Fixture = fixture
        fixture.App.Show()
        fixture.App.ShowDetailView("Contact")
        TrialUsed(Nothing)
        ' The clipboard is seeded with a marker so the tests can tell when nothing was copied.
        Clipboard.SetText("before")
    End Sub

    Private ReadOnly Property Copy As Control
        Get
            Return Fixture.LayoutControl("Fenmelix.GeneralPack.CopyToClipboardButton.Component.CopyToClipboardButton")
        End Get
    End Property

    Private Function Contact(ByVal index As Integer) As Act.Framework.Contacts.Contact
        Return Fixture.App.ApplicationState.CurrentContactList(index)
    End Function

    ''' <summary>
    ''' Sets the template late-bound, clicks the button and returns the modal forms shown, so an
    ''' empty result means the copy went through silently.
    ''' </summary>
    Private Function Copied(ByVal syntax As String) As List(Of String)
        CObj(Copy).Syntax = syntax
        Return Shown(Sub() Click(Copy))
    End Function

    <Fact>
    Public Sub ClickCopiesTheTemplateFilledWithTheCurrentRecordsFields()
        Fixture.App.ApplicationState.CurrentContact = Contact(1)
        Assert.Empty(Copied("To: [Contact]" & vbLf & "[Title] (" & "[InternalID])" & vbLf & "[NowDate]"))
        ' Lines joined by LF in the template come out joined by CRLF. [InternalID] becomes the
        ' record's ID, and [NowDate] becomes today's short date.
        Assert.Equal("To: Allison Mikola" & vbCrLf & "Sales Manager (" & Contact(1).ID.ToString() & ")" & vbCrLf & Now.ToShortDateString(), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub LinesOfEmptyFieldsAreDropped()
        Dim title = Fixture.App.ActFramework.Contacts.GetContactFieldDescriptor("TBL_CONTACT.JOBTITLE", True)
        Dim before = title.GetValue(Contact(2))
        Try
            title.SetValue(Contact(2), "")
            Fixture.App.ApplicationState.CurrentContact = Contact(2)
            Assert.Empty(Copied("[Title]" & vbLf & "[Contact]" & vbLf & "[Title]" & vbLf & "[E-mail]"))
            ' With the title empty, both [Title] lines are dropped, leaving the two lines that
            ' still have values.
            Assert.Equal("Brian Dunn" & vbCrLf & "brian@example.org", Clipboard.GetText())
            ' When every line is dropped, a message is shown instead of a copy.
            Assert.Equal({"MessageBoxForm|There is nothing to copy to the clipboard!"}, Copied("[Title]"))
        Finally
            title.SetValue(Contact(2), before)
        End Try
    End Sub

    <Fact>
    Public Sub BlankTemplateSaysTheButtonIsNotConfigured()
        ' A template of only a space and a line feed counts as blank, and the clipboard keeps the
        ' marker.
        Assert.Equal({"MessageBoxForm|This button has not been configured. Its command is blank!"}, Copied(" " & vbLf))
        Assert.Equal("before", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub OnceTheTrialIsOverNothingIsCopied()
        Try
            TrialUsed(22)
            ' Past the trial, the trial form is shown and the clipboard keeps the marker.
            Assert.Equal({"FormTrial"}, Copied("[Contact]"))
            Assert.Equal("before", Clipboard.GetText())
        Finally
            TrialUsed(Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CommandVerbEditsTheTemplateWithTheLayoutsFields()
        Dim designer = New LayoutDesigner(Copy.GetType(), Fixture.App.DetailViews("Contact"))
        Try
            CObj(designer.Control).Syntax = "Dear "
            Dim offered As String() = Nothing
            Assert.Equal({"frmEditor"}, Shown(Sub() designer.RunVerb("CopyToClipboard Command..."), New Dictionary(Of String, Action(Of Form)) From {
                {"frmEditor", Sub(f)
                                  Dim fields = Find(Of ComboBox)(f, "CboACTFields")
                                  offered = fields.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToArray()
                                  Dim text = Find(Of RichTextBox)(f, "rtbSyntax")
                                  ' The caret is moved to the end, so the selected field is
                                  ' appended after "Dear " as [First Name].
                                  text.SelectionStart = text.TextLength
                                  fields.SelectedIndex = Array.IndexOf(offered, "First Name")
                                  Find(Of Button)(f, "btnOK").PerformClick()
                              End Sub}}))
            Assert.Contains("Birth Date", offered)
            Assert.Contains("NowDate", offered)
            ' The field is inserted in square brackets, as the template syntax expects.
            Assert.Equal("Dear [First Name]", CObj(designer.Control).Syntax)
        Finally
            designer.Surface.Dispose()
        End Try
    End Sub
End Class
