' The launcher that every test of this project shares (the add-on's registration keeps the first
' host it saw), the add-on's settings and fillable PDF forms made with PDFsharp.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PdfSharp.Pdf.AcroForms
Imports Fenmelix.ActToPDFForms

<CollectionDefinition("PDF")>
Public Class PdfCollection
    Implements ICollectionFixture(Of PdfHost)
End Class

Public Class PdfHost
    Implements IDisposable

    Public Host As HostFixture
    ''' <summary>The add-on's form folder (templates, Autonumbers.ini) and document folder.</summary>
    Public Shared ReadOnly Forms As String = Folder("forms")
    Public Shared ReadOnly Documents As String = Folder("documents")

    Public Sub New()
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
        Setting("DEFAULTFORM_FOLDER", Forms)
        Setting("DOCUMENT_FOLDER", Documents)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub

    Private Shared Function Folder(ByVal name As String) As String
        Return System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "pdf-" & name & "-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>The add-on's descriptor (Plugin.ThisAddon).</summary>
    Public Shared Function Addon() As Fenmelix.ACTExpo.FenmelixAddon
        Return CType(GetType(ExpoPDF).Assembly.GetType("Fenmelix.ActToPDFForms.Plugin").GetField("ThisAddon").GetValue(Nothing), Fenmelix.ACTExpo.FenmelixAddon)
    End Function

    ''' <summary>One of the add-on's settings (AppSettings), written as its preferences do.</summary>
    Public Shared Sub Setting(ByVal name As String, ByVal value As Object)
        Dim s = GetType(ExpoPDF).Assembly.GetType("Fenmelix.ActToPDFForms.AppSettings").GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Addon.ApplicationSettings.SetSetting(s, value, Fenmelix.ACTExpo.ApplicationSettings.Location.CurrentUser)
    End Sub

    Public Shared Function Setting(ByVal name As String) As Object
        Dim s = GetType(ExpoPDF).Assembly.GetType("Fenmelix.ActToPDFForms.AppSettings").GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return Addon.ApplicationSettings.GetSettingFromAllLocations(s)
    End Function

    ''' <summary>A fillable form in the form folder: text boxes Name and Company, a check box Member,
    ''' a combo box Country (Canada, United States), a multi-select list Title (President, Buyer,
    ''' Sales Manager) and a text box Number (not fillable: a page alone); its path.</summary>
    Public Shared Function Form(ByVal name As String, Optional ByVal fillable As Boolean = True) As String
        Dim doc As New PdfDocument()
        Dim page = doc.AddPage()
        Dim path = System.IO.Path.Combine(Forms, name & ".pdf")
        If Not fillable Then doc.Save(path) : Return path
        Dim fields As New PdfArray(doc)
        Dim annots As New PdfArray(doc)
        Dim add = Sub(kind As String, fieldName As String, flags As Integer, options As String())
                      Dim f As New PdfDictionary(doc)
                      f.Elements("/Type") = New PdfName("/Annot")
                      f.Elements("/Subtype") = New PdfName("/Widget")
                      f.Elements("/FT") = New PdfName(kind)
                      f.Elements("/T") = New PdfString(fieldName)
                      f.Elements("/Rect") = New PdfArray(doc, New PdfInteger(50), New PdfInteger(700 - 40 * fields.Elements.Count), New PdfInteger(250), New PdfInteger(720 - 40 * fields.Elements.Count))
                      If flags <> 0 Then f.Elements("/Ff") = New PdfInteger(flags)
                      If options IsNot Nothing Then f.Elements("/Opt") = New PdfArray(doc, options.Select(Function(o) CType(New PdfString(o), PdfItem)).ToArray())
                      If kind = "/Btn" Then
                          Dim states As New PdfDictionary(doc)
                          For Each state In {"/Yes", "/Off"}
                              Dim look As New PdfDictionary(doc)
                              doc.Internals.AddObject(look)
                              states.Elements(state) = look.Reference
                          Next
                          Dim appearance As New PdfDictionary(doc)
                          appearance.Elements("/N") = states
                          f.Elements("/AP") = appearance
                          f.Elements("/V") = New PdfName("/Off")
                          f.Elements("/AS") = New PdfName("/Off")
                      End If
                      doc.Internals.AddObject(f)
                      fields.Elements.Add(f.Reference)
                      annots.Elements.Add(f.Reference)
                  End Sub
        add("/Tx", "Name", 0, Nothing)
        add("/Tx", "Company", 0, Nothing)
        add("/Btn", "Member", 0, Nothing)
        add("/Ch", "Country", 1 << 17, {"Canada", "United States"})
        add("/Ch", "Title", 1 << 21, {"President", "Buyer", "Sales Manager"})
        add("/Tx", "Number", 0, Nothing)
        page.Elements("/Annots") = annots
        Dim acro As New PdfDictionary(doc)
        acro.Elements("/Fields") = fields
        doc.Internals.AddObject(acro)
        doc.Internals.Catalog.Elements("/AcroForm") = acro.Reference
        doc.Save(path)
        Return path
    End Function

    ''' <summary>The AutoNumber schemes of the form folder (Autonumbers.ini), written anew.</summary>
    Public Shared Sub Autonumbers(ByVal ini As String)
        System.IO.File.WriteAllText(System.IO.Path.Combine(Forms, "Autonumbers.ini"), ini)
    End Sub

    ''' <summary>The fields of a PDF file and their values (/V) as PDFsharp reads them.</summary>
    Public Shared Function Values(ByVal path As String) As Dictionary(Of String, String)
        Dim doc = PdfReader.Open(path, PdfDocumentOpenMode.Import)
        Dim result As New Dictionary(Of String, String)
        For Each name In doc.AcroForm.Fields.Names
            Dim v = doc.AcroForm.Fields(name).Elements("/V")
            result(name) = If(v Is Nothing, Nothing, If(TypeOf v Is PdfArray, String.Join(";", DirectCast(v, PdfArray).Elements.Select(Function(e) DirectCast(e, PdfString).Value)), If(TypeOf v Is PdfString, DirectCast(v, PdfString).Value, v.ToString())))
        Next
        Return result
    End Function

    ''' <summary>A form's field mapping, saved in its settings file as the field map window saves it:
    ''' each PDF field to a contact, company or opportunity field ("C:", "Y:", "O:" and TABLE.COLUMN), a
    ''' product field ("P:" and its display name for row 1, "P2:" for row 2) or a variable ("V:AutoNumber").</summary>
    Public Shared Sub Map(ByVal path As String, ByVal mapping As Dictionary(Of String, String), Optional ByVal namingConvention As String = Nothing, Optional ByVal attachment As ExpoPDFSettings.AttachmentEnum = ExpoPDFSettings.AttachmentEnum.HistoryAsFile)
        Dim pdf As New ExpoPDF(path)
        Dim list As New MergeFieldList()
        For Each pair In mapping
            Dim field As New MergeField With {.Name = pair.Key}
            Dim target = pair.Value.Substring(pair.Value.IndexOf(":"c) + 1)
            Dim row = If(Char.IsDigit(pair.Value(1)), pair.Value(1).ToString(), "1")
            Select Case pair.Value(0)
                Case "V"c : field.SetFunction(target)
                Case "C"c : field.SetActField(Act.UI.ActApplication.Instance.ActFramework.Contacts.GetContactFieldDescriptor(target), MergeField.MapTypeEnum.ContactField)
                Case "Y"c : field.SetActField(Act.UI.ActApplication.Instance.ActFramework.Companies.GetCompanyFieldDescriptor(target), MergeField.MapTypeEnum.CompanyField)
                Case "O"c : field.SetActField(Act.UI.ActApplication.Instance.ActFramework.Opportunities.GetFieldDescriptor(target), MergeField.MapTypeEnum.OpportunityField, "1")
                Case "P"c : field.SetActField(Fenmelix.ACTExpo.ProductFieldsManager.AllFieldsByDisplayName(Act.UI.ActApplication.Instance)(target), MergeField.MapTypeEnum.ProductField, row)
            End Select
            list.Add(field)
        Next
        pdf.Settings.SavedSettings.MergeFieldList = list
        If namingConvention IsNot Nothing Then pdf.Settings.SavedSettings.NamingConvention = namingConvention
        pdf.Settings.SavedSettings.Attachment = attachment
        pdf.Settings.SaveToFile()
    End Sub
End Class
