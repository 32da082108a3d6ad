' 007's windows behind its main window: the template (a new blank one, one opened for editing, one
' scanned for its placeholders), the template settings with the naming-convention editor, and the
' preferences.
Imports Fenmelix.ExcelQuoteInvoiceMakerII

<Collection("Templates")>
Public Class WindowsTests
    Private ReadOnly Fixture As TemplatesHost
    ''' <summary>
    ''' A field initializer, so the template is rewritten for each test instance, which undoes the
    ''' AreaToScan range that the scanning test adds.
    ''' </summary>
    Private ReadOnly Letter As String = TemplatesHost.Template("Letter.xlsx", New Dictionary(Of String, String) From {{"A1", "Dear [[C:Contact]] [[V:Today's Date]]"}, {"A2", "[[Y:Name]] [[C:Title]]"}, {"A3", "[[O:Total.Row2]] [[My:Contact]]"}})

    Public Sub New(ByVal launched As TemplatesHost)
        Fixture = launched
        Fixture.App.ShowDetailView("Contact")
        ' Settings saved by the template settings test are removed, so each test starts from the
        ' defaults.
        IO.File.Delete(IO.Path.Combine(TemplatesHost.Templates, "TemplateSettings.ini"))
    End Sub

    <Fact>
    Public Sub NewOpensABlankTemplateAndEditOpensTheChosenOneInTheExcelProgram()
        Dim log = TemplatesHost.ExcelLog
        IO.File.Delete(log)
        ' New opens no further window and launches the configured executable with a new blank
        ' workbook.
        Assert.Empty(TemplatesHost.Main(Sub(f) ModalWindows.Find(Of Button)(f, "btnNew").PerformClick()))
        Dim blank = TemplatesHost.Waited(log)
        ' The blank template's name is AETTemplate, some digits, and .xlsx.
        Assert.Matches("AETTemplate\d+\.xlsx$", blank)
        Using book As New ClosedXML.Excel.XLWorkbook(blank)
            ' The blank workbook holds one sheet, named Sheet1.
            Assert.Equal({"Sheet1"}, book.Worksheets.Select(Function(w) w.Name))
        End Using
        ' Deleting both files keeps the blank template out of the templates list and gives the
        ' next Waited a fresh log.
        IO.File.Delete(blank)
        IO.File.Delete(log)
        Assert.Empty(TemplatesHost.Main(Sub(f)
                                            ModalWindows.Find(Of ListBox)(f, "lstTemplates").SelectedItem = "Letter.xlsx"
                                            ModalWindows.Find(Of Button)(f, "btnEdit").PerformClick()
                                        End Sub))
        ' Edit passes the chosen template's full path, the same path the Template helper returned.
        Assert.Equal(Letter, TemplatesHost.Waited(log))
    End Sub

    <Fact>
    Public Sub ATemplateIsScannedForItsPlaceholdersByPrefixWithinItsAreaToScan()
        ' Placeholders are sorted by prefix: C contact, Y company, O opportunity, My my record, V
        ' variable.
        Dim t As New Template(Letter, Template.OpeningMode.ForMerge)
        Assert.Equal({"[[C:Contact]]", "[[C:Title]]"}, t.ContactPlaceholders.Select(Function(p) p.Syntax))
        Assert.Equal({"[[Y:Name]]"}, t.CompanyPlaceholders.Select(Function(p) p.Syntax))
        Assert.Equal({"[[O:Total.Row2]]"}, t.OpportunityPlaceholders.Select(Function(p) p.Syntax))
        Assert.Equal({"[[My:Contact]]"}, t.MyRecordPlaceholders.Select(Function(p) p.Syntax))
        Assert.Equal({"[[V:Today's Date]]"}, t.VariablePlaceholders.Select(Function(p) p.Syntax))
        ' The template's record type is Contact.
        Assert.Equal(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, t.TableType())
        ' A range named AreaToScan limits the scan.
        Using book As New ClosedXML.Excel.XLWorkbook(Letter)
            ' The range is scoped to the worksheet and covers A2:A3, so A1's placeholders fall
            ' outside it.
            book.Worksheet(1).Range("A2:A3").AddToNamed("AreaToScan", ClosedXML.Excel.XLScope.Worksheet)
            book.Save()
        End Using
        t = New Template(Letter, Template.OpeningMode.ForMerge)
        Assert.Empty(t.ContactPlaceholders.Where(Function(p) p.Syntax = "[[C:Contact]]"))
        ' The record type is still Contact when A1 is left unscanned.
        Assert.Equal(Fenmelix.ACTExpo.ACTFunctions.TableType.Contact, t.TableType())
        ' The core name is the file name without its extension.
        Assert.Equal("Letter", t.CoreName())
    End Sub

    <Fact>
    Public Sub TheTemplateSettingsAreSavedWithTheTransferFieldAndTheEditorsNamingConvention()
        ' Exactly one autonumber is defined, so Single can pick it below.
        IO.File.WriteAllText(IO.Path.Combine(TemplatesHost.Templates, "Autonumbers.ini"), "[Quotes]" & vbLf & "Syntax=Q-[#]" & vbLf)
        Using f As New Fenmelix.AdvancedExcelTemplatesII.frmTemplateSettings(New IO.FileInfo(Letter))
            f.Show()
            ' Ticking the save box without a field is refused.
            ModalWindows.Find(Of CheckBox)(f, "chkSaveAutoNumber").Checked = True
            Assert.Equal({"MessageBoxForm|Please select a field for the AutoNumber or uncheck the Save the AutoNumber checkbox!"}, ModalWindows.Answer(Sub() ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()))
            Dim fields = ModalWindows.Find(Of ComboBox)(f, "cboAutonumberTransferField")
            ' The field with display name "Document" is stored as TBL_CONTACT.CUST_DOCUMENT.
            fields.SelectedItem = fields.Items.OfType(Of Act.Framework.ComponentModel.DBFieldDescriptor)().Single(Function(d) d.DisplayName = "Document")
            Dim numbers = ModalWindows.Find(Of ComboBox)(f, "cboAutoNumber")
            numbers.SelectedItem = numbers.Items.OfType(Of Autonumber)().Single()
            ModalWindows.Find(Of ComboBox)(f, "cboFileFormat").Text = "PDF"
            ' The shortcut option is stored as DocumentsTabAsShortcut.
            ModalWindows.Find(Of RadioButton)(f, "rbDocumentShortcut").Checked = True
            ModalWindows.Find(Of TextBox)(f, "txtReplacementCharacter").Text = "-"
            ' The editor's text comes back to the window.
            ModalWindows.Answer(Sub() ModalWindows.Find(Of Button)(f, "btnEditor").PerformClick(), New Dictionary(Of String, Action(Of Form)) From {{"frmSyntaxEditor", Sub(e)
                                                                                                                                                                      ModalWindows.Find(Of RichTextBox)(e, "rtbSyntax").Text = "[TemplateName]-[Year]"
                                                                                                                                                                      ModalWindows.Find(Of Button)(e, "btnOK").PerformClick()
                                                                                                                                                                  End Sub}})
            ' OK succeeds this time because a transfer field is now selected.
            ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        ' A new instance reads back what the window saved.
        Dim s As New TemplateSettings(New IO.FileInfo(Letter))
        Assert.Equal({"[TemplateName]-[Year]", "-", "TBL_CONTACT.CUST_DOCUMENT", "Quotes", "PDF"}, {s.NamingConvention, s.ReplacementCharacter, s.AutoNumberTransferField, s.DefaultAutoNumber, s.DefaultFileFormat})
        Assert.Equal(TemplateSettings.TypeOfAttachment.DocumentsTabAsShortcut, s.AttachmentType)
    End Sub

    <Fact>
    Public Sub ThePreferencesAreSavedAndTheCommandTextGoesToTheIconSettings()
        Using f As New Fenmelix.AdvancedExcelTemplatesII.frmAdvancedPreferences
            f.Show()
            ' The preferences open with the attach confirmation selected and the default command
            ' text.
            Assert.True(ModalWindows.Find(Of RadioButton)(f, "rbShowConfirmation").Checked)
            Assert.Equal("Create Quote or Invoice", ModalWindows.Find(Of TextBox)(f, "txtIcon").Text)
            ModalWindows.Find(Of TextBox)(f, "txtTempFolder").Text = TemplatesHost.Documents
            ModalWindows.Find(Of CheckBox)(f, "chkDoNotDeleteReturnedData").Checked = True
            ModalWindows.Find(Of TextBox)(f, "txtIcon").Text = "Make a quote"
            ModalWindows.Find(Of CheckBox)(f, "chkIconWithoutText").Checked = True
            ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
        End Using
        Try
            ' (The sound option plays its sound through winmm, which Mono has not.)
            Assert.Equal({TemplatesHost.Documents & "\", "True", "True"}, {"TEMP_FOLDER_LOCATION", "SHOW_ATTACH_CONFIRMATION", "DONOT_DELETE_RETURNFILE"}.Select(Function(n) CStr(TemplatesHost.Setting(n))))
            Dim icons = CObj(TemplatesHost.Member("Plugin", "OppTabIconSettings"))
            ' Ticking the icon-without-text box stores ShowText as "0".
            Assert.Equal({"Make a quote", "0"}, {icons.GetKeyValue("Command", "Text"), icons.GetKeyValue("Command", "ShowText")})
        Finally
            ' Reset because the collection shares one host, and the return test expects the data
            ' file to be deleted.
            TemplatesHost.Setting("DONOT_DELETE_RETURNFILE", False)
        End Try
    End Sub
End Class
