' What the workbook's add-in in Excel hands back through the registry (Temp\Return): field values
' written to the records, a history recorded, the document attached.
Imports Microsoft.Win32
Imports Fenmelix.ExcelQuoteInvoiceMakerII

<Collection("Templates")>
Public Class ReturnTests
    Private ReadOnly Fixture As TemplatesHost
    Private Const ChrisID As String = "c0000000-0000-4000-8000-000000000001"

    Public Sub New(ByVal launched As TemplatesHost)
        Fixture = launched
        Fixture.App.ShowDetailView("Contact")
        ' Deleting the template settings puts attachment handling back to its default for each
        ' test.
        IO.File.Delete(IO.Path.Combine(TemplatesHost.Templates, "TemplateSettings.ini"))
    End Sub

    Private ReadOnly Property Chris As Act.Framework.Contacts.Contact
        Get
            ' The contact is fetched again on each access, so field reads after a return see the
            ' values that were written.
            Return Fixture.App.ActFramework.Contacts.GetContactsByID(Nothing, {New Guid(ChrisID)})(0)
        End Get
    End Property

    <Fact>
    Public Sub TheListenerTakesTheReturnedValuesOnceAndWritesThemToTheRecords()
        Dim data = IO.Path.Combine(TemplatesHost.Documents, "return.ini")
        ' In the return data, the Records section names the record type, and each record's
        ' section, keyed by its ID, lists field display names with their new values.
        IO.File.WriteAllText(data, "[Records]" & vbLf & "Type=Contact" & vbLf & "[" & ChrisID & "]" & vbLf & "Title=Chairman" & vbLf & "Age=51" & vbLf)
        ' (Written through the listener's own key: Mono's registry shows a key the values it had when opened.)
        Dim returned = CType(TemplatesHost.Member("modConnectionExcel", "ExcelReturnKey"), RegistryKey)
        ' The returned value has eight "^"-separated parts. The third is the record ID and the
        ' eighth is the path of the data file.
        returned.SetValue("Return", String.Join("^", "1", "1", ChrisID, "False", "False", "", "", data))
        Dim texts = ModalWindows.Answer(Sub()
                                             TemplatesHost.Call("modConnectionExcel", "Listen")
                                             Dim until = Now.AddSeconds(3)
                                             ' Messages are pumped for up to 3 s, so the
                                             ' listener's timer can fire, until it deletes the
                                             ' data file after handling it.
                                             Do While Now < until AndAlso IO.File.Exists(data)
                                                 Application.DoEvents() : Threading.Thread.Sleep(20)
                                             Loop
                                         End Sub)
        ' The timer is stopped so it cannot handle a later test's value.
        TemplatesHost.Call("modConnectionExcel", "StopListening")
        Assert.Equal({"MessageBoxForm|1 record was updated successfully."}, texts)
        ' The display names Title and Age are written to the JOBTITLE and AGE fields.
        Assert.Equal({"Chairman", "51"}, {CStr(Chris.Fields("TBL_CONTACT.JOBTITLE", True)), CStr(Chris.Fields("TBL_CONTACT.AGE", True))})
        ' The value is cleared from the registry, so the same return is never handled twice.
        Assert.Null(returned.GetValue("Return"))
        ' The data file is deleted because DONOT_DELETE_RETURNFILE is off, which the preferences
        ' test restores.
        Assert.False(IO.File.Exists(data))
    End Sub

    <Fact>
    Public Sub ARecordIDThatMatchesNoRecordIsNotCountedAsUpdated()
        Dim data = IO.Path.Combine(TemplatesHost.Documents, "return.ini")
        ' A second record section carries a newly generated ID that matches no contact.
        IO.File.WriteAllText(data, "[Records]" & vbLf & "Type=Contact" & vbLf & "[" & ChrisID & "]" & vbLf & "Age=51" & vbLf & "[" & Guid.NewGuid().ToString() & "]" & vbLf & "Age=52" & vbLf)
        Dim value = String.Join("^", "1", "1", ChrisID, "False", "False", "", "", data)
        ' The count stays at one because only the matching record is counted.
        Assert.Equal({"MessageBoxForm|1 record was updated successfully."}, ModalWindows.Answer(Sub() TemplatesHost.Call("modConnectionExcel", "TreatDataReturnedFromExcel", value, False)))
    End Sub

    <Fact>
    Public Sub AHistoryWithTheAttachedDocumentIsRecordedAndDocumentsTabsTakeNeither()
        Dim doc = IO.Path.Combine(TemplatesHost.Documents, "Sent.xlsx")
        IO.File.WriteAllText(doc, "x")
        ' ADDIN_TEMPLATE tells the handler which template's settings to apply to the returned
        ' document.
        TemplatesHost.Setting("ADDIN_TEMPLATE", IO.Path.Combine(TemplatesHost.Templates, "Letter.xlsx"))
        ' Here the sixth part becomes the history's Regarding, the seventh is the document to
        ' attach, and the data file part is empty.
        Dim value = String.Join("^", "0", "1", ChrisID, "True", "True", "Quote sent", doc, "")
        Assert.Equal({"MessageBoxForm|The file has been successfully attached to the History tab."}, ModalWindows.Answer(Sub() TemplatesHost.Call("modConnectionExcel", "TreatDataReturnedFromExcel", value, False)))
        Dim h = Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True).Single(Function(x) x.Regarding = "Quote sent")
        Assert.NotNull(h.Attachment)
        ' A template whose documents go to the Documents tab: neither history nor attachment.
        Dim settings As New TemplateSettings("Letter.xlsx") With {.AttachmentType = TemplateSettings.TypeOfAttachment.DocumentAsFile}
        ' With documents going to the Documents tab as files, no confirmation is shown.
        Assert.Empty(ModalWindows.Answer(Sub() TemplatesHost.Call("modConnectionExcel", "TreatDataReturnedFromExcel", value.Replace("Quote sent", "Quote resent"), False)))
        Assert.DoesNotContain(Fixture.App.ActFramework.Histories.GetHistories(Nothing, Chris, Nothing, True), Function(x) x.Regarding = "Quote resent")
    End Sub
End Class
