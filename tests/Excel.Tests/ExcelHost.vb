' The launcher that every test of this project shares (a pack add-on's registration keeps the first
' host it saw), and the helpers of the Excel buttons' tests.
<CollectionDefinition("Excel")>
Public Class ExcelCollection
    Implements ICollectionFixture(Of ExcelHost)
End Class

Public Class ExcelHost
    Implements IDisposable

    Public Host As HostFixture

    Public Sub New()
        Answering(Sub() Host = New HostFixture())
        Host.App.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answering(Sub() Host.Dispose())
    End Sub

    ''' <summary>The Autonumbers.ini of a button's template folder (its module's TEMPLATE_FOLDER setting), written anew.</summary>
    Public Shared Sub WriteAutonumbers(ByVal button As Type, ByVal ini As String)
        Dim m = button.Assembly.GetType(button.Namespace.Replace(".Component", "") & ".modAddon")
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static
        Dim folder As String = CObj(m.GetField("ThisAddon", flags).GetValue(Nothing)).ApplicationSettings.GetSettingFromAllLocations(m.GetField("TEMPLATE_FOLDER", flags).GetValue(Nothing))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "Autonumbers.ini"), ini)
    End Sub

    ''' <summary>Clicks a button with no plug-in in the Plugins folder (name Nothing), or with an assembly
    ''' that holds no such plug-in placed there under the name; the windows it opened, a message box with its text.</summary>
    Public Shared Function ClickWithPlugIn(ByVal button As Control, ByVal name As String) As List(Of String)
        Dim texts As New Queue(Of String)
        Dim plugin = IO.Path.Combine(HostFixture.Folder, "Plugins", If(name, "none"))
        If name IsNot Nothing Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(plugin)) : IO.File.Copy(button.GetType().Assembly.Location, plugin, True)
        Try
            Return Answering(Sub() Click(button.Controls.OfType(Of System.Windows.Forms.Button)().Single()), New Dictionary(Of String, Action(Of Form)) From {
                {"MessageBoxForm", Sub(f) texts.Enqueue(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}}).
                Select(Function(n) If(n = "MessageBoxForm", n & "|" & texts.Dequeue(), n)).ToList()
        Finally
            IO.File.Delete(plugin)
        End Try
    End Function

    ''' <summary>Answers the scheme chooser (frmSelect): notes the schemes it lists and the one it shows, then picks one and clicks OK.</summary>
    Public Shared Function PickScheme(ByVal listed As List(Of String), ByVal pick As String) As Action(Of Form)
        Return Sub(f)
                   Dim combo = Find(Of ComboBox)(f, "cbo")
                   listed.AddRange(combo.Items.Cast(Of Object)().Select(Function(o) If(TypeOf o Is String, CStr(o), CStr(CObj(o).Name))))
                   listed.Add("shown: " & combo.Text)
                   combo.SelectedIndex = listed.IndexOf(pick)
                   Find(Of Button)(f, "btnOK").PerformClick()
               End Sub
    End Function
End Class
