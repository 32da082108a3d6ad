' 007 Advanced Excel Templates II: its command (Tools menu; made for host v17, the add-on refuses this
' host's v22 with its own message: its main window is tested behind that check) opens the main window,
' where the chosen template is merged with the current record or list into documents named by the
' template's naming convention, opened or attached to the records.
Imports Fenmelix.AdvancedExcelTemplatesII
Imports Fenmelix.ExcelQuoteInvoiceMakerII

<Collection("Templates")>
Public Class MergeTests
    Private ReadOnly Fixture As TemplatesHost
    Private Const ChrisID As String = "c0000000-0000-4000-8000-000000000001"
    ''' <summary>
    ''' Confirmation text that ModalWindows.Answer reports for a single attached document, as the
    ''' window's form type and its message joined by "|".
    ''' </summary>
    Private Const Attached As String = "MessageBoxForm|The file has been successfully attached to the History tab."

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test against the
    ''' one shared host.
    ''' </summary>
    Public Sub New(ByVal launched As TemplatesHost)
        Fixture = launched
        Fixture.App.ShowDetailView("Contact")
        ' The current list is set to all contacts; the list tests below expect it to hold exactly
        ' three, in the order used for sheets and file numbers.
        Fixture.App.ApplicationState.CurrentContactList = Fixture.App.ActFramework.Contacts.GetContacts(Nothing)
        ' The documents folder is emptied so that each test's file names start without numeric
        ' suffixes.
        For Each f In IO.Directory.GetFiles(TemplatesHost.Documents)
            IO.File.Delete(f)
        Next
        ' Template settings written by an earlier test would otherwise change the naming
        ' convention or row hiding seen here.
        IO.File.Delete(IO.Path.Combine(TemplatesHost.Templates, "TemplateSettings.ini"))
        ' The Quotes autonumber is reset to Syntax Q-[#] with Next 0099, so the autonumber test
        ' always expects Q-0099 followed by 0100.
        IO.File.WriteAllText(IO.Path.Combine(TemplatesHost.Templates, "Autonumbers.ini"), "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf & "Next=0099" & vbLf & "DocumentLocation=" & TemplatesHost.Documents & vbLf)
        ' Every placeholder is on the sheet "Quote", which is the name the Template helper gives
        ' it; A3's field does not exist, so that cell keeps only "x".
        TemplatesHost.Template("Letter.xlsx", New Dictionary(Of String, String) From {{"A1", "Dear [[C:Contact]]"}, {"A2", "[[C:Title]] of [[C:Company]]"}, {"A3", "[[Y:Nothing Such]]x"}})
    End Sub

    ''' <summary>
    ''' Attachments are identified by the Regarding text of the contact's histories that carry an
    ''' attachment, and the tests expect that text to be the document's file name.
    ''' </summary>
    Private Function Attachments(ByVal contact As Act.Framework.Contacts.Contact) As IEnumerable(Of String)
        Return Fixture.App.ActFramework.Histories.GetHistories(Nothing, contact, Nothing, True).Where(Function(h) h.Attachment IsNot Nothing).Select(Function(h) h.Regarding)
    End Function

    ''' <summary>
    ''' Read on each access, so it always reflects the list set in the constructor.
    ''' </summary>
    Private ReadOnly Property Contacts As Act.Framework.Contacts.ContactList
        Get
            Return Fixture.App.ApplicationState.CurrentContactList
        End Get
    End Property

    <Fact>
    Public Sub TheCommandRefusesThisHostAndTheMainWindowMergesTheCurrentContactIntoADocumentAttachedToIt()
        ' RunCommand still returns True when the add-on refuses the host, so the refusal is
        ' checked through the single message box collected here.
        Dim refused = ModalWindows.Answer(Sub() Assert.True(Fixture.App.RunCommand("act-ui://com.act/application/menu/tools/Advanced Excel Templates II")))
        Assert.StartsWith("MessageBoxForm|This add-on is designed to work with v17.", refused.Single())
        ' Merge type index 0 merges the current contact alone. Main drops the main window itself,
        ' so only the confirmation box is left.
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 0, False, False)))
        Dim doc = IO.Path.Combine(TemplatesHost.Documents, "Letter.xlsx")
        ' Unknown fields are blanked.
        Assert.Equal({"Dear Chris Huffman", "President of Demo Corp", "x"}, TemplatesHost.Sheets(doc)("Quote"))
        Assert.Contains("Letter.xlsx", Attachments(Fixture.App.ApplicationState.CurrentContact))
    End Sub

    <Fact>
    Public Sub TheCurrentListIsMergedIntoOneWorkbookWithASheetPerRecordAttachedToEach()
        ' Index 1 merges the whole list into a single workbook, and no message box is shown.
        Assert.Empty(TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 1, False, False)))
        Dim doc = IO.Path.Combine(TemplatesHost.Documents, "Letter.xlsx")
        Dim sheets = TemplatesHost.Sheets(doc)
        ' The template sheet is repeated once for each record, and the copies are numbered as
        ' Quote(1), Quote(2), and so on.
        Assert.Equal({"Quote", "Quote(1)", "Quote(2)"}, sheets.Keys)
        ' The sheets follow the list order: sheet n's first row greets contact n.
        Assert.Equal(Contacts.Cast(Of Act.Framework.Contacts.Contact)().Select(Function(c) "Dear " & c.FullName), sheets.Values.Select(Function(rows) rows(0)))
        For Each c As Act.Framework.Contacts.Contact In Contacts
            Assert.Contains("Letter.xlsx", Attachments(c))
        Next
    End Sub

    <Fact>
    Public Sub TheCurrentListIsMergedIntoAFilePerRecordEachAttachedToItsRecord()
        ' Index 2 writes a separate file for each record, and a single message reports the count.
        Assert.Equal({"MessageBoxForm|The 3 files have been successfully attached to the History tabs."}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 2, False, False)))
        ' The same name taken is numbered.
        Dim names = {"Letter.xlsx", "Letter1.xlsx", "Letter2.xlsx"}
        ' The sorted names match the list order, because each later record takes the next free
        ' suffix: Letter, then Letter1, then Letter2.
        Assert.Equal(names, IO.Directory.GetFiles(TemplatesHost.Documents).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n))
        For i = 0 To 2
            Assert.Equal("Dear " & Contacts(i).FullName, TemplatesHost.Sheets(IO.Path.Combine(TemplatesHost.Documents, names(i)))("Quote")(0))
            Assert.Contains(names(i), Attachments(Contacts(i)))
        Next
    End Sub

    <Fact>
    Public Sub APdfIsWrittenFromTheWorkbookResavedByExcelAndAttached()
        ' With pdf True, file format index 1 is selected, and only the PDF is left in the
        ' documents folder.
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 0, True, False)))
        Dim pdf = IO.Directory.GetFiles(TemplatesHost.Documents).Single()
        ' The upper-case extension is part of the expected name.
        Assert.Equal("Letter.PDF", IO.Path.GetFileName(pdf))
        ' The first four characters of the file must be the PDF header.
        Assert.Equal("%PDF", New String(IO.File.ReadAllText(pdf).Take(4).ToArray()))
        Assert.Contains("Letter.PDF", Attachments(Fixture.App.ApplicationState.CurrentContact))
    End Sub

    <Fact>
    Public Sub APdfPerRecordLeavesTheUsersWorkbookOfTheSameNameAsItWas()
        Dim mine = IO.Path.Combine(TemplatesHost.Documents, "Letter.xlsx")
        ' A workbook that has the template's name already sits in the documents folder before the
        ' merge.
        IO.File.Copy(IO.Path.Combine(TemplatesHost.Templates, "Letter.xlsx"), mine)
        Dim before = IO.File.ReadAllBytes(mine)
        Assert.Equal({"MessageBoxForm|The 3 files have been successfully attached to the History tabs."}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 2, True, False)))
        ' Ordinal order puts "Letter.PDF" before "Letter.xlsx" ('P' 0x50 < 'x' 0x78), and
        ' "Letter.xlsx" before "Letter1.PDF" ('.' 0x2E < '1' 0x31). Letter.PDF takes no suffix
        ' even though Letter.xlsx exists, so only names with the same extension are counted as
        ' taken.
        Assert.Equal({"Letter.PDF", "Letter.xlsx", "Letter1.PDF", "Letter2.PDF"}, IO.Directory.GetFiles(TemplatesHost.Documents).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        ' Compared byte for byte, so the user's file was neither rewritten nor resaved.
        Assert.Equal(before, IO.File.ReadAllBytes(mine))
    End Sub

    <Fact>
    Public Sub TheAutonumberFillsItsPlaceholderIsWrittenToTheTransferFieldAndMovesOnKeepingItsWidth()
        TemplatesHost.Template("Quote.xlsx", New Dictionary(Of String, String) From {{"A1", "No [[V:AutoNumber]]"}})
        ' The autonumber's own folder (here the documents folder again) takes the document.
        Dim settings As New TemplateSettings(New IO.FileInfo(IO.Path.Combine(TemplatesHost.Templates, "Quote.xlsx"))) With {.AutoNumberTransferField = "TBL_CONTACT.CUST_DOCUMENT", .NamingConvention = "[TemplateName] [AutoNumber]"}
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Quote.xlsx", 0, False, False, "Quotes")))
        ' The naming convention "[TemplateName] [AutoNumber]" with template Quote and number
        ' Q-0099 gives "Quote Q-0099", plus the extension.
        Assert.Equal({"Quote Q-0099.xlsx"}, IO.Directory.GetFiles(TemplatesHost.Documents).Select(AddressOf IO.Path.GetFileName))
        Assert.Equal({"No Q-0099"}, TemplatesHost.Sheets(IO.Path.Combine(TemplatesHost.Documents, "Quote Q-0099.xlsx"))("Quote"))
        Assert.Equal("Q-0099", Fixture.App.ApplicationState.CurrentContact.Fields("TBL_CONTACT.CUST_DOCUMENT", True))
        ' 0099 + 1 = 100, padded back to the four digits of the stored value, which gives "0100".
        Assert.Equal("0100", AutonumberManager.GetAutonumbers().Single().NextNumber)
    End Sub

    <Fact>
    Public Sub OpeningTheWorkbookRunsTheExcelProgramWithTheMergeSettingsAndTheSheetListAndListensForItsReturn()
        ' The log is deleted first, so Waited returns only what this merge's launch writes.
        IO.File.Delete(TemplatesHost.ExcelLog)
        Assert.Empty(TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 1, False, True)))
        Dim doc = IO.Path.Combine(TemplatesHost.Documents, "Letter.xlsx")
        ' The configured executable writes its arguments to the log, and the only argument is the
        ' merged document's path.
        Assert.Equal(doc, TemplatesHost.Waited(TemplatesHost.ExcelLog))
        ' These settings must be stored before the workbook is opened: the template's path, the
        ' open mode "Merge" and source record type "1" for a list merge.
        Assert.Equal({IO.Path.Combine(TemplatesHost.Templates, "Letter.xlsx"), "Merge", "1"}, {"ADDIN_TEMPLATE", "ADDIN_OPENMODE", "ADDIN_SOURCERECORDTYPE"}.Select(Function(n) CStr(TemplatesHost.Setting(n))))
        Dim sheets = IO.File.ReadAllLines(CStr(TemplatesHost.Setting("ADDIN_SHEETLISTFILE")))
        ' The sheet list file is in INI form and maps each sheet name to the ID of the contact
        ' merged into it, in list order.
        Assert.Equal({"[Sheets]", "Quote=" & Contacts(0).ID.ToString(), "Quote(1)=" & Contacts(1).ID.ToString(), "Quote(2)=" & Contacts(2).ID.ToString()}, sheets)
        ' An enabled timer shows the add-on is listening for what the workbook returns.
        Assert.True(CType(TemplatesHost.Member("modConnectionExcel", "Timer"), Timer).Enabled)
        ' Listening is stopped so the timer does not run into later tests on the shared host.
        TemplatesHost.Call("modConnectionExcel", "StopListening")
    End Sub

    <Fact>
    Public Sub TheNamingConventionsTokensAndFunctionsAreWorkedOutAndIllegalCharactersReplaced()
        Dim settings As New TemplateSettings(New IO.FileInfo(IO.Path.Combine(TemplatesHost.Templates, "Letter.xlsx"))) With {
            .NamingConvention = "Ucase(Left([Contact.First Name];3))-Initials([Contact.Contact])-Mid(abcdef;2;3)-[Company.Name]/[Year]", .ReplacementCharacter = "_"}
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 0, False, False)))
        ' A company token on a contact view stays as written (its brackets then replaced as illegal? no: kept).
        Assert.Equal("CHR-CH-bcd-[Company_Name]_" & Now.Year & ".xlsx", IO.Path.GetFileName(IO.Directory.GetFiles(TemplatesHost.Documents).Single()))
    End Sub

    <Fact>
    Public Sub AnEmptyNameStopsTheMergeWithItsMessage()
        ' Trim of a blank argument leaves an empty name.
        Dim settings As New TemplateSettings(New IO.FileInfo(IO.Path.Combine(TemplatesHost.Templates, "Letter.xlsx"))) With {.NamingConvention = "Trim( )"}
        ' The message names the record whose name came out empty, and the merge stops there.
        Assert.Equal({"MessageBoxForm|The merged file name for record Chris Huffman would be empty, based on your naming convention. Please check your naming convention."}, TemplatesHost.Main(TemplatesHost.Merging("Letter.xlsx", 0, False, False)))
        ' No document is written once the name is found to be empty.
        Assert.Empty(IO.Directory.GetFiles(TemplatesHost.Documents))
    End Sub

    <Fact>
    Public Sub OnlyOpportunityAndProductRowsLeftEmptyAreHiddenAndOnlyWhenTheTemplateSaysSo()
        ' A2 is a product row and A4 an opportunity row, and neither has data. A3 is an unknown
        ' contact field. B4 holds text that no merge changes.
        TemplatesHost.Template("Rows.xlsx", New Dictionary(Of String, String) From {{"A1", "[[C:Contact]]"}, {"A2", "[[P:Name.Row1]]"}, {"A3", "[[C:Nothing Such]]"}, {"A4", "[[O:Nothing Such.Row1]]"}, {"B4", "kept"}})
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Rows.xlsx", 0, False, False)))
        ' Only row 2 is hidden: row 3 is not a product or opportunity row, and row 4 still
        ' contains "kept".
        Assert.Equal({"Chris Huffman|", "| (hidden)", "|", "|kept"}, TemplatesHost.Sheets(IO.Path.Combine(TemplatesHost.Documents, "Rows.xlsx"))("Quote"))
        ' DeleteBlankLines is turned off for this template, through the same template settings the
        ' merge reads.
        Dim settings As New TemplateSettings(New IO.FileInfo(IO.Path.Combine(TemplatesHost.Templates, "Rows.xlsx"))) With {.DeleteBlankLines = False}
        Assert.Equal({Attached}, TemplatesHost.Main(TemplatesHost.Merging("Rows.xlsx", 0, False, False)))
        ' The second merge writes Rows1.xlsx because Rows.xlsx from the first merge is still
        ' there, and no row in it is hidden.
        Assert.Equal({"Chris Huffman|", "|", "|", "|kept"}, TemplatesHost.Sheets(IO.Path.Combine(TemplatesHost.Documents, "Rows1.xlsx"))("Quote"))
    End Sub
End Class
