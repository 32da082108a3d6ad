' The launcher that every test of this project shares (an add-on's registration keeps the first host it
' sees), shown, with helpers: 007's own members (its plug-in class is not public) and settings, the
' template folder (shared with 065, whose template settings and autonumbers 007's classes read),
' templates, documents, and the windows a command opens answered as a user would.
Imports ClosedXML.Excel
Imports Fenmelix.AdvancedExcelTemplatesII

<CollectionDefinition("Templates")>
Public Class TemplatesCollection
    Implements ICollectionFixture(Of TemplatesHost)
End Class

Public Class TemplatesHost
    Implements IDisposable

    Public ReadOnly Host As HostFixture
    Public Shared ReadOnly Documents As String = Folder("aet-")
    ''' <summary>065's template folder (where the template settings and autonumbers are kept) and temporary
    ''' folder, and 007's template folder, set before the launcher starts.</summary>
    Public Shared ReadOnly Templates As String = Folder("aet-templates-")
    ''' <summary>What the program standing for Excel was last started with.</summary>
    Public Shared ReadOnly ExcelLog As String = IO.Path.Combine(Templates, "excel.log")
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static

    Public Sub New()
        Dim quotes = GetType(Fenmelix.ExcelQuoteInvoiceMakerII.FormMain).Assembly
        Dim addon = quotes.GetType("Fenmelix.ExcelQuoteInvoiceMakerII.Plugin").GetField("ThisAddon", Flags).GetValue(Nothing)
        For Each name In {"TEMPLATE_FOLDER", "TEMP_FOLDER_LOCATION"}
            CObj(addon).ApplicationSettings.SetSetting(quotes.GetType("Fenmelix.ExcelQuoteInvoiceMakerII.AppSettings").GetField(name, Flags).GetValue(Nothing), Templates & "/")
        Next
        Setting("TEMPLATE_FOLDER", Templates)
        Host = New HostFixture()
        Host.App.Show()
        Setting("DOCUMENT_FOLDER", Documents)
        Setting("EXCEL_EXECUTABLE_PATH", Program(ExcelLog))
    End Sub

    Public ReadOnly Property App As Act.UI.ActApplication
        Get
            Return Host.App
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

    Private Shared Function Folder(ByVal prefix As String) As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Shared Function Member(ByVal type As String, ByVal name As String) As Object
        Dim t = GetType(FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplatesII." & type)
        Return If(t.GetField(name, Flags)?.GetValue(Nothing), t.GetProperty(name, Flags)?.GetValue(Nothing))
    End Function

    Public Shared Function [Call](ByVal type As String, ByVal name As String, ParamArray args As Object()) As Object
        Return GetType(FormMain).Assembly.GetType("Fenmelix.AdvancedExcelTemplatesII." & type).GetMethod(name, Flags).Invoke(Nothing, args)
    End Function

    Public Shared Sub Setting(ByVal name As String, ByVal value As Object)
        CObj(Member("Plugin", "ThisAddon")).ApplicationSettings.SetSetting(Member("AppSettings", name), value)
    End Sub

    Public Shared Function Setting(ByVal name As String) As Object
        Return CObj(Member("Plugin", "ThisAddon")).ApplicationSettings.GetSettingFromAllLocations(Member("AppSettings", name))
    End Function

    ''' <summary>A template in the template folder: a sheet with these cells (A1 = ...).</summary>
    Public Shared Function Template(ByVal name As String, ByVal cells As Dictionary(Of String, String)) As String
        Using book As New XLWorkbook()
            Dim ws = book.Worksheets.Add("Quote")
            For Each c In cells
                ws.Cell(c.Key).Value = c.Value
            Next
            book.SaveAs(IO.Path.Combine(Templates, name))
        End Using
        Return IO.Path.Combine(Templates, name)
    End Function

    ''' <summary>Each sheet's used rows, cells joined by "|".</summary>
    Public Shared Function Sheets(ByVal path As String) As Dictionary(Of String, String())
        Using book As New XLWorkbook(path)
            Return book.Worksheets.ToDictionary(Function(ws) ws.Name, Function(ws) ws.RangeUsed().Rows().Select(Function(r) String.Join("|", r.Cells().Select(Function(c) c.GetFormattedString())) & If(r.WorksheetRow().IsHidden, " (hidden)", "")).ToArray())
        End Using
    End Function

    ''' <summary>The main window, opened as the command does behind its checks, answered; the windows opened.</summary>
    Public Shared Function Main(ByVal window As Action(Of Form), Optional ByVal more As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        more = If(more, New Dictionary(Of String, Action(Of Form)))
        more("FormMain") = window
        Return ModalWindows.Answer(Sub()
                          Using f As New FormMain
                              f.ShowDialog()
                          End Using
                      End Sub, more).Skip(1).ToList()
    End Function

    ''' <summary>A program standing for Excel: writes its arguments into the log.</summary>
    Public Shared Function Program(ByVal log As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "excel-" & Guid.NewGuid().ToString("N") & ".sh")
        IO.File.WriteAllText(path, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & log & "'" & vbLf)
        Process.Start("chmod", "+x " & path).WaitForExit()
        Return path
    End Function

    ''' <summary>A file's text once it is there (5 s at most).</summary>
    Public Shared Function Waited(ByVal path As String) As String
        For i = 1 To 50
            If IO.File.Exists(path) AndAlso New IO.FileInfo(path).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return IO.File.ReadAllText(path).Trim()
    End Function

    ''' <summary>The main window answered: the template picked, how to merge, the format, open or not; OK.</summary>
    Public Shared Function Merging(ByVal template As String, ByVal how As Integer, ByVal pdf As Boolean, ByVal open As Boolean, Optional ByVal autonumber As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   ModalWindows.Find(Of ListBox)(f, "lstTemplates").SelectedItem = template
                   Dim numbers = ModalWindows.Find(Of ComboBox)(f, "cboAutoNumber")
                   If autonumber IsNot Nothing Then numbers.SelectedItem = numbers.Items.OfType(Of Fenmelix.ExcelQuoteInvoiceMakerII.Autonumber)().Single(Function(a) a.Name = autonumber)
                   ModalWindows.Find(Of ComboBox)(f, "cboMergeType").SelectedIndex = how
                   ModalWindows.Find(Of ComboBox)(f, "cboFileFormat").SelectedIndex = If(pdf, 1, 0)
                   ModalWindows.Find(Of CheckBox)(f, "chkOpenDocument").Checked = open
                   ModalWindows.Find(Of Button)(f, "btnOK").PerformClick()
               End Sub
    End Function
End Class
