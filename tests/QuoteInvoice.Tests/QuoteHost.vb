' The launcher that every test of this project shares, and the helpers of 065's tests: the add-on's
' own members (its plug-in module is not public) and settings, templates and messages.
Imports ClosedXML.Excel
Imports Fenmelix.ExcelQuoteInvoiceMakerII

<CollectionDefinition("QuoteInvoice")>
Public Class QuoteInvoiceCollection
    Implements ICollectionFixture(Of QuoteHost)
End Class

Public Class QuoteHost
    Implements IDisposable

    Public Host As HostFixture
    Public Shared ReadOnly Documents As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "quotes-" & Guid.NewGuid().ToString("N"))).FullName
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static

    Public Sub New()
        ' A template folder of this run's own (the add-on's default one is shared by all users), set
        ' before the logon that reads its template settings.
        Setting("TEMPLATE_FOLDER", IO.Directory.CreateDirectory(IO.Path.Combine(Documents, "templates")).FullName)
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
        Setting("DOCUMENT_FOLDER", Documents)
        ' The temporary copies of the templates, named by the second, in a folder of this run's own.
        Setting("TEMP_FOLDER_LOCATION", IO.Directory.CreateDirectory(IO.Path.Combine(Documents, "temp")).FullName & IO.Path.DirectorySeparatorChar)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub

    Public Shared Function Member(ByVal type As String, ByVal name As String) As Object
        Dim t = GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMakerII." & type)
        Return If(t.GetField(name, Flags)?.GetValue(Nothing), t.GetProperty(name, Flags)?.GetValue(Nothing))
    End Function

    Public Shared Function [Call](ByVal type As String, ByVal name As String, ParamArray args As Object()) As Object
        Return GetType(FormMain).Assembly.GetType("Fenmelix.ExcelQuoteInvoiceMakerII." & type).GetMethod(name, Flags).Invoke(Nothing, args)
    End Function

    Public Shared Sub Setting(ByVal name As String, ByVal value As Object)
        CObj(Member("Plugin", "ThisAddon")).ApplicationSettings.SetSetting(Member("AppSettings", name), value)
    End Sub

    Public Shared Function Setting(ByVal name As String) As Object
        Return CObj(Member("Plugin", "ThisAddon")).ApplicationSettings.GetSettingFromAllLocations(Member("AppSettings", name))
    End Function

    Public Shared ReadOnly Property Templates As String
        Get
            Return CStr(Setting("TEMPLATE_FOLDER"))
        End Get
    End Property

    ''' <summary>A template in the template folder: a sheet with these cells (A1 = ...).</summary>
    Public Shared Sub Template(ByVal name As String, ByVal cells As Dictionary(Of String, String))
        Using book As New XLWorkbook()
            Dim ws = book.Worksheets.Add("Quote")
            For Each c In cells
                ws.Cell(c.Key).Value = c.Value
            Next
            book.SaveAs(IO.Path.Combine(Templates, name))
        End Using
    End Sub

    Public Shared Function Cells(ByVal path As String) As List(Of String)
        Using book As New XLWorkbook(path)
            Dim ws = book.Worksheet(1)
            Return ws.RangeUsed().Rows().Select(Function(r) String.Join("|", r.Cells().Select(Function(c) c.GetFormattedString())) & If(r.WorksheetRow().IsHidden, " (hidden)", "")).ToList()
        End Using
    End Function

    ''' <summary>Runs an action answering its windows (a message box by the answer given, after its text is noted);
    ''' the texts of the message boxes, other windows by their type name.</summary>
    Public Shared Function Messages(ByVal command As Action, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim texts As New Queue(Of String)
        answers = If(answers, New Dictionary(Of String, Action(Of Form)))
        Dim answer As Action(Of Form) = Nothing
        answers.TryGetValue("MessageBoxForm", answer)
        answers("MessageBoxForm") = Sub(f)
                                        texts.Enqueue(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                        answer?.Invoke(f)
                                    End Sub
        Return Answering(command, answers).Select(Function(n) If(n = "MessageBoxForm", texts.Dequeue(), n)).ToList()
    End Function

    ''' <summary>The main window: the template picked from the list, the autonumber by name, the format and
    ''' whether to open the document; OK pressed. The windows it opened.</summary>
    Public Shared Function Merge(ByVal template As String, ByVal autonumber As String, ByVal pdf As Boolean, ByVal open As Boolean, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Using f As New FormMain()
            f.Show()
            Find(Of ListBox)(f, "lstTemplates").SelectedItem = template
            Dim numbers = Find(Of ComboBox)(f, "cboAutoNumber")
            If autonumber IsNot Nothing Then numbers.SelectedItem = numbers.Items.Cast(Of Object)().Single(Function(o) TypeOf o Is Autonumber AndAlso CType(o, Autonumber).Name = autonumber)
            Find(Of ComboBox)(f, "cboFileFormat").SelectedIndex = If(pdf, 1, 0)
            Find(Of CheckBox)(f, "chkOpenDocument").Checked = open
            Return Messages(Sub() Find(Of Button)(f, "btnOK").PerformClick(), answers)
        End Using
    End Function
End Class
