' The launcher every test of the project shares, with a template folder of its own, and the helpers of
' its tests: 008's main window run with its windows answered, its controls set, the opportunities of
' the data file, report definitions and templates.
Imports Microsoft.Win32
Imports Fenmelix.AdvSalesLookupExportReports
Imports Act.Framework.Opportunities

<CollectionDefinition("SalesLookup")>
Public Class SalesLookupCollection
    Implements ICollectionFixture(Of SalesLookupHost)
End Class

Public Class SalesLookupHost
    Inherits HostFixture
    Implements IDisposable

    Public Const AddonKey As String = "Software\Fenmelix\Advanced Sales Lookup and Export Reports"
    Public Const Urn As String = "act-ui://com.act/application/menu/tools/Advanced Sales Lookup and Export Reports"
    Public Shared ReadOnly Templates As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "asl-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub New()
        Registry.CurrentUser.CreateSubKey(AddonKey & "\Application").SetValue("TemplateFolder", Templates)
        App.Show()
    End Sub

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        MyBase.Dispose()
        IO.Directory.Delete(Templates, True)
    End Sub

    ''' <summary>An opportunity of the data file by the end of its ID: 1 Demo Corp renewal, 2 Key account expansion.</summary>
    Public Function Opp(ByVal n As Integer) As Opportunity
        Return App.ActFramework.Opportunities.GetOpportunitiesByID(Nothing, {New Guid("f0000000-0000-4000-8000-00000000000" & n)})(0)
    End Function

    ''' <summary>The names of the host's current opportunity list.</summary>
    Public ReadOnly Property Current As String()
        Get
            Return App.ApplicationState.CurrentOpportunityList.Select(Function(o) o.Name).OrderBy(Function(n) n).ToArray()
        End Get
    End Property

    ''' <summary>The main window as the command opens it: prepare acts on it, Run is pressed with the windows it
    ''' opens answered; the windows seen (a message box with its text).</summary>
    Public Shared Function Run(ByVal prepare As Action(Of FrmMain), Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Using f As New FrmMain()
            f.Show()
            prepare(f)
            Return ModalWindows.Answer(Sub() C(Of Button)(f, "btnRun").PerformClick(), answers)
        End Using
    End Function

    ''' <summary>The names of the opportunities a lookup replacing the whole list finds with the main window
    ''' as prepared; the message said when none.</summary>
    Public Function Found(ByVal prepare As Action(Of FrmMain)) As String()
        App.ApplicationState.SetCurrentOpportunityList(App.ActFramework.Opportunities.GetOpportunities(Nothing), Nothing)
        Dim message = Run(prepare).FirstOrDefault(Function(s) s.StartsWith("MessageBoxForm|"))
        Return If(message Is Nothing, Current, {message.Substring("MessageBoxForm|".Length)})
    End Function

    Public Shared Function C(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return ModalWindows.Find(Of T)(f, name)
    End Function

    ''' <summary>Picks the item of a list or combo box whose DisplayName (else text) is given.</summary>
    Public Shared Sub Pick(ByVal box As Control, ByVal name As String)
        Dim items = If(TypeOf box Is ListBox, CType(box, ListBox).Items.Cast(Of Object)(), CType(box, ComboBox).Items.Cast(Of Object)())
        Dim item = items.First(Function(i) If(i.GetType().GetProperty("DisplayName") IsNot Nothing, CStr(CObj(i).DisplayName), i.ToString()) = name)
        If TypeOf box Is ComboBox Then
            CType(box, ComboBox).SelectedItem = item
        ElseIf CType(box, ListBox).SelectionMode = SelectionMode.One Then
            CType(box, ListBox).SelectedItem = item
        Else
            CType(box, ListBox).SelectedItems.Add(item)
        End If
    End Sub

    ''' <summary>Applies the first (or second) condition on a field.</summary>
    Public Shared Sub Condition(ByVal m As FrmMain, ByVal n As Integer, ByVal field As String)
        C(Of CheckBox)(m, "chkCondition" & n).Checked = True
        Pick(C(Of ComboBox)(m, "cboCondition" & n), field)
    End Sub

    ''' <summary>Clicks a menu item of the main window, answering the windows it opens; the windows seen.</summary>
    Public Shared Function Menu(ByVal f As FrmMain, ByVal item As String, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim menuItem = CType(GetType(FrmMain).GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem)
        Return ModalWindows.Answer(Sub() menuItem.PerformClick(), answers)
    End Function

    ''' <summary>Answers Mono's input box (a plain Form) with a text.</summary>
    Public Shared Function Typed(ByVal text As String) As Action(Of Form)
        Return Sub(b)
                   Descendants(b).OfType(Of TextBox)().Single().Text = text
                   Pressing("OK")(b)
               End Sub
    End Function

    ''' <summary>Answers Mono's file dialog with a path and its Save button.</summary>
    Public Shared Function Choose(ByVal path As String) As Action(Of Form)
        Return Sub(d)
                   Descendants(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not TypeOf c.Parent Is ToolBar).Text = path
                   Pressing("Save")(d)
               End Sub
    End Function

    ''' <summary>Answers a window with a button of its (Yes, OK).</summary>
    Public Shared Function Pressing(ByVal button As String) As Action(Of Form)
        Return Sub(b) Descendants(b).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = button).PerformClick()
    End Function

    Public Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>A report definition of the template folder (.xrd Excel, .crd CSV) with these settings.</summary>
    Public Shared Sub Definition(ByVal file As String, ByVal settings As Dictionary(Of String, String))
        IO.File.WriteAllText(IO.Path.Combine(Templates, file), "<?xml version='1.0'?><Settings>" & String.Concat(settings.Select(Function(s) "<Report Key=""" & s.Key & """ Value=""" & s.Value & """/>")) & "</Settings>")
    End Sub

    ''' <summary>A setting of a report definition file.</summary>
    Public Shared Function Setting(ByVal file As String, ByVal key As String) As String
        Return XDocument.Load(IO.Path.Combine(Templates, file)).Root.Elements("Report").Single(Function(e) e.@Key = key).@Value
    End Function

    ''' <summary>A template of the template folder (an .xlsx workbook under the report's extension) with a text in A1.</summary>
    Public Shared Function Template(ByVal file As String, ByVal a1 As String) As String
        Dim path = IO.Path.Combine(Templates, file)
        Using book As New ClosedXML.Excel.XLWorkbook()
            book.AddWorksheet("Report").Cell(1, 1).Value = a1
            Using s As New IO.FileStream(path, IO.FileMode.Create)
                book.SaveAs(s)
            End Using
        End Using
        Return path
    End Function
End Class
