' 061 Act! to PDF Forms: its command in the contact, company, group and opportunity views (made for
' host v17, the add-on refuses this host's v22 with its own message: its main window is tested behind
' that check) fills a PDF form's fields from the current record as its field map says, names the
' filled form by its naming convention in the document folder and attaches it to the record.
Imports Fenmelix.ActToPDFForms

<Collection("PDF")>
Public Class ActToPDFFormsTests
    Private ReadOnly Fixture As HostFixture
    Private Const Urn As String = "act-ui://com.act/application/menu/tools/Act! to PDF Forms"

    Public Sub New(ByVal launched As PdfHost)
        Fixture = launched.Host
        Fixture.App.ShowListView("Contact")
        For Each f In IO.Directory.GetFiles(PdfHost.Documents)
            IO.File.Delete(f)
        Next
    End Sub

    ''' <summary>A message box's text.</summary>
    Private Shared Function Text(ByVal f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>The main window as the command opens it once the add-on's checks pass, the form chosen
    ''' from the frequent documents and the action picked, then Run pressed; the windows Run opened
    ''' (message boxes with their text).</summary>
    Private Shared Function Run(ByVal template As String, ByVal open As Boolean, Optional ByVal setUp As Action(Of frmMain) = Nothing) As List(Of String)
        PdfHost.Setting("FREQUENT_DOCUMENTS", template)
        Dim texts As New Queue(Of String)
        Using f As New frmMain()
            f.Show()
            Dim combo = Find(Of ComboBox)(f, "cboTemplate")
            combo.SelectedIndex = combo.Items.IndexOf(template)
            Find(Of RadioButton)(f, If(open, "rbOpen", "rbDoNotOpen")).Checked = True
            setUp?.Invoke(f)
            Return Answering(Sub() Find(Of Button)(f, "btnOK").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(m) texts.Enqueue(Text(m))}}).
                Select(Function(n) If(n = "MessageBoxForm", texts.Dequeue(), n)).ToList()
        End Using
    End Function

    <Fact>
    Public Sub TheCommandRefusesThisHostVersionWithItsOwnMessage()
        Dim texts As New List(Of String)
        Assert.Equal({"MessageBoxForm"}, Answering(Sub() Assert.True(Fixture.App.RunCommand(Urn)), New Dictionary(Of String, Action(Of Form)) From {{"MessageBoxForm", Sub(f) texts.Add(Text(f))}}))
        Assert.StartsWith("This add-on is designed to work with v17. We detected that your database version is v.22", texts.Single())
    End Sub

    <Fact>
    Public Sub RunFillsTheFormFromTheCurrentContactAndAttachesItToTheContact()
        Dim template = PdfHost.Form("Order")
        PdfHost.Map(template, New Dictionary(Of String, String) From {{"Name", "C:TBL_CONTACT.FULLNAME"}, {"Company", "C:TBL_CONTACT.COMPANYNAME"}})
        Dim contact = Fixture.App.ApplicationState.CurrentContact
        Dim before = Fixture.App.ActFramework.Histories.GetHistories(Nothing, contact, Nothing, True).Count
        Assert.Equal({"The document has been successfully attached!"}, Run(template, False))
        Dim filled = IO.Path.Combine(PdfHost.Documents, "Order.pdf")
        Dim values = PdfHost.Values(filled)
        Assert.Equal(CStr(contact.Fields("TBL_CONTACT.FULLNAME", True)), values("Name"))
        Assert.Equal(CStr(contact.Fields("TBL_CONTACT.COMPANYNAME", True)), values("Company"))
        Assert.Null(values("Number"))
        ' The template keeps its empty fields; the history of the contact holds the filled form.
        Assert.Null(PdfHost.Values(template)("Name"))
        Dim histories = Fixture.App.ActFramework.Histories.GetHistories(Nothing, contact, Nothing, True)
        Assert.Equal(before + 1, histories.Count)
        Dim history = histories.Cast(Of Act.Framework.Histories.History)().Single(Function(h) h.Regarding = "Order.pdf")
        Assert.Equal(values, PdfHost.Values(history.Attachment.FileName))
    End Sub
End Class
