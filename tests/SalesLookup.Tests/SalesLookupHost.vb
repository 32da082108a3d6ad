' The launcher every test of the project shares, with a template folder of its own, and the helpers of
' its tests: 008's main window run with its windows answered, the opportunities of the data file.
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
            Return ModalWindows.Answer(Sub() ModalWindows.Find(Of Button)(f, "btnRun").PerformClick(), answers)
        End Using
    End Function

    ''' <summary>Clicks a menu item of the main window (its handlers are private).</summary>
    Public Shared Function Menu(ByVal f As FrmMain, ByVal item As String, Optional ByVal answers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        Dim menuItem = CType(GetType(FrmMain).GetField("_" & item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), MenuItem)
        Return ModalWindows.Answer(Sub() menuItem.PerformClick(), answers)
    End Function

    ''' <summary>Answers Mono's input box (a plain Form) with a text.</summary>
    Public Shared Function Typed(ByVal text As String) As Action(Of Form)
        Return Sub(b)
                   Descendants(b).OfType(Of TextBox)().Single().Text = text
                   Descendants(b).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = "OK").PerformClick()
               End Sub
    End Function

    Public Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function
End Class
